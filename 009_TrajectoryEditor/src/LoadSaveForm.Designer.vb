<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadSaveForm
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
        Me.ListTextBox = New System.Windows.Forms.TextBox()
        Me.ListContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ListNameMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OverwriteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewSaveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileNameLabel = New System.Windows.Forms.Label()
        Me.TotalTimeLabel = New System.Windows.Forms.Label()
        Me.UpdatedLabel = New System.Windows.Forms.Label()
        Me.ReadButton = New System.Windows.Forms.Button()
        Me.OverwriteButton = New System.Windows.Forms.Button()
        Me.NewSaveButton = New System.Windows.Forms.Button()
        Me.NewFileNameTextBox = New System.Windows.Forms.TextBox()
        Me.NewFileLabel = New System.Windows.Forms.Label()
        Me.MainTabControl = New System.Windows.Forms.TabControl()
        Me.ReadWriteTab = New System.Windows.Forms.TabPage()
        Me.SavePanel = New System.Windows.Forms.Panel()
        Me.SharpCheckBox = New System.Windows.Forms.CheckBox()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.DeleteFileButton = New System.Windows.Forms.Button()
        Me.FileEditTab = New System.Windows.Forms.TabPage()
        Me.ClearButton = New System.Windows.Forms.Button()
        Me.DeleteRowButton = New System.Windows.Forms.Button()
        Me.InsertButton = New System.Windows.Forms.Button()
        Me.TransferButton = New System.Windows.Forms.Button()
        Me.OrderTextBox = New System.Windows.Forms.TextBox()
        Me.OrderContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OrderNameMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderNewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderInsertMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderDeleteRowMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderClearNameMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UsbTab = New System.Windows.Forms.TabPage()
        Me.UsbPicNameLabel = New System.Windows.Forms.Label()
        Me.UsbTextBox = New System.Windows.Forms.TextBox()
        Me.UsbDeleteAllButton = New System.Windows.Forms.Button()
        Me.UsbDriveComboBox = New System.Windows.Forms.ComboBox()
        Me.UsbLoadButton = New System.Windows.Forms.Button()
        Me.UsbSaveButton = New System.Windows.Forms.Button()
        Me.FileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ListContextMenu.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.ReadWriteTab.SuspendLayout()
        Me.SavePanel.SuspendLayout()
        Me.FileEditTab.SuspendLayout()
        Me.OrderContextMenu.SuspendLayout()
        Me.UsbTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListTextBox
        '
        Me.ListTextBox.BackColor = System.Drawing.Color.White
        Me.ListTextBox.ContextMenuStrip = Me.ListContextMenu
        Me.ListTextBox.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListTextBox.Location = New System.Drawing.Point(8, 16)
        Me.ListTextBox.Multiline = True
        Me.ListTextBox.Name = "TextBox一覧"
        Me.ListTextBox.ReadOnly = True
        Me.ListTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ListTextBox.Size = New System.Drawing.Size(656, 184)
        Me.ListTextBox.TabIndex = 0
        Me.ListTextBox.Text = "1234567" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "１２４５６８８あああああああああああああああああああああああああああああああああああああああああああああああああ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ancdefg" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ａｂｃｄｅｆｇ"
        Me.ListTextBox.WordWrap = False
        '
        'ListContextMenu
        '
        Me.ListContextMenu.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.ListContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListNameMenuItem, Me.ReadMenuItem, Me.OverwriteMenuItem, Me.NewSaveMenuItem, Me.DeleteMenuItem})
        Me.ListContextMenu.Name = "ContextMenuStrip1"
        Me.ListContextMenu.Size = New System.Drawing.Size(187, 174)
        '
        'ListNameMenuItem
        '
        Me.ListNameMenuItem.Enabled = False
        Me.ListNameMenuItem.Name = "一覧名前ToolStripMenuItem"
        Me.ListNameMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.ListNameMenuItem.Text = "一覧名前"
        '
        'ReadMenuItem
        '
        Me.ReadMenuItem.Name = "読み込みToolStripMenuItem"
        Me.ReadMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.ReadMenuItem.Text = "読み込み"
        '
        'OverwriteMenuItem
        '
        Me.OverwriteMenuItem.Name = "上書き保存ToolStripMenuItem"
        Me.OverwriteMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.OverwriteMenuItem.Text = "上書き保存"
        '
        'NewSaveMenuItem
        '
        Me.NewSaveMenuItem.Name = "新規保存ToolStripMenuItem"
        Me.NewSaveMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.NewSaveMenuItem.Text = "新規保存"
        '
        'DeleteMenuItem
        '
        Me.DeleteMenuItem.Name = "削除ToolStripMenuItem"
        Me.DeleteMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.DeleteMenuItem.Text = "削除"
        '
        'FileNameLabel
        '
        Me.FileNameLabel.AutoSize = True
        Me.FileNameLabel.Location = New System.Drawing.Point(8, 32)
        Me.FileNameLabel.Name = "Labelファイル名"
        Me.FileNameLabel.Size = New System.Drawing.Size(69, 20)
        Me.FileNameLabel.TabIndex = 1
        Me.FileNameLabel.Text = "Label1"
        '
        'TotalTimeLabel
        '
        Me.TotalTimeLabel.AutoSize = True
        Me.TotalTimeLabel.Location = New System.Drawing.Point(8, 64)
        Me.TotalTimeLabel.Name = "Label総時間"
        Me.TotalTimeLabel.Size = New System.Drawing.Size(69, 20)
        Me.TotalTimeLabel.TabIndex = 2
        Me.TotalTimeLabel.Text = "Label2"
        '
        'UpdatedLabel
        '
        Me.UpdatedLabel.AutoSize = True
        Me.UpdatedLabel.Location = New System.Drawing.Point(8, 96)
        Me.UpdatedLabel.Name = "Label更新日時"
        Me.UpdatedLabel.Size = New System.Drawing.Size(69, 20)
        Me.UpdatedLabel.TabIndex = 3
        Me.UpdatedLabel.Text = "Label3"
        '
        'ReadButton
        '
        Me.ReadButton.Location = New System.Drawing.Point(8, 136)
        Me.ReadButton.Name = "Button読み込み"
        Me.ReadButton.Size = New System.Drawing.Size(120, 32)
        Me.ReadButton.TabIndex = 4
        Me.ReadButton.Text = "読み込み"
        Me.ReadButton.UseVisualStyleBackColor = True
        '
        'OverwriteButton
        '
        Me.OverwriteButton.Location = New System.Drawing.Point(0, 136)
        Me.OverwriteButton.Name = "Button上書き保存"
        Me.OverwriteButton.Size = New System.Drawing.Size(128, 32)
        Me.OverwriteButton.TabIndex = 5
        Me.OverwriteButton.Text = "上書き保存"
        Me.OverwriteButton.UseVisualStyleBackColor = True
        '
        'NewSaveButton
        '
        Me.NewSaveButton.Location = New System.Drawing.Point(136, 136)
        Me.NewSaveButton.Name = "Button新規保存"
        Me.NewSaveButton.Size = New System.Drawing.Size(120, 32)
        Me.NewSaveButton.TabIndex = 6
        Me.NewSaveButton.Text = "新規保存"
        Me.NewSaveButton.UseVisualStyleBackColor = True
        '
        'NewFileNameTextBox
        '
        Me.NewFileNameTextBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NewFileNameTextBox.Location = New System.Drawing.Point(280, 8)
        Me.NewFileNameTextBox.MaxLength = 10
        Me.NewFileNameTextBox.Name = "TextBox新規File名"
        Me.NewFileNameTextBox.Size = New System.Drawing.Size(224, 27)
        Me.NewFileNameTextBox.TabIndex = 7
        Me.NewFileNameTextBox.Text = "新規ファイル名"
        '
        'NewFileLabel
        '
        Me.NewFileLabel.AutoSize = True
        Me.NewFileLabel.Location = New System.Drawing.Point(136, 8)
        Me.NewFileLabel.Name = "Label1"
        Me.NewFileLabel.Size = New System.Drawing.Size(129, 20)
        Me.NewFileLabel.TabIndex = 8
        Me.NewFileLabel.Text = "新規ファイル"
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.ReadWriteTab)
        Me.MainTabControl.Controls.Add(Me.FileEditTab)
        Me.MainTabControl.Controls.Add(Me.UsbTab)
        Me.MainTabControl.Font = New System.Drawing.Font("ＭＳ 明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainTabControl.Location = New System.Drawing.Point(8, 208)
        Me.MainTabControl.Name = "TabControl1"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(664, 208)
        Me.MainTabControl.TabIndex = 9
        '
        'ReadWriteTab
        '
        Me.ReadWriteTab.Controls.Add(Me.UpdatedLabel)
        Me.ReadWriteTab.Controls.Add(Me.TotalTimeLabel)
        Me.ReadWriteTab.Controls.Add(Me.FileNameLabel)
        Me.ReadWriteTab.Controls.Add(Me.SavePanel)
        Me.ReadWriteTab.Controls.Add(Me.ReadButton)
        Me.ReadWriteTab.Location = New System.Drawing.Point(4, 30)
        Me.ReadWriteTab.Name = "TabPage読み書き"
        Me.ReadWriteTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ReadWriteTab.Size = New System.Drawing.Size(656, 174)
        Me.ReadWriteTab.TabIndex = 0
        Me.ReadWriteTab.Text = " 読み込み保存 "
        Me.ReadWriteTab.UseVisualStyleBackColor = True
        '
        'SavePanel
        '
        Me.SavePanel.Controls.Add(Me.SharpCheckBox)
        Me.SavePanel.Controls.Add(Me.OverwriteButton)
        Me.SavePanel.Controls.Add(Me.ResetButton)
        Me.SavePanel.Controls.Add(Me.NewFileNameTextBox)
        Me.SavePanel.Controls.Add(Me.NewSaveButton)
        Me.SavePanel.Controls.Add(Me.NewFileLabel)
        Me.SavePanel.Controls.Add(Me.DeleteFileButton)
        Me.SavePanel.Location = New System.Drawing.Point(144, 0)
        Me.SavePanel.Name = "Panel保存"
        Me.SavePanel.Size = New System.Drawing.Size(512, 168)
        Me.SavePanel.TabIndex = 11
        '
        'SharpCheckBox
        '
        Me.SharpCheckBox.AutoSize = True
        Me.SharpCheckBox.Location = New System.Drawing.Point(8, 8)
        Me.SharpCheckBox.Name = "CheckBoxSharp"
        Me.SharpCheckBox.Size = New System.Drawing.Size(38, 24)
        Me.SharpCheckBox.TabIndex = 11
        Me.SharpCheckBox.Text = "#"
        Me.SharpCheckBox.UseVisualStyleBackColor = True
        '
        'ResetButton
        '
        Me.ResetButton.ForeColor = System.Drawing.Color.Red
        Me.ResetButton.Location = New System.Drawing.Point(392, 136)
        Me.ResetButton.Name = "Button初期化"
        Me.ResetButton.Size = New System.Drawing.Size(120, 32)
        Me.ResetButton.TabIndex = 10
        Me.ResetButton.Text = "初期化"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'DeleteFileButton
        '
        Me.DeleteFileButton.Location = New System.Drawing.Point(264, 136)
        Me.DeleteFileButton.Name = "Buttonファイル削除"
        Me.DeleteFileButton.Size = New System.Drawing.Size(120, 32)
        Me.DeleteFileButton.TabIndex = 9
        Me.DeleteFileButton.Text = "削除"
        Me.DeleteFileButton.UseVisualStyleBackColor = True
        '
        'FileEditTab
        '
        Me.FileEditTab.Controls.Add(Me.ClearButton)
        Me.FileEditTab.Controls.Add(Me.DeleteRowButton)
        Me.FileEditTab.Controls.Add(Me.InsertButton)
        Me.FileEditTab.Controls.Add(Me.TransferButton)
        Me.FileEditTab.Controls.Add(Me.OrderTextBox)
        Me.FileEditTab.Location = New System.Drawing.Point(4, 30)
        Me.FileEditTab.Name = "TabPageファイル編集"
        Me.FileEditTab.Padding = New System.Windows.Forms.Padding(3)
        Me.FileEditTab.Size = New System.Drawing.Size(656, 174)
        Me.FileEditTab.TabIndex = 1
        Me.FileEditTab.Text = " ﾌｧｲﾙ一覧編集 "
        Me.FileEditTab.UseVisualStyleBackColor = True
        '
        'ClearButton
        '
        Me.ClearButton.Location = New System.Drawing.Point(440, 136)
        Me.ClearButton.Name = "Button消去"
        Me.ClearButton.Size = New System.Drawing.Size(136, 32)
        Me.ClearButton.TabIndex = 8
        Me.ClearButton.Text = "空削除"
        Me.ClearButton.UseVisualStyleBackColor = True
        '
        'DeleteRowButton
        '
        Me.DeleteRowButton.Location = New System.Drawing.Point(296, 136)
        Me.DeleteRowButton.Name = "Button削除"
        Me.DeleteRowButton.Size = New System.Drawing.Size(136, 32)
        Me.DeleteRowButton.TabIndex = 7
        Me.DeleteRowButton.Text = "行削除"
        Me.DeleteRowButton.UseVisualStyleBackColor = True
        '
        'InsertButton
        '
        Me.InsertButton.Location = New System.Drawing.Point(152, 136)
        Me.InsertButton.Name = "Button挿入"
        Me.InsertButton.Size = New System.Drawing.Size(136, 32)
        Me.InsertButton.TabIndex = 6
        Me.InsertButton.Text = "挿入"
        Me.InsertButton.UseVisualStyleBackColor = True
        '
        'TransferButton
        '
        Me.TransferButton.Enabled = False
        Me.TransferButton.Location = New System.Drawing.Point(8, 136)
        Me.TransferButton.Name = "Button転送"
        Me.TransferButton.Size = New System.Drawing.Size(136, 32)
        Me.TransferButton.TabIndex = 5
        Me.TransferButton.Text = "転送"
        Me.TransferButton.UseVisualStyleBackColor = True
        '
        'OrderTextBox
        '
        Me.OrderTextBox.BackColor = System.Drawing.Color.White
        Me.OrderTextBox.ContextMenuStrip = Me.OrderContextMenu
        Me.OrderTextBox.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OrderTextBox.Location = New System.Drawing.Point(0, 0)
        Me.OrderTextBox.Multiline = True
        Me.OrderTextBox.Name = "TextBoxファイル順番"
        Me.OrderTextBox.ReadOnly = True
        Me.OrderTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.OrderTextBox.Size = New System.Drawing.Size(656, 128)
        Me.OrderTextBox.TabIndex = 1
        Me.OrderTextBox.Text = "1234567" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "１２４５６８８ああああああああああああああああああああああああああああああああああああああああああああああああああ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ancdefg" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ａｂｃｄｅｆｇ"
        Me.OrderTextBox.WordWrap = False
        '
        'OrderContextMenu
        '
        Me.OrderContextMenu.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.OrderContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrderNameMenuItem, Me.OrderNewMenuItem, Me.OrderInsertMenuItem, Me.OrderDeleteRowMenuItem, Me.OrderClearNameMenuItem})
        Me.OrderContextMenu.Name = "ContextMenuStrip編集"
        Me.OrderContextMenu.Size = New System.Drawing.Size(187, 174)
        '
        'OrderNameMenuItem
        '
        Me.OrderNameMenuItem.Enabled = False
        Me.OrderNameMenuItem.Name = "順番名前ToolStripMenuItem"
        Me.OrderNameMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.OrderNameMenuItem.Text = "順番名前"
        '
        'OrderNewMenuItem
        '
        Me.OrderNewMenuItem.Name = "順番新規ToolStripMenuItem"
        Me.OrderNewMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.OrderNewMenuItem.Text = "順番新規"
        Me.OrderNewMenuItem.Visible = False
        '
        'OrderInsertMenuItem
        '
        Me.OrderInsertMenuItem.Name = "順番挿入ToolStripMenuItem"
        Me.OrderInsertMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.OrderInsertMenuItem.Text = "順番挿入"
        '
        'OrderDeleteRowMenuItem
        '
        Me.OrderDeleteRowMenuItem.Name = "順番行削除ToolStripMenuItem"
        Me.OrderDeleteRowMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.OrderDeleteRowMenuItem.Text = "順番行削除"
        '
        'OrderClearNameMenuItem
        '
        Me.OrderClearNameMenuItem.Name = "順番名消去ToolStripMenuItem"
        Me.OrderClearNameMenuItem.Size = New System.Drawing.Size(186, 34)
        Me.OrderClearNameMenuItem.Text = "順番名消去"
        '
        'UsbTab
        '
        Me.UsbTab.Controls.Add(Me.UsbPicNameLabel)
        Me.UsbTab.Controls.Add(Me.UsbTextBox)
        Me.UsbTab.Controls.Add(Me.UsbDeleteAllButton)
        Me.UsbTab.Controls.Add(Me.UsbDriveComboBox)
        Me.UsbTab.Controls.Add(Me.UsbLoadButton)
        Me.UsbTab.Controls.Add(Me.UsbSaveButton)
        Me.UsbTab.Font = New System.Drawing.Font("ＭＳ 明朝", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsbTab.Location = New System.Drawing.Point(4, 30)
        Me.UsbTab.Name = "TabPageUSB保存"
        Me.UsbTab.Size = New System.Drawing.Size(656, 174)
        Me.UsbTab.TabIndex = 2
        Me.UsbTab.Text = "USBコピー転送"
        Me.UsbTab.UseVisualStyleBackColor = True
        '
        'UsbPicNameLabel
        '
        Me.UsbPicNameLabel.AutoSize = True
        Me.UsbPicNameLabel.Location = New System.Drawing.Point(184, 8)
        Me.UsbPicNameLabel.Name = "LabelPicFnameUSB用"
        Me.UsbPicNameLabel.Size = New System.Drawing.Size(44, 18)
        Me.UsbPicNameLabel.TabIndex = 5
        Me.UsbPicNameLabel.Text = "なし"
        '
        'UsbTextBox
        '
        Me.UsbTextBox.BackColor = System.Drawing.Color.White
        Me.UsbTextBox.Location = New System.Drawing.Point(184, 40)
        Me.UsbTextBox.Multiline = True
        Me.UsbTextBox.Name = "TextBoxUSB"
        Me.UsbTextBox.ReadOnly = True
        Me.UsbTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.UsbTextBox.Size = New System.Drawing.Size(464, 128)
        Me.UsbTextBox.TabIndex = 4
        '
        'UsbDeleteAllButton
        '
        Me.UsbDeleteAllButton.Location = New System.Drawing.Point(8, 88)
        Me.UsbDeleteAllButton.Name = "ButtonUSBから全削除"
        Me.UsbDeleteAllButton.Size = New System.Drawing.Size(168, 32)
        Me.UsbDeleteAllButton.TabIndex = 3
        Me.UsbDeleteAllButton.Text = "USBから全削除"
        Me.UsbDeleteAllButton.UseVisualStyleBackColor = True
        '
        'UsbDriveComboBox
        '
        Me.UsbDriveComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UsbDriveComboBox.FormattingEnabled = True
        Me.UsbDriveComboBox.Location = New System.Drawing.Point(8, 136)
        Me.UsbDriveComboBox.Name = "ComboBoxUSBdrive"
        Me.UsbDriveComboBox.Size = New System.Drawing.Size(168, 25)
        Me.UsbDriveComboBox.TabIndex = 2
        '
        'UsbLoadButton
        '
        Me.UsbLoadButton.Location = New System.Drawing.Point(8, 48)
        Me.UsbLoadButton.Name = "ButtonUSBから読み込み"
        Me.UsbLoadButton.Size = New System.Drawing.Size(168, 32)
        Me.UsbLoadButton.TabIndex = 1
        Me.UsbLoadButton.Text = "USBから読み込み"
        Me.UsbLoadButton.UseVisualStyleBackColor = True
        '
        'UsbSaveButton
        '
        Me.UsbSaveButton.Location = New System.Drawing.Point(8, 8)
        Me.UsbSaveButton.Name = "ButtonUSBに保存"
        Me.UsbSaveButton.Size = New System.Drawing.Size(168, 32)
        Me.UsbSaveButton.TabIndex = 0
        Me.UsbSaveButton.Text = "USBに転送保存"
        Me.UsbSaveButton.UseVisualStyleBackColor = True
        '
        'FileDialog
        '
        Me.FileDialog.FileName = "OpenFileDialog1"
        '
        'LoadSaveForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(678, 418)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.ListTextBox)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLoadSave"
        Me.ShowInTaskbar = False
        Me.Text = "読込保存"
        Me.TopMost = True
        Me.ListContextMenu.ResumeLayout(False)
        Me.MainTabControl.ResumeLayout(False)
        Me.ReadWriteTab.ResumeLayout(False)
        Me.ReadWriteTab.PerformLayout()
        Me.SavePanel.ResumeLayout(False)
        Me.SavePanel.PerformLayout()
        Me.FileEditTab.ResumeLayout(False)
        Me.FileEditTab.PerformLayout()
        Me.OrderContextMenu.ResumeLayout(False)
        Me.UsbTab.ResumeLayout(False)
        Me.UsbTab.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FileNameLabel As System.Windows.Forms.Label
    Friend WithEvents TotalTimeLabel As System.Windows.Forms.Label
    Friend WithEvents UpdatedLabel As System.Windows.Forms.Label
    Friend WithEvents ReadButton As System.Windows.Forms.Button
    Friend WithEvents OverwriteButton As System.Windows.Forms.Button
    Friend WithEvents NewSaveButton As System.Windows.Forms.Button
    Friend WithEvents NewFileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NewFileLabel As System.Windows.Forms.Label
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents ReadWriteTab As System.Windows.Forms.TabPage
    Friend WithEvents FileEditTab As System.Windows.Forms.TabPage
    Friend WithEvents OrderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents DeleteRowButton As System.Windows.Forms.Button
    Friend WithEvents InsertButton As System.Windows.Forms.Button
    Friend WithEvents TransferButton As System.Windows.Forms.Button
    Friend WithEvents DeleteFileButton As System.Windows.Forms.Button
    Friend WithEvents ListContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ReadMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OverwriteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OrderNewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderInsertMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderDeleteRowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderClearNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents SavePanel As System.Windows.Forms.Panel
    Friend WithEvents SharpCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UsbTab As System.Windows.Forms.TabPage
    Friend WithEvents UsbLoadButton As System.Windows.Forms.Button
    Friend WithEvents UsbSaveButton As System.Windows.Forms.Button
    Friend WithEvents UsbDriveComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents UsbDeleteAllButton As System.Windows.Forms.Button
    Friend WithEvents FileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents UsbTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UsbPicNameLabel As System.Windows.Forms.Label
End Class
