<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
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
        Me.FirstStartLabel = New System.Windows.Forms.Label()
        Me.FirstPasswordBox = New System.Windows.Forms.TextBox()
        Me.ChangePasswordBox = New System.Windows.Forms.TextBox()
        Me.ChangeLabel = New System.Windows.Forms.Label()
        Me.UserBox = New System.Windows.Forms.TextBox()
        Me.UserLabel = New System.Windows.Forms.Label()
        Me.IdBox = New System.Windows.Forms.TextBox()
        Me.IdLabel = New System.Windows.Forms.Label()
        Me.WarningLabel = New System.Windows.Forms.Label()
        Me.ButtonOne = New System.Windows.Forms.Button()
        Me.ButtonTwo = New System.Windows.Forms.Button()
        Me.ButtonThree = New System.Windows.Forms.Button()
        Me.ButtonFour = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'FirstStartLabel
        '
        Me.FirstStartLabel.AutoSize = True
        Me.FirstStartLabel.Location = New System.Drawing.Point(24, 24)
        Me.FirstStartLabel.Name = "Label1"
        Me.FirstStartLabel.Size = New System.Drawing.Size(53, 12)
        Me.FirstStartLabel.TabIndex = 0
        Me.FirstStartLabel.Text = "初回開始"
        '
        'FirstPasswordBox
        '
        Me.FirstPasswordBox.Location = New System.Drawing.Point(96, 24)
        Me.FirstPasswordBox.Name = "TextBox1"
        Me.FirstPasswordBox.Size = New System.Drawing.Size(160, 19)
        Me.FirstPasswordBox.TabIndex = 1
        Me.FirstPasswordBox.Text = "V1"
        Me.FirstPasswordBox.UseSystemPasswordChar = True
        '
        'ChangePasswordBox
        '
        Me.ChangePasswordBox.Location = New System.Drawing.Point(96, 56)
        Me.ChangePasswordBox.Name = "TextBox2"
        Me.ChangePasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ChangePasswordBox.Size = New System.Drawing.Size(160, 19)
        Me.ChangePasswordBox.TabIndex = 3
        Me.ChangePasswordBox.Text = "94101-042"
        Me.ChangePasswordBox.UseSystemPasswordChar = True
        '
        'ChangeLabel
        '
        Me.ChangeLabel.AutoSize = True
        Me.ChangeLabel.Location = New System.Drawing.Point(24, 56)
        Me.ChangeLabel.Name = "Label2"
        Me.ChangeLabel.Size = New System.Drawing.Size(41, 12)
        Me.ChangeLabel.TabIndex = 2
        Me.ChangeLabel.Text = "変更用"
        '
        'UserBox
        '
        Me.UserBox.Location = New System.Drawing.Point(96, 88)
        Me.UserBox.Name = "TextBox3"
        Me.UserBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.UserBox.Size = New System.Drawing.Size(160, 19)
        Me.UserBox.TabIndex = 5
        Me.UserBox.Text = "owner"
        Me.UserBox.UseSystemPasswordChar = True
        '
        'UserLabel
        '
        Me.UserLabel.AutoSize = True
        Me.UserLabel.Location = New System.Drawing.Point(24, 88)
        Me.UserLabel.Name = "Label3"
        Me.UserLabel.Size = New System.Drawing.Size(45, 12)
        Me.UserLabel.TabIndex = 4
        Me.UserLabel.Text = "ユーザー"
        '
        'IdBox
        '
        Me.IdBox.Location = New System.Drawing.Point(96, 120)
        Me.IdBox.Name = "TextBox4"
        Me.IdBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.IdBox.Size = New System.Drawing.Size(160, 19)
        Me.IdBox.TabIndex = 7
        Me.IdBox.Text = "96500C"
        Me.IdBox.UseSystemPasswordChar = True
        '
        'IdLabel
        '
        Me.IdLabel.AutoSize = True
        Me.IdLabel.Location = New System.Drawing.Point(24, 120)
        Me.IdLabel.Name = "Label4"
        Me.IdLabel.Size = New System.Drawing.Size(16, 12)
        Me.IdLabel.TabIndex = 6
        Me.IdLabel.Text = "ID"
        '
        'WarningLabel
        '
        Me.WarningLabel.AutoSize = True
        Me.WarningLabel.Location = New System.Drawing.Point(16, 216)
        Me.WarningLabel.Name = "Label5"
        Me.WarningLabel.Size = New System.Drawing.Size(169, 36)
        Me.WarningLabel.TabIndex = 8
        Me.WarningLabel.Text = "password設定を正しく行わないと" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "機能の一部を使用できない場合が" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "あるので必ず設定して下さい！"
        '
        'ButtonOne
        '
        Me.ButtonOne.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ButtonOne.Location = New System.Drawing.Point(96, 160)
        Me.ButtonOne.Name = "Button1"
        Me.ButtonOne.Size = New System.Drawing.Size(40, 32)
        Me.ButtonOne.TabIndex = 9
        Me.ButtonOne.Text = "１"
        Me.ButtonOne.UseVisualStyleBackColor = False
        '
        'ButtonTwo
        '
        Me.ButtonTwo.Location = New System.Drawing.Point(136, 160)
        Me.ButtonTwo.Name = "Button2"
        Me.ButtonTwo.Size = New System.Drawing.Size(40, 32)
        Me.ButtonTwo.TabIndex = 10
        Me.ButtonTwo.Text = "２"
        Me.ButtonTwo.UseVisualStyleBackColor = True
        '
        'ButtonThree
        '
        Me.ButtonThree.Location = New System.Drawing.Point(176, 160)
        Me.ButtonThree.Name = "Button3"
        Me.ButtonThree.Size = New System.Drawing.Size(40, 32)
        Me.ButtonThree.TabIndex = 11
        Me.ButtonThree.Text = "３"
        Me.ButtonThree.UseVisualStyleBackColor = True
        '
        'ButtonFour
        '
        Me.ButtonFour.Location = New System.Drawing.Point(216, 160)
        Me.ButtonFour.Name = "Button4"
        Me.ButtonFour.Size = New System.Drawing.Size(40, 32)
        Me.ButtonFour.TabIndex = 12
        Me.ButtonFour.Text = "４"
        Me.ButtonFour.UseVisualStyleBackColor = True
        '
        'FormDummy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 263)
        Me.Controls.Add(Me.ButtonFour)
        Me.Controls.Add(Me.ButtonThree)
        Me.Controls.Add(Me.ButtonTwo)
        Me.Controls.Add(Me.ButtonOne)
        Me.Controls.Add(Me.WarningLabel)
        Me.Controls.Add(Me.IdBox)
        Me.Controls.Add(Me.IdLabel)
        Me.Controls.Add(Me.UserBox)
        Me.Controls.Add(Me.UserLabel)
        Me.Controls.Add(Me.ChangePasswordBox)
        Me.Controls.Add(Me.ChangeLabel)
        Me.Controls.Add(Me.FirstPasswordBox)
        Me.Controls.Add(Me.FirstStartLabel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDummy"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FirstStartLabel As System.Windows.Forms.Label
    Friend WithEvents FirstPasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents ChangePasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents ChangeLabel As System.Windows.Forms.Label
    Friend WithEvents UserBox As System.Windows.Forms.TextBox
    Friend WithEvents UserLabel As System.Windows.Forms.Label
    Friend WithEvents IdBox As System.Windows.Forms.TextBox
    Friend WithEvents IdLabel As System.Windows.Forms.Label
    Friend WithEvents WarningLabel As System.Windows.Forms.Label
    Friend WithEvents ButtonOne As System.Windows.Forms.Button
    Friend WithEvents ButtonTwo As System.Windows.Forms.Button
    Friend WithEvents ButtonThree As System.Windows.Forms.Button
    Friend WithEvents ButtonFour As System.Windows.Forms.Button
End Class
