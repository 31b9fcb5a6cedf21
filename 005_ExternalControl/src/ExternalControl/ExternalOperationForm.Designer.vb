Namespace ExternalControl
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ExternalOperationForm
    Inherits System.Windows.Forms.Form

    'フォーム がコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExternalOperationForm))
        Me.TextBoxEdit = New System.Windows.Forms.TextBox()
        Me.ParseLoadButton = New System.Windows.Forms.Button()
        Me.CommandComboBox = New System.Windows.Forms.ComboBox()
        Me.SetButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.LoadButton = New System.Windows.Forms.Button()
        Me.OpenDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SendButton = New System.Windows.Forms.Button()
        Me.FileComboBox = New System.Windows.Forms.ComboBox()
        Me.InstantCheckBox = New System.Windows.Forms.CheckBox()
        Me.OutputTextBox = New System.Windows.Forms.TextBox()
        Me.HelpTextBox = New System.Windows.Forms.TextBox()
        Me.ArrowLabel = New System.Windows.Forms.Label()
        Me.ResizeButton = New System.Windows.Forms.Button()
        Me.SeparatorLabel = New System.Windows.Forms.Label()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.WaitingLabel = New System.Windows.Forms.Label()
        Me.SendingLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TextBoxEdit
        '
        Me.TextBoxEdit.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxEdit.Location = New System.Drawing.Point(8, 40)
        Me.TextBoxEdit.Multiline = True
        Me.TextBoxEdit.Name = "TextBoxEdit"
        Me.TextBoxEdit.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxEdit.Size = New System.Drawing.Size(312, 208)
        Me.TextBoxEdit.TabIndex = 0
        '
        'ParseLoadButton
        '
        Me.ParseLoadButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ParseLoadButton.Location = New System.Drawing.Point(200, 368)
        Me.ParseLoadButton.Name = "Button解析読込"
        Me.ParseLoadButton.Size = New System.Drawing.Size(88, 40)
        Me.ParseLoadButton.TabIndex = 1
        Me.ParseLoadButton.Text = "命令実行"
        Me.ParseLoadButton.UseVisualStyleBackColor = True
        '
        'CommandComboBox
        '
        Me.CommandComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CommandComboBox.Font = New System.Drawing.Font("ＭＳ Ｐ明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CommandComboBox.FormattingEnabled = True
        Me.CommandComboBox.Items.AddRange(New Object() {"操作コマンド一覧", "File= (画像ファイル名)", "File=AllFile (画像全部対象)", "File=Move (軌跡のみ対象)", "File=Clock (時計のみ対象)", "File=Touka (透過のみ対象)", "X= (0～100)", "Y= (0～100)", "Opacity= (半透明 0～100)", "Touka= (透過 0～100)", "Kakudo= (0～360)", "Clock= (時計表示 on/off)", "Color=Normal (通常色)", "Color=Gray (白黒)", "Color=Sepia (セピア色)", "CGsize= (0～100)", "DesktopSize= (0～100)", "Close　(強制終了フラグ)", "END　（ﾌｧｲﾙ終了フラグ）"})
        Me.CommandComboBox.Location = New System.Drawing.Point(8, 256)
        Me.CommandComboBox.Name = "ComboBox命令コマンド"
        Me.CommandComboBox.Size = New System.Drawing.Size(320, 28)
        Me.CommandComboBox.TabIndex = 2
        '
        'SetButton
        '
        Me.SetButton.Location = New System.Drawing.Point(272, 256)
        Me.SetButton.Name = "Buttonセット"
        Me.SetButton.Size = New System.Drawing.Size(56, 32)
        Me.SetButton.TabIndex = 3
        Me.SetButton.Text = "セット"
        Me.SetButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SaveButton.Location = New System.Drawing.Point(184, 296)
        Me.SaveButton.Name = "Button保存"
        Me.SaveButton.Size = New System.Drawing.Size(72, 40)
        Me.SaveButton.TabIndex = 4
        Me.SaveButton.Text = "保存"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'LoadButton
        '
        Me.LoadButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LoadButton.Location = New System.Drawing.Point(104, 296)
        Me.LoadButton.Name = "Button読込"
        Me.LoadButton.Size = New System.Drawing.Size(80, 40)
        Me.LoadButton.TabIndex = 5
        Me.LoadButton.Text = "読込"
        Me.LoadButton.UseVisualStyleBackColor = True
        '
        'OpenDialog
        '
        Me.OpenDialog.FileName = "OpenFileDialog1"
        '
        'SendButton
        '
        Me.SendButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SendButton.Location = New System.Drawing.Point(8, 296)
        Me.SendButton.Name = "Button送る"
        Me.SendButton.Size = New System.Drawing.Size(88, 40)
        Me.SendButton.TabIndex = 6
        Me.SendButton.Text = "送る"
        Me.SendButton.UseVisualStyleBackColor = True
        '
        'FileComboBox
        '
        Me.FileComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FileComboBox.Font = New System.Drawing.Font("ＭＳ Ｐ明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FileComboBox.FormattingEnabled = True
        Me.FileComboBox.Items.AddRange(New Object() {"file= (画像ファイル名)", "File=AllFile (画像全部対象)", "X= (0～100)", "Y= (0～100)", "Opacity= (半透明 0～100)", "Touka= (透過 0～100)", "Kakudo= (0～360)", "CGsize= (0～100)", "DesktopSize= (0～100)", "Close　(強制終了フラグ)", "END　（ﾌｧｲﾙ終了フラグ）"})
        Me.FileComboBox.Location = New System.Drawing.Point(56, 8)
        Me.FileComboBox.Name = "ComboBoxFile"
        Me.FileComboBox.Size = New System.Drawing.Size(240, 28)
        Me.FileComboBox.TabIndex = 7
        '
        'InstantCheckBox
        '
        Me.InstantCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InstantCheckBox.Location = New System.Drawing.Point(8, 8)
        Me.InstantCheckBox.Name = "CheckBox即"
        Me.InstantCheckBox.Size = New System.Drawing.Size(48, 32)
        Me.InstantCheckBox.TabIndex = 8
        Me.InstantCheckBox.Text = "即"
        Me.InstantCheckBox.UseVisualStyleBackColor = True
        '
        'OutputTextBox
        '
        Me.OutputTextBox.Font = New System.Drawing.Font("ＭＳ Ｐ明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OutputTextBox.Location = New System.Drawing.Point(344, 136)
        Me.OutputTextBox.Multiline = True
        Me.OutputTextBox.Name = "TextBox2"
        Me.OutputTextBox.ReadOnly = True
        Me.OutputTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.OutputTextBox.Size = New System.Drawing.Size(296, 208)
        Me.OutputTextBox.TabIndex = 9
        Me.OutputTextBox.Text = resources.GetString("TextBox2.Text")
        '
        'HelpTextBox
        '
        Me.HelpTextBox.Font = New System.Drawing.Font("ＭＳ Ｐ明朝", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HelpTextBox.Location = New System.Drawing.Point(344, 8)
        Me.HelpTextBox.Multiline = True
        Me.HelpTextBox.Name = "TextBox3"
        Me.HelpTextBox.ReadOnly = True
        Me.HelpTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.HelpTextBox.Size = New System.Drawing.Size(296, 104)
        Me.HelpTextBox.TabIndex = 10
        Me.HelpTextBox.Text = "クイック  操作使用方法" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "１．画面上のコンボボックスでファイ" & _
    "ルを1つ選択" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "２．これでファイル内容がすぐ表示される" & _
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "３．この時に「□即」にチェックがはいっていると" & _
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　その内容がすぐViewerに送ら" & _
    "れて反映される"
        '
        'ArrowLabel
        '
        Me.ArrowLabel.BackColor = System.Drawing.Color.Red
        Me.ArrowLabel.Font = New System.Drawing.Font("ＭＳ Ｐ明朝", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ArrowLabel.ForeColor = System.Drawing.Color.Yellow
        Me.ArrowLabel.Location = New System.Drawing.Point(296, 8)
        Me.ArrowLabel.Name = "Label矢印"
        Me.ArrowLabel.Size = New System.Drawing.Size(24, 24)
        Me.ArrowLabel.TabIndex = 11
        Me.ArrowLabel.Text = "→"
        Me.ArrowLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ResizeButton
        '
        Me.ResizeButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ResizeButton.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResizeButton.ForeColor = System.Drawing.Color.Red
        Me.ResizeButton.Location = New System.Drawing.Point(544, 112)
        Me.ResizeButton.Name = "Button大きく"
        Me.ResizeButton.Size = New System.Drawing.Size(96, 24)
        Me.ResizeButton.TabIndex = 12
        Me.ResizeButton.Text = "-  文字 ＋"
        Me.ResizeButton.UseVisualStyleBackColor = False
        '
        'SeparatorLabel
        '
        Me.SeparatorLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SeparatorLabel.Location = New System.Drawing.Point(344, 120)
        Me.SeparatorLabel.Name = "Label長さ"
        Me.SeparatorLabel.Size = New System.Drawing.Size(296, 8)
        Me.SeparatorLabel.TabIndex = 13
        '
        'DeleteButton
        '
        Me.DeleteButton.Enabled = False
        Me.DeleteButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DeleteButton.Location = New System.Drawing.Point(256, 296)
        Me.DeleteButton.Name = "Button削除"
        Me.DeleteButton.Size = New System.Drawing.Size(72, 40)
        Me.DeleteButton.TabIndex = 14
        Me.DeleteButton.Text = "削除"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'WaitingLabel
        '
        Me.WaitingLabel.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.WaitingLabel.Location = New System.Drawing.Point(56, 8)
        Me.WaitingLabel.Name = "Label1実行待機中"
        Me.WaitingLabel.Size = New System.Drawing.Size(232, 32)
        Me.WaitingLabel.TabIndex = 15
        Me.WaitingLabel.Text = "実行待機中"
        Me.WaitingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.WaitingLabel.Visible = False
        '
        'SendingLabel
        '
        Me.SendingLabel.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SendingLabel.Location = New System.Drawing.Point(0, 296)
        Me.SendingLabel.Name = "Label2実行依頼送る"
        Me.SendingLabel.Size = New System.Drawing.Size(104, 40)
        Me.SendingLabel.TabIndex = 16
        Me.SendingLabel.Text = "実行依頼中"
        Me.SendingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SendingLabel.Visible = False
        '
        'ExternalOperationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(341, 347)
        Me.Controls.Add(Me.SendingLabel)
        Me.Controls.Add(Me.WaitingLabel)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.ResizeButton)
        Me.Controls.Add(Me.ArrowLabel)
        Me.Controls.Add(Me.HelpTextBox)
        Me.Controls.Add(Me.OutputTextBox)
        Me.Controls.Add(Me.InstantCheckBox)
        Me.Controls.Add(Me.FileComboBox)
        Me.Controls.Add(Me.SendButton)
        Me.Controls.Add(Me.LoadButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.SetButton)
        Me.Controls.Add(Me.CommandComboBox)
        Me.Controls.Add(Me.ParseLoadButton)
        Me.Controls.Add(Me.TextBoxEdit)
        Me.Controls.Add(Me.SeparatorLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Form外部操作"
        Me.Text = "手動外部操作"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxEdit As System.Windows.Forms.TextBox
    Friend WithEvents ParseLoadButton As System.Windows.Forms.Button
    Friend WithEvents CommandComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SetButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents OpenDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SendButton As System.Windows.Forms.Button
    Friend WithEvents FileComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents InstantCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OutputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HelpTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ArrowLabel As System.Windows.Forms.Label
    Friend WithEvents ResizeButton As System.Windows.Forms.Button
    Friend WithEvents SeparatorLabel As System.Windows.Forms.Label
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents WaitingLabel As System.Windows.Forms.Label
    Friend WithEvents SendingLabel As System.Windows.Forms.Label
End Class
End Namespace
