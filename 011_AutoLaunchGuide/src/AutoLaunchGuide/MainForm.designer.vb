Namespace AutoLaunchGuide
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MainPicture = New System.Windows.Forms.PictureBox()
        Me.NextButton = New System.Windows.Forms.Button()
        Me.StepLabel = New System.Windows.Forms.Label()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.AltPicture = New System.Windows.Forms.PictureBox()
        CType(Me.MainPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContentPanel.SuspendLayout()
        CType(Me.AltPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainPicture
        '
        Me.MainPicture.Location = New System.Drawing.Point(15, 15)
        Me.MainPicture.Name = "PictureBox1"
        Me.MainPicture.Size = New System.Drawing.Size(680, 296)
        Me.MainPicture.TabIndex = 0
        Me.MainPicture.TabStop = False
        '
        'NextButton
        '
        Me.NextButton.Location = New System.Drawing.Point(616, 8)
        Me.NextButton.Name = "Button次へ"
        Me.NextButton.Size = New System.Drawing.Size(80, 40)
        Me.NextButton.TabIndex = 1
        Me.NextButton.Text = "次へ"
        Me.NextButton.UseVisualStyleBackColor = True
        '
        'StepLabel
        '
        Me.StepLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StepLabel.Location = New System.Drawing.Point(8, 8)
        Me.StepLabel.Name = "Label文"
        Me.StepLabel.Size = New System.Drawing.Size(600, 112)
        Me.StepLabel.TabIndex = 2
        Me.StepLabel.Text = "StandBy Ready"
        '
        'ContentPanel
        '
        Me.ContentPanel.AutoScroll = True
        Me.ContentPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ContentPanel.Controls.Add(Me.MainPicture)
        Me.ContentPanel.Controls.Add(Me.AltPicture)
        Me.ContentPanel.Location = New System.Drawing.Point(0, 120)
        Me.ContentPanel.Name = "Panel1"
        Me.ContentPanel.Size = New System.Drawing.Size(536, 296)
        Me.ContentPanel.TabIndex = 3
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.BackColor = System.Drawing.Color.Red
        Me.StatusLabel.Location = New System.Drawing.Point(616, 120)
        Me.StatusLabel.Name = "Label_P"
        Me.StatusLabel.Size = New System.Drawing.Size(11, 12)
        Me.StatusLabel.TabIndex = 4
        Me.StatusLabel.Text = "p"
        '
        'AltPicture
        '
        Me.AltPicture.Location = New System.Drawing.Point(16, 16)
        Me.AltPicture.Name = "PictureBox2"
        Me.AltPicture.Size = New System.Drawing.Size(680, 296)
        Me.AltPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.AltPicture.TabIndex = 1
        Me.AltPicture.TabStop = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 505)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.StepLabel)
        Me.Controls.Add(Me.NextButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form自動手順"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form自動手順"
        CType(Me.MainPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContentPanel.ResumeLayout(False)
        CType(Me.AltPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainPicture As System.Windows.Forms.PictureBox
    Friend WithEvents NextButton As System.Windows.Forms.Button
    Friend WithEvents StepLabel As System.Windows.Forms.Label
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents AltPicture As System.Windows.Forms.PictureBox
End Class
End Namespace
