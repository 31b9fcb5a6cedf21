<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NavigationDialog
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.ModeRadio0 = New System.Windows.Forms.RadioButton()
        Me.ModeRadio1 = New System.Windows.Forms.RadioButton()
        Me.ModeRadio2 = New System.Windows.Forms.RadioButton()
        Me.ModeRadio3 = New System.Windows.Forms.RadioButton()
        Me.ModeRadio4 = New System.Windows.Forms.RadioButton()
        Me.ModeRadio5 = New System.Windows.Forms.RadioButton()
        Me.ModeRadio6 = New System.Windows.Forms.RadioButton()
        Me.ModeRadio7 = New System.Windows.Forms.RadioButton()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.EndButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Location = New System.Drawing.Point(16, 16)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Text = "ナビゲーションの内容を選んで下さい"
        '
        'ModeRadio0
        '
        Me.ModeRadio0.AutoSize = True
        Me.ModeRadio0.Location = New System.Drawing.Point(24, 40)
        Me.ModeRadio0.Name = "ModeRadio0"
        Me.ModeRadio0.TabIndex = 0
        Me.ModeRadio0.Text = "ナビ休止"
        '
        'ModeRadio1
        '
        Me.ModeRadio1.AutoSize = True
        Me.ModeRadio1.Location = New System.Drawing.Point(24, 64)
        Me.ModeRadio1.Name = "ModeRadio1"
        Me.ModeRadio1.TabIndex = 1
        Me.ModeRadio1.Text = "基本の貼り付け"
        '
        'ModeRadio2
        '
        Me.ModeRadio2.AutoSize = True
        Me.ModeRadio2.Location = New System.Drawing.Point(24, 88)
        Me.ModeRadio2.Name = "ModeRadio2"
        Me.ModeRadio2.TabIndex = 2
        Me.ModeRadio2.Text = "文字の書き込み"
        '
        'ModeRadio3
        '
        Me.ModeRadio3.AutoSize = True
        Me.ModeRadio3.Location = New System.Drawing.Point(24, 112)
        Me.ModeRadio3.Name = "ModeRadio3"
        Me.ModeRadio3.TabIndex = 3
        Me.ModeRadio3.Text = "白枠を付けて貼り付け"
        '
        'ModeRadio4
        '
        Me.ModeRadio4.AutoSize = True
        Me.ModeRadio4.Location = New System.Drawing.Point(24, 136)
        Me.ModeRadio4.Name = "ModeRadio4"
        Me.ModeRadio4.TabIndex = 4
        Me.ModeRadio4.Text = "全体画像の色合い変更"
        '
        'ModeRadio5
        '
        Me.ModeRadio5.AutoSize = True
        Me.ModeRadio5.Location = New System.Drawing.Point(24, 160)
        Me.ModeRadio5.Name = "ModeRadio5"
        Me.ModeRadio5.TabIndex = 5
        Me.ModeRadio5.Text = "一部を切り抜いてぼかす"
        '
        'ModeRadio6
        '
        Me.ModeRadio6.AutoSize = True
        Me.ModeRadio6.Location = New System.Drawing.Point(24, 184)
        Me.ModeRadio6.Name = "ModeRadio6"
        Me.ModeRadio6.TabIndex = 6
        Me.ModeRadio6.Text = "丸く切り抜いて貼り付け"
        '
        'ModeRadio7
        '
        Me.ModeRadio7.AutoSize = True
        Me.ModeRadio7.Location = New System.Drawing.Point(24, 208)
        Me.ModeRadio7.Name = "ModeRadio7"
        Me.ModeRadio7.TabIndex = 7
        Me.ModeRadio7.Text = "一部の色を残して色合い変更"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(24, 240)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(104, 28)
        Me.OkButton.TabIndex = 8
        Me.OkButton.Text = "決定"
        '
        'EndButton
        '
        Me.EndButton.Location = New System.Drawing.Point(144, 240)
        Me.EndButton.Name = "EndButton"
        Me.EndButton.Size = New System.Drawing.Size(104, 28)
        Me.EndButton.TabIndex = 9
        Me.EndButton.Text = "終了"
        '
        'NavigationDialog
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(272, 284)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.ModeRadio0)
        Me.Controls.Add(Me.ModeRadio1)
        Me.Controls.Add(Me.ModeRadio2)
        Me.Controls.Add(Me.ModeRadio3)
        Me.Controls.Add(Me.ModeRadio4)
        Me.Controls.Add(Me.ModeRadio5)
        Me.Controls.Add(Me.ModeRadio6)
        Me.Controls.Add(Me.ModeRadio7)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.EndButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NavigationDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ナビゲーション"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents ModeRadio0 As System.Windows.Forms.RadioButton
    Friend WithEvents ModeRadio1 As System.Windows.Forms.RadioButton
    Friend WithEvents ModeRadio2 As System.Windows.Forms.RadioButton
    Friend WithEvents ModeRadio3 As System.Windows.Forms.RadioButton
    Friend WithEvents ModeRadio4 As System.Windows.Forms.RadioButton
    Friend WithEvents ModeRadio5 As System.Windows.Forms.RadioButton
    Friend WithEvents ModeRadio6 As System.Windows.Forms.RadioButton
    Friend WithEvents ModeRadio7 As System.Windows.Forms.RadioButton
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents EndButton As System.Windows.Forms.Button

End Class
