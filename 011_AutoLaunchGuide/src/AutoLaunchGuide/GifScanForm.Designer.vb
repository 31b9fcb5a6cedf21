Namespace AutoLaunchGuide
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GifScanForm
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ScanWorker = New System.ComponentModel.BackgroundWorker()
        Me.ElapsedLabel = New System.Windows.Forms.Label()
        Me.DetailLabel = New System.Windows.Forms.Label()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.StopButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ElapsedLabel
        '
        Me.ElapsedLabel.AutoSize = True
        Me.ElapsedLabel.Location = New System.Drawing.Point(8, 104)
        Me.ElapsedLabel.Name = "Label3"
        Me.ElapsedLabel.Size = New System.Drawing.Size(20, 12)
        Me.ElapsedLabel.TabIndex = 7
        Me.ElapsedLabel.Text = "???"
        '
        'DetailLabel
        '
        Me.DetailLabel.Location = New System.Drawing.Point(8, 32)
        Me.DetailLabel.Name = "Label2"
        Me.DetailLabel.Size = New System.Drawing.Size(384, 56)
        Me.DetailLabel.TabIndex = 6
        Me.DetailLabel.Text = "???" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "?"
        '
        'StatusLabel
        '
        Me.StatusLabel.Location = New System.Drawing.Point(8, 8)
        Me.StatusLabel.Name = "Label1"
        Me.StatusLabel.Size = New System.Drawing.Size(376, 16)
        Me.StatusLabel.TabIndex = 5
        Me.StatusLabel.Text = "???"
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Enabled = True
        '
        'StopButton
        '
        Me.StopButton.BackColor = System.Drawing.Color.Yellow
        Me.StopButton.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StopButton.ForeColor = System.Drawing.Color.Red
        Me.StopButton.Location = New System.Drawing.Point(288, 88)
        Me.StopButton.Name = "Button強制終了"
        Me.StopButton.Size = New System.Drawing.Size(96, 32)
        Me.StopButton.TabIndex = 12
        Me.StopButton.Text = "強制終了"
        Me.StopButton.UseVisualStyleBackColor = False
        '
        'GifScanForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 121)
        Me.ControlBox = False
        Me.Controls.Add(Me.StopButton)
        Me.Controls.Add(Me.ElapsedLabel)
        Me.Controls.Add(Me.DetailLabel)
        Me.Controls.Add(Me.StatusLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormGifのみ読み込み保存_"
        Me.Opacity = 0.01R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "読み込み/サブフォルダ含"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ScanWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ElapsedLabel As System.Windows.Forms.Label
    Friend WithEvents DetailLabel As System.Windows.Forms.Label
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents StopButton As System.Windows.Forms.Button
End Class
End Namespace
