<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageListForm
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
        Me.TimestampLabel = New System.Windows.Forms.Label()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.ForceQuitButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TimestampLabel
        '
        Me.TimestampLabel.AutoSize = True
        Me.TimestampLabel.Location = New System.Drawing.Point(8, 104)
        Me.TimestampLabel.Name = "Label3"
        Me.TimestampLabel.Size = New System.Drawing.Size(20, 12)
        Me.TimestampLabel.TabIndex = 10
        Me.TimestampLabel.Text = "???"
        '
        'ProgressLabel
        '
        Me.ProgressLabel.Location = New System.Drawing.Point(8, 32)
        Me.ProgressLabel.Name = "Label2"
        Me.ProgressLabel.Size = New System.Drawing.Size(376, 56)
        Me.ProgressLabel.TabIndex = 9
        Me.ProgressLabel.Text = "???" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "?"
        '
        'StatusLabel
        '
        Me.StatusLabel.Location = New System.Drawing.Point(8, 8)
        Me.StatusLabel.Name = "Label1"
        Me.StatusLabel.Size = New System.Drawing.Size(376, 16)
        Me.StatusLabel.TabIndex = 8
        Me.StatusLabel.Text = "???" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ForceQuitButton
        '
        Me.ForceQuitButton.BackColor = System.Drawing.Color.Yellow
        Me.ForceQuitButton.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForceQuitButton.ForeColor = System.Drawing.Color.Red
        Me.ForceQuitButton.Location = New System.Drawing.Point(296, 96)
        Me.ForceQuitButton.Name = "Button強制終了"
        Me.ForceQuitButton.Size = New System.Drawing.Size(96, 32)
        Me.ForceQuitButton.TabIndex = 11
        Me.ForceQuitButton.Text = "強制終了"
        Me.ForceQuitButton.UseVisualStyleBackColor = False
        '
        'FormReadWriteUni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(398, 131)
        Me.ControlBox = False
        Me.Controls.Add(Me.ForceQuitButton)
        Me.Controls.Add(Me.TimestampLabel)
        Me.Controls.Add(Me.ProgressLabel)
        Me.Controls.Add(Me.StatusLabel)
        Me.Name = "FormReadWriteUni"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "リスト読み込み保存"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TimestampLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ForceQuitButton As System.Windows.Forms.Button
End Class
