Partial Class CurveEditorForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.CanvasBox = New System.Windows.Forms.PictureBox()
        Me.ItemContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.MenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActionButton1 = New System.Windows.Forms.Button()
        Me.ActionButton2 = New System.Windows.Forms.Button()
        Me.ActionButton3 = New System.Windows.Forms.Button()
        Me.ActionButton4 = New System.Windows.Forms.Button()
        Me.ActionButton5 = New System.Windows.Forms.Button()
        Me.ActionButton6 = New System.Windows.Forms.Button()
        Me.ActionButton7 = New System.Windows.Forms.Button()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.ActionButton8 = New System.Windows.Forms.Button()
        Me.ActionButton9 = New System.Windows.Forms.Button()
        Me.ActionButton10 = New System.Windows.Forms.Button()
        Me.ActionButton11 = New System.Windows.Forms.Button()
        Me.ActionButton12 = New System.Windows.Forms.Button()
        Me.SpareButton = New System.Windows.Forms.Button()
        Me.ActionButton13 = New System.Windows.Forms.Button()
        Me.ActionButton14 = New System.Windows.Forms.Button()
        Me.ActionButton15 = New System.Windows.Forms.Button()
        Me.ActionButton16 = New System.Windows.Forms.Button()
        Me.ActionButton17 = New System.Windows.Forms.Button()
        Me.ActionButton18 = New System.Windows.Forms.Button()
        Me.ActionButton19 = New System.Windows.Forms.Button()
        Me.ActionButton20 = New System.Windows.Forms.Button()
        Me.ActionButton21 = New System.Windows.Forms.Button()
        Me.MainMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ToolStripBlankMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WhatMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem07 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem342 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator06 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem322 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem302 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem142 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UsbCopyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator07 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem132 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem312 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem352 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem362 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem372 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.MenuItem382 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem392 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem402 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem412 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem422 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem36 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DummyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem06 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem112 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem122 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator01 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopTimeZeroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator05 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem162 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem182 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParallelMoveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem172 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem192 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem202 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem43 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem08 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem38 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem27 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem28 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator02 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem37 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomAlwaysMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem212 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem222 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem232 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem09 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem29 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator03 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem39 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotateAlwaysMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem152 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem242 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem252 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem262 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem102 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem41 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem332 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator04 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem42 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TranslucentAlwaysMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem272 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem282 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem292 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenImageDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveImageDialog = New System.Windows.Forms.SaveFileDialog()
        Me.FileOpenDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ContextMenu01 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.MenuItem44 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem45 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem46 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem47 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem48 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu02 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.ContextMenu03 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.MenuItem49 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem51 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem52 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem53 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu04 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.RotateZeroMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem54 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem55 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem56 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem57 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem58 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem59 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotateMinus180MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotateMinus360MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotateMinus720MenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PositionContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.ItemMoveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemInsertMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemDeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemContinuousInputMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemMoveTimeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemStopTimeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextButton = New System.Windows.Forms.Button()
        Me.PreviousButton = New System.Windows.Forms.Button()
        CType(Me.CanvasBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ItemContextMenu.SuspendLayout()
        Me.MainMenuStrip.SuspendLayout()
        Me.ContextMenu01.SuspendLayout()
        Me.ContextMenu03.SuspendLayout()
        Me.ContextMenu04.SuspendLayout()
        Me.PositionContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxVscreen
        '
        Me.CanvasBox.Location = New System.Drawing.Point(0, 40)
        Me.CanvasBox.Name = "PictureBoxVscreen"
        Me.CanvasBox.Size = New System.Drawing.Size(680, 440)
        Me.CanvasBox.TabIndex = 0
        Me.CanvasBox.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ItemContextMenu.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.ItemContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem6, Me.MenuItem7, Me.MenuItem8})
        Me.ItemContextMenu.Name = "ContextMenuStrip1"
        Me.ItemContextMenu.Size = New System.Drawing.Size(187, 276)
        '
        'MenuItem1
        '
        Me.MenuItem1.Name = "位置移動ToolStripMenuItem"
        Me.MenuItem1.Size = New System.Drawing.Size(186, 34)
        Me.MenuItem1.Text = "位置移動"
        '
        'MenuItem2
        '
        Me.MenuItem2.Name = "位置挿入ToolStripMenuItem"
        Me.MenuItem2.Size = New System.Drawing.Size(186, 34)
        Me.MenuItem2.Text = "位置挿入"
        '
        'MenuItem3
        '
        Me.MenuItem3.Name = "位置削除ToolStripMenuItem"
        Me.MenuItem3.Size = New System.Drawing.Size(186, 34)
        Me.MenuItem3.Text = "位置削除"
        '
        'MenuItem4
        '
        Me.MenuItem4.Name = "位置新規ToolStripMenuItem"
        Me.MenuItem4.Size = New System.Drawing.Size(186, 34)
        Me.MenuItem4.Text = "位置新規"
        '
        'MenuItem5
        '
        Me.MenuItem5.Name = "位置読込ToolStripMenuItem"
        Me.MenuItem5.Size = New System.Drawing.Size(186, 34)
        Me.MenuItem5.Text = "位置読込"
        '
        'MenuItem6
        '
        Me.MenuItem6.Name = "位置保存ToolStripMenuItem"
        Me.MenuItem6.Size = New System.Drawing.Size(186, 34)
        Me.MenuItem6.Text = "位置保存"
        '
        'MenuItem7
        '
        Me.MenuItem7.Name = "位置等間隔ToolStripMenuItem"
        Me.MenuItem7.Size = New System.Drawing.Size(186, 34)
        Me.MenuItem7.Text = "位置等間隔"
        '
        'MenuItem8
        '
        Me.MenuItem8.Name = "位置動きToolStripMenuItemtu使わず"
        Me.MenuItem8.Size = New System.Drawing.Size(186, 34)
        Me.MenuItem8.Text = "位置動き"
        '
        'Button新規点
        '
        Me.ActionButton1.Location = New System.Drawing.Point(8, 480)
        Me.ActionButton1.Name = "Button新規点"
        Me.ActionButton1.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton1.TabIndex = 1
        Me.ActionButton1.Text = "新規点"
        Me.ActionButton1.UseVisualStyleBackColor = True
        Me.ActionButton1.Visible = False
        '
        'Button移動
        '
        Me.ActionButton2.Location = New System.Drawing.Point(64, 488)
        Me.ActionButton2.Name = "Button移動"
        Me.ActionButton2.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton2.TabIndex = 2
        Me.ActionButton2.Text = "移動"
        Me.ActionButton2.UseVisualStyleBackColor = True
        Me.ActionButton2.Visible = False
        '
        'Button挿入
        '
        Me.ActionButton3.Location = New System.Drawing.Point(120, 488)
        Me.ActionButton3.Name = "Button挿入"
        Me.ActionButton3.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton3.TabIndex = 3
        Me.ActionButton3.Text = "挿入"
        Me.ActionButton3.UseVisualStyleBackColor = True
        Me.ActionButton3.Visible = False
        '
        'Button削除
        '
        Me.ActionButton4.Location = New System.Drawing.Point(176, 488)
        Me.ActionButton4.Name = "Button削除"
        Me.ActionButton4.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton4.TabIndex = 4
        Me.ActionButton4.Text = "削除"
        Me.ActionButton4.UseVisualStyleBackColor = True
        Me.ActionButton4.Visible = False
        '
        'Button位置保存
        '
        Me.ActionButton5.Location = New System.Drawing.Point(232, 488)
        Me.ActionButton5.Name = "Button位置保存"
        Me.ActionButton5.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton5.TabIndex = 5
        Me.ActionButton5.Text = "保存"
        Me.ActionButton5.UseVisualStyleBackColor = True
        Me.ActionButton5.Visible = False
        '
        'Button読込
        '
        Me.ActionButton6.Location = New System.Drawing.Point(288, 488)
        Me.ActionButton6.Name = "Button読込"
        Me.ActionButton6.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton6.TabIndex = 6
        Me.ActionButton6.Text = "読込"
        Me.ActionButton6.UseVisualStyleBackColor = True
        Me.ActionButton6.Visible = False
        '
        'Button等時間
        '
        Me.ActionButton7.Location = New System.Drawing.Point(344, 488)
        Me.ActionButton7.Name = "Button等時間"
        Me.ActionButton7.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton7.TabIndex = 7
        Me.ActionButton7.Text = "等時間"
        Me.ActionButton7.UseVisualStyleBackColor = True
        Me.ActionButton7.Visible = False
        '
        'Timer1
        '
        Me.RefreshTimer.Interval = 32
        '
        'Button動き使わず
        '
        Me.ActionButton8.Location = New System.Drawing.Point(400, 488)
        Me.ActionButton8.Name = "Button動き使わず"
        Me.ActionButton8.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton8.TabIndex = 8
        Me.ActionButton8.Text = "動き"
        Me.ActionButton8.UseVisualStyleBackColor = True
        Me.ActionButton8.Visible = False
        '
        'Button停止時間
        '
        Me.ActionButton9.Location = New System.Drawing.Point(456, 488)
        Me.ActionButton9.Name = "Button停止時間"
        Me.ActionButton9.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton9.TabIndex = 9
        Me.ActionButton9.Text = "停止時"
        Me.ActionButton9.UseVisualStyleBackColor = True
        Me.ActionButton9.Visible = False
        '
        'Button移動時間
        '
        Me.ActionButton10.Location = New System.Drawing.Point(512, 488)
        Me.ActionButton10.Name = "Button移動時間"
        Me.ActionButton10.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton10.TabIndex = 10
        Me.ActionButton10.Text = "移動時"
        Me.ActionButton10.UseVisualStyleBackColor = True
        Me.ActionButton10.Visible = False
        '
        'Button1
        '
        Me.ActionButton11.Location = New System.Drawing.Point(176, 512)
        Me.ActionButton11.Name = "Button1"
        Me.ActionButton11.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton11.TabIndex = 14
        Me.ActionButton11.Text = "削除"
        Me.ActionButton11.UseVisualStyleBackColor = True
        Me.ActionButton11.Visible = False
        '
        'Button2
        '
        Me.ActionButton12.Location = New System.Drawing.Point(120, 512)
        Me.ActionButton12.Name = "Button2"
        Me.ActionButton12.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton12.TabIndex = 13
        Me.ActionButton12.Text = "挿入"
        Me.ActionButton12.UseVisualStyleBackColor = True
        Me.ActionButton12.Visible = False
        '
        'Button3
        '
        Me.SpareButton.Location = New System.Drawing.Point(64, 512)
        Me.SpareButton.Name = "Button3"
        Me.SpareButton.Size = New System.Drawing.Size(56, 24)
        Me.SpareButton.TabIndex = 12
        Me.SpareButton.Text = "移動"
        Me.SpareButton.UseVisualStyleBackColor = True
        Me.SpareButton.Visible = False
        '
        'Button4
        '
        Me.ActionButton13.Location = New System.Drawing.Point(8, 512)
        Me.ActionButton13.Name = "Button4"
        Me.ActionButton13.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton13.TabIndex = 11
        Me.ActionButton13.Text = "新規点"
        Me.ActionButton13.UseVisualStyleBackColor = True
        Me.ActionButton13.Visible = False
        '
        'Button5
        '
        Me.ActionButton14.Location = New System.Drawing.Point(456, 520)
        Me.ActionButton14.Name = "Button5"
        Me.ActionButton14.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton14.TabIndex = 18
        Me.ActionButton14.Text = "削除"
        Me.ActionButton14.UseVisualStyleBackColor = True
        Me.ActionButton14.Visible = False
        '
        'Button6
        '
        Me.ActionButton15.Location = New System.Drawing.Point(400, 520)
        Me.ActionButton15.Name = "Button6"
        Me.ActionButton15.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton15.TabIndex = 17
        Me.ActionButton15.Text = "挿入"
        Me.ActionButton15.UseVisualStyleBackColor = True
        Me.ActionButton15.Visible = False
        '
        'Button7
        '
        Me.ActionButton16.Location = New System.Drawing.Point(344, 520)
        Me.ActionButton16.Name = "Button7"
        Me.ActionButton16.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton16.TabIndex = 16
        Me.ActionButton16.Text = "移動"
        Me.ActionButton16.UseVisualStyleBackColor = True
        Me.ActionButton16.Visible = False
        '
        'Button8
        '
        Me.ActionButton17.Location = New System.Drawing.Point(288, 520)
        Me.ActionButton17.Name = "Button8"
        Me.ActionButton17.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton17.TabIndex = 15
        Me.ActionButton17.Text = "新規点"
        Me.ActionButton17.UseVisualStyleBackColor = True
        Me.ActionButton17.Visible = False
        '
        'Button9
        '
        Me.ActionButton18.Location = New System.Drawing.Point(176, 536)
        Me.ActionButton18.Name = "Button9"
        Me.ActionButton18.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton18.TabIndex = 22
        Me.ActionButton18.Text = "削除"
        Me.ActionButton18.UseVisualStyleBackColor = True
        Me.ActionButton18.Visible = False
        '
        'Button10
        '
        Me.ActionButton19.Location = New System.Drawing.Point(120, 536)
        Me.ActionButton19.Name = "Button10"
        Me.ActionButton19.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton19.TabIndex = 21
        Me.ActionButton19.Text = "挿入"
        Me.ActionButton19.UseVisualStyleBackColor = True
        Me.ActionButton19.Visible = False
        '
        'Button11
        '
        Me.ActionButton20.Location = New System.Drawing.Point(64, 536)
        Me.ActionButton20.Name = "Button11"
        Me.ActionButton20.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton20.TabIndex = 20
        Me.ActionButton20.Text = "移動"
        Me.ActionButton20.UseVisualStyleBackColor = True
        Me.ActionButton20.Visible = False
        '
        'Button12
        '
        Me.ActionButton21.Location = New System.Drawing.Point(8, 536)
        Me.ActionButton21.Name = "Button12"
        Me.ActionButton21.Size = New System.Drawing.Size(56, 24)
        Me.ActionButton21.TabIndex = 19
        Me.ActionButton21.Text = "新規点"
        Me.ActionButton21.UseVisualStyleBackColor = True
        Me.ActionButton21.Visible = False
        '
        'MenuStrip1
        '
        Me.MainMenuStrip.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.MainMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripBlankMenuItem, Me.MenuItem9, Me.MenuItem04, Me.MenuItem10, Me.MenuItem11, Me.MenuItem19, Me.MenuItem20, Me.MenuItem21})
        Me.MainMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MainMenuStrip.Name = "MenuStrip1"
        Me.MainMenuStrip.Size = New System.Drawing.Size(681, 38)
        Me.MainMenuStrip.TabIndex = 23
        Me.MainMenuStrip.Text = "MenuStrip1"
        '
        'ToolStripBlankMenuItem
        '
        Me.ToolStripBlankMenuItem.Name = "ToolStrip空白"
        Me.ToolStripBlankMenuItem.Size = New System.Drawing.Size(32, 34)
        Me.ToolStripBlankMenuItem.Text = "."
        Me.ToolStripBlankMenuItem.Visible = False
        '
        'MenuItem9
        '
        Me.MenuItem9.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WhatMenuItem, Me.MenuItem07, Me.MenuItem12, Me.MenuItem13, Me.MenuItem33, Me.MenuItem342, Me.Separator06, Me.MenuItem322, Me.MenuItem302, Me.MenuItem142, Me.UsbCopyMenuItem, Me.Separator07, Me.MenuItem22, Me.MenuItem132, Me.MenuItem312, Me.MenuItem352, Me.MenuItem362, Me.MenuItem14, Me.MenuItem36, Me.DummyMenuItem})
        Me.MenuItem9.Name = "ファイルToolStripMenuItem"
        Me.MenuItem9.Size = New System.Drawing.Size(105, 34)
        Me.MenuItem9.Text = "ファイル"
        '
        'WhatMenuItem
        '
        Me.WhatMenuItem.BackColor = System.Drawing.Color.Yellow
        Me.WhatMenuItem.Name = "何するのToolStripMenuItem"
        Me.WhatMenuItem.Size = New System.Drawing.Size(314, 34)
        Me.WhatMenuItem.Text = "何するの(順番に教えて)"
        '
        'MenuItem07
        '
        Me.MenuItem07.ForeColor = System.Drawing.Color.Blue
        Me.MenuItem07.Name = "新規作成ToolStripMenuItem"
        Me.MenuItem07.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem07.Text = "新規作成"
        '
        'MenuItem12
        '
        Me.MenuItem12.Name = "ファイル読込ToolStripMenuItem"
        Me.MenuItem12.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem12.Text = "ファイル読込　単独"
        Me.MenuItem12.Visible = False
        '
        'MenuItem13
        '
        Me.MenuItem13.Name = "ファイル保存ToolStripMenuItem"
        Me.MenuItem13.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem13.Text = "ファイル保存　単独"
        Me.MenuItem13.Visible = False
        '
        'MenuItem33
        '
        Me.MenuItem33.Name = "ファイル読み込み一覧からToolStripMenuItem"
        Me.MenuItem33.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem33.Text = "ファイル読み込み"
        '
        'MenuItem342
        '
        Me.MenuItem342.Name = "ファイル保存一覧からToolStripMenuItem"
        Me.MenuItem342.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem342.Text = "ファイル保存"
        '
        'Separator06
        '
        Me.Separator06.Name = "ToolStripSeparator6"
        Me.Separator06.Size = New System.Drawing.Size(311, 6)
        '
        'MenuItem322
        '
        Me.MenuItem322.Name = "ファイル読込保存ToolStripMenuItem"
        Me.MenuItem322.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem322.Text = "ファイル一覧編集"
        '
        'MenuItem302
        '
        Me.MenuItem302.Name = "時間比率変更ToolStripMenuItem"
        Me.MenuItem302.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem302.Text = "時間比率変更"
        '
        'MenuItem142
        '
        Me.MenuItem142.Name = "画像読込ToolStripMenuItem"
        Me.MenuItem142.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem142.Text = "画像読込"
        '
        'UsbCopyMenuItem
        '
        Me.UsbCopyMenuItem.Name = "USBコピーToolStripMenuItem1"
        Me.UsbCopyMenuItem.Size = New System.Drawing.Size(314, 34)
        Me.UsbCopyMenuItem.Text = "USBコピー転送"
        '
        'Separator07
        '
        Me.Separator07.Name = "ToolStripSeparator7"
        Me.Separator07.Size = New System.Drawing.Size(311, 6)
        '
        'MenuItem22
        '
        Me.MenuItem22.Name = "動かすToolStripMenuItem"
        Me.MenuItem22.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem22.Text = "小さく実行"
        '
        'MenuItem132
        '
        Me.MenuItem132.Name = "大きく動かすToolStripMenuItem"
        Me.MenuItem132.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem132.Text = "大きく実行"
        '
        'MenuItem312
        '
        Me.MenuItem312.Name = "Viewerで動かすToolStripMenuItem"
        Me.MenuItem312.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem312.Text = "Viewerで実行"
        '
        'MenuItem352
        '
        Me.MenuItem352.Name = "ViewerでLoopToolStripMenuItem"
        Me.MenuItem352.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem352.Text = "ViewerでLoop"
        '
        'MenuItem362
        '
        Me.MenuItem362.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem372, Me.SearchTextBox, Me.MenuItem382, Me.MenuItem392, Me.MenuItem402, Me.MenuItem412, Me.MenuItem422})
        Me.MenuItem362.Name = "Viewerでコマンド付実行ToolStripMenuItem"
        Me.MenuItem362.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem362.Text = "Viewerでコマンド付実行"
        '
        'MenuItem372
        '
        Me.MenuItem372.Name = "コマンド付実行ToolStripMenuItem"
        Me.MenuItem372.Size = New System.Drawing.Size(360, 34)
        Me.MenuItem372.Text = "下のコマンド付で実行         "
        '
        'SearchTextBox
        '
        Me.SearchTextBox.Name = "ToolStripTextBoxコマンド"
        Me.SearchTextBox.Size = New System.Drawing.Size(300, 25)
        '
        'MenuItem382
        '
        Me.MenuItem382.Name = "X対称ToolStripMenuItem"
        Me.MenuItem382.Size = New System.Drawing.Size(360, 34)
        Me.MenuItem382.Text = "X対称"
        '
        'MenuItem392
        '
        Me.MenuItem392.Name = "Y対称ToolStripMenuItem"
        Me.MenuItem392.Size = New System.Drawing.Size(360, 34)
        Me.MenuItem392.Text = "Y対称"
        '
        'MenuItem402
        '
        Me.MenuItem402.Name = "XY対称ToolStripMenuItem"
        Me.MenuItem402.Size = New System.Drawing.Size(360, 34)
        Me.MenuItem402.Text = "XY対称"
        '
        'MenuItem412
        '
        Me.MenuItem412.Name = "点対称ToolStripMenuItem"
        Me.MenuItem412.Size = New System.Drawing.Size(360, 34)
        Me.MenuItem412.Text = "点対称"
        '
        'MenuItem422
        '
        Me.MenuItem422.Name = "対称なしToolStripMenuItem"
        Me.MenuItem422.Size = New System.Drawing.Size(360, 34)
        Me.MenuItem422.Text = "対称なし"
        '
        'MenuItem14
        '
        Me.MenuItem14.Name = "終了ToolStripMenuItem1"
        Me.MenuItem14.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem14.Text = "終了"
        '
        'MenuItem36
        '
        Me.MenuItem36.Name = "AppStartPathToolStripMenuItem"
        Me.MenuItem36.Size = New System.Drawing.Size(314, 34)
        Me.MenuItem36.Text = "AppStartPath"
        Me.MenuItem36.Visible = False
        '
        'DummyMenuItem
        '
        Me.DummyMenuItem.Enabled = False
        Me.DummyMenuItem.Name = "_無視用Dummy_ToolStripMenuItem"
        Me.DummyMenuItem.Size = New System.Drawing.Size(314, 34)
        Me.DummyMenuItem.Text = "無視する"
        Me.DummyMenuItem.Visible = False
        '
        'MenuItem04
        '
        Me.MenuItem04.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem05, Me.MenuItem06, Me.MenuItem112, Me.MenuItem122})
        Me.MenuItem04.Name = "表示ToolStripMenuItem"
        Me.MenuItem04.Size = New System.Drawing.Size(65, 34)
        Me.MenuItem04.Text = "表示"
        '
        'MenuItem05
        '
        Me.MenuItem05.Name = "補助直線ToolStripMenuItem"
        Me.MenuItem05.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem05.Text = "補助直線"
        '
        'MenuItem06
        '
        Me.MenuItem06.Name = "補助円ToolStripMenuItem"
        Me.MenuItem06.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem06.Text = "補助円"
        '
        'MenuItem112
        '
        Me.MenuItem112.Name = "表示度合い文字ToolStripMenuItem"
        Me.MenuItem112.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem112.Text = "表示度合い文字"
        '
        'MenuItem122
        '
        Me.MenuItem122.Name = "数値表示ToolStripMenuItem"
        Me.MenuItem122.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem122.Text = "数値修正画面"
        '
        'MenuItem10
        '
        Me.MenuItem10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem35, Me.MenuItem16, Me.MenuItem17, Me.MenuItem18, Me.MenuItem15, Me.Separator01, Me.MenuItem24, Me.MenuItem25, Me.MenuItem23, Me.StopTimeZeroMenuItem, Me.Separator05, Me.MenuItem162, Me.MenuItem43})
        Me.MenuItem10.Name = "位置情報ToolStripMenuItem"
        Me.MenuItem10.Size = New System.Drawing.Size(105, 34)
        Me.MenuItem10.Text = "位置軌跡"
        '
        'MenuItem35
        '
        Me.MenuItem35.ForeColor = System.Drawing.Color.Red
        Me.MenuItem35.Name = "位置確認動かすToolStripMenuItem"
        Me.MenuItem35.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem35.Text = "位置確認動かす"
        '
        'MenuItem16
        '
        Me.MenuItem16.Name = "移動ToolStripMenuItem"
        Me.MenuItem16.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem16.Text = "点移動"
        '
        'MenuItem17
        '
        Me.MenuItem17.Name = "位置挿入ToolStripMenuItem1"
        Me.MenuItem17.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem17.Text = "点挿入"
        '
        'MenuItem18
        '
        Me.MenuItem18.Name = "点削除ToolStripMenuItem"
        Me.MenuItem18.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem18.Text = "点削除"
        '
        'MenuItem15
        '
        Me.MenuItem15.ForeColor = System.Drawing.Color.Blue
        Me.MenuItem15.Name = "新規点作成ToolStripMenuItem"
        Me.MenuItem15.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem15.Text = "終点連続入力"
        '
        'Separator01
        '
        Me.Separator01.Name = "ToolStripSeparator4"
        Me.Separator01.Size = New System.Drawing.Size(223, 6)
        '
        'MenuItem24
        '
        Me.MenuItem24.Name = "移動時間変更ToolStripMenuItem"
        Me.MenuItem24.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem24.Text = "移動時間変更"
        '
        'MenuItem25
        '
        Me.MenuItem25.Name = "停止時間変更ToolStripMenuItem"
        Me.MenuItem25.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem25.Text = "停止時間変更"
        '
        'MenuItem23
        '
        Me.MenuItem23.Name = "均等時間間隔ToolStripMenuItem"
        Me.MenuItem23.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem23.Text = "均等時間間隔"
        '
        'StopTimeZeroMenuItem
        '
        Me.StopTimeZeroMenuItem.Name = "停止時間０にToolStripMenuItem"
        Me.StopTimeZeroMenuItem.Size = New System.Drawing.Size(226, 34)
        Me.StopTimeZeroMenuItem.Text = "停止時間全消"
        '
        'Separator05
        '
        Me.Separator05.Name = "ToolStripSeparator5"
        Me.Separator05.Size = New System.Drawing.Size(223, 6)
        '
        'MenuItem162
        '
        Me.MenuItem162.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem182, Me.ParallelMoveMenuItem, Me.MenuItem172, Me.MenuItem192, Me.MenuItem202})
        Me.MenuItem162.Name = "変形ToolStripMenuItem"
        Me.MenuItem162.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem162.Text = "変形"
        '
        'MenuItem182
        '
        Me.MenuItem182.Name = "位置変形ToolStripMenuItem1"
        Me.MenuItem182.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem182.Text = "位置変形"
        '
        'ParallelMoveMenuItem
        '
        Me.ParallelMoveMenuItem.Name = "位置平行移動ToolStripMenuItem"
        Me.ParallelMoveMenuItem.Size = New System.Drawing.Size(246, 34)
        Me.ParallelMoveMenuItem.Text = "位置平行移動"
        '
        'MenuItem172
        '
        Me.MenuItem172.Name = "位置はみだし修正ToolStripMenuItem1"
        Me.MenuItem172.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem172.Text = "位置はみだし修正"
        '
        'MenuItem192
        '
        Me.MenuItem192.Name = "位置左右反転ToolStripMenuItem1"
        Me.MenuItem192.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem192.Text = "位置左右反転"
        '
        'MenuItem202
        '
        Me.MenuItem202.Name = "位置上下反転ToolStripMenuItem1"
        Me.MenuItem202.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem202.Text = "位置上下反転"
        '
        'MenuItem43
        '
        Me.MenuItem43.Name = "なぞりToolStripMenuItem"
        Me.MenuItem43.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem43.Text = "なぞり"
        Me.MenuItem43.Visible = False
        '
        'MenuItem11
        '
        Me.MenuItem11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem08, Me.MenuItem26, Me.MenuItem38, Me.MenuItem27, Me.MenuItem28, Me.Separator02, Me.MenuItem37, Me.MenuItem03, Me.ZoomAlwaysMenuItem, Me.MenuItem212})
        Me.MenuItem11.Name = "拡大縮小ToolStripMenuItem"
        Me.MenuItem11.Size = New System.Drawing.Size(105, 34)
        Me.MenuItem11.Text = "拡大縮小"
        '
        'MenuItem08
        '
        Me.MenuItem08.ForeColor = System.Drawing.Color.Red
        Me.MenuItem08.Name = "拡大確認動かすToolStripMenuItem"
        Me.MenuItem08.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem08.Text = "拡大確認動かす"
        '
        'MenuItem26
        '
        Me.MenuItem26.Name = "拡大位置移動ToolStripMenuItem"
        Me.MenuItem26.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem26.Text = "位置移動"
        '
        'MenuItem38
        '
        Me.MenuItem38.Name = "拡大総移動ToolStripMenuItem"
        Me.MenuItem38.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem38.Text = "位置総移動"
        '
        'MenuItem27
        '
        Me.MenuItem27.Name = "拡大位置挿入ToolStripMenuItem"
        Me.MenuItem27.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem27.Text = "位置挿入"
        '
        'MenuItem28
        '
        Me.MenuItem28.Name = "拡大位置削除ToolStripMenuItem"
        Me.MenuItem28.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem28.Text = "位置削除"
        '
        'Separator02
        '
        Me.Separator02.Name = "ToolStripSeparator1"
        Me.Separator02.Size = New System.Drawing.Size(223, 6)
        '
        'MenuItem37
        '
        Me.MenuItem37.ForeColor = System.Drawing.Color.Blue
        Me.MenuItem37.Name = "拡大位置大きさToolStripMenuItem"
        Me.MenuItem37.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem37.Text = "大きさ変更"
        '
        'MenuItem03
        '
        Me.MenuItem03.Name = "拡大位置等間隔ToolStripMenuItem"
        Me.MenuItem03.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem03.Text = "拡大位置等間隔"
        '
        'ZoomAlwaysMenuItem
        '
        Me.ZoomAlwaysMenuItem.Name = "拡大常に動くToolStripMenuItem"
        Me.ZoomAlwaysMenuItem.Size = New System.Drawing.Size(226, 34)
        Me.ZoomAlwaysMenuItem.Text = "均等時間間隔"
        '
        'MenuItem212
        '
        Me.MenuItem212.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem222, Me.MenuItem232})
        Me.MenuItem212.Name = "もらうToolStripMenuItem"
        Me.MenuItem212.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem212.Text = "もらう"
        '
        'MenuItem222
        '
        Me.MenuItem222.Name = "回転からもらうToolStripMenuItem"
        Me.MenuItem222.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem222.Text = "回転からもらう"
        '
        'MenuItem232
        '
        Me.MenuItem232.Name = "半透明からもらうToolStripMenuItem"
        Me.MenuItem232.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem232.Text = "半透明からもらう"
        '
        'MenuItem19
        '
        Me.MenuItem19.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem09, Me.MenuItem30, Me.MenuItem40, Me.MenuItem29, Me.MenuItem31, Me.Separator03, Me.MenuItem39, Me.RotateAlwaysMenuItem, Me.MenuItem02, Me.MenuItem152, Me.MenuItem242})
        Me.MenuItem19.Name = "回転情報ToolStripMenuItem"
        Me.MenuItem19.Size = New System.Drawing.Size(105, 34)
        Me.MenuItem19.Text = "回転角度"
        '
        'MenuItem09
        '
        Me.MenuItem09.ForeColor = System.Drawing.Color.Red
        Me.MenuItem09.Name = "回転確認動かすToolStripMenuItem"
        Me.MenuItem09.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem09.Text = "回転確認動かす"
        '
        'MenuItem30
        '
        Me.MenuItem30.Name = "回転位置移動ToolStripMenuItem"
        Me.MenuItem30.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem30.Text = "位置移動"
        '
        'MenuItem40
        '
        Me.MenuItem40.Name = "回転位置総移動ToolStripMenuItem"
        Me.MenuItem40.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem40.Text = "位置総移動"
        '
        'MenuItem29
        '
        Me.MenuItem29.Name = "回転位置挿入ToolStripMenuItem"
        Me.MenuItem29.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem29.Text = "位置挿入"
        '
        'MenuItem31
        '
        Me.MenuItem31.Name = "回転位置削除ToolStripMenuItem"
        Me.MenuItem31.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem31.Text = "位置削除"
        '
        'Separator03
        '
        Me.Separator03.Name = "ToolStripSeparator2"
        Me.Separator03.Size = New System.Drawing.Size(243, 6)
        '
        'MenuItem39
        '
        Me.MenuItem39.ForeColor = System.Drawing.Color.Blue
        Me.MenuItem39.Name = "回転位置角度ToolStripMenuItem"
        Me.MenuItem39.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem39.Text = "角度変更"
        '
        'RotateAlwaysMenuItem
        '
        Me.RotateAlwaysMenuItem.Name = "回転常に動くToolStripMenuItem"
        Me.RotateAlwaysMenuItem.Size = New System.Drawing.Size(246, 34)
        Me.RotateAlwaysMenuItem.Text = "均等時間間隔"
        '
        'MenuItem02
        '
        Me.MenuItem02.Name = "回転位置等間隔ToolStripMenuItem"
        Me.MenuItem02.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem02.Text = "回転位置等間隔"
        '
        'MenuItem152
        '
        Me.MenuItem152.Name = "回転全逆方向反転ToolStripMenuItem"
        Me.MenuItem152.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem152.Text = "回転全逆方向反転"
        '
        'MenuItem242
        '
        Me.MenuItem242.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem252, Me.MenuItem262})
        Me.MenuItem242.Name = "もらうToolStripMenuItem1"
        Me.MenuItem242.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem242.Text = "もらう"
        '
        'MenuItem252
        '
        Me.MenuItem252.Name = "拡大からもらうToolStripMenuItem"
        Me.MenuItem252.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem252.Text = "拡大からもらう"
        '
        'MenuItem262
        '
        Me.MenuItem262.Name = "半透明からもらうToolStripMenuItem1"
        Me.MenuItem262.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem262.Text = "半透明からもらう"
        '
        'MenuItem20
        '
        Me.MenuItem20.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem102, Me.MenuItem32, Me.MenuItem41, Me.MenuItem332, Me.MenuItem34, Me.Separator04, Me.MenuItem42, Me.TranslucentAlwaysMenuItem, Me.MenuItem01, Me.MenuItem272})
        Me.MenuItem20.Name = "半透明ToolStripMenuItem"
        Me.MenuItem20.Size = New System.Drawing.Size(85, 34)
        Me.MenuItem20.Text = "半透明"
        '
        'MenuItem102
        '
        Me.MenuItem102.ForeColor = System.Drawing.Color.Red
        Me.MenuItem102.Name = "半透明確認動かすToolStripMenuItem"
        Me.MenuItem102.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem102.Text = "半透明確認動かす"
        '
        'MenuItem32
        '
        Me.MenuItem32.Name = "半透明位置移動ToolStripMenuItem"
        Me.MenuItem32.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem32.Text = "位置移動"
        '
        'MenuItem41
        '
        Me.MenuItem41.Name = "半透明位置総移動ToolStripMenuItem"
        Me.MenuItem41.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem41.Text = "位置総移動"
        '
        'MenuItem332
        '
        Me.MenuItem332.Name = "半透明位置挿入ToolStripMenuItem"
        Me.MenuItem332.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem332.Text = "位置挿入"
        '
        'MenuItem34
        '
        Me.MenuItem34.Name = "半透明位置削除ToolStripMenuItem"
        Me.MenuItem34.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem34.Text = "位置削除"
        '
        'Separator04
        '
        Me.Separator04.Name = "ToolStripSeparator3"
        Me.Separator04.Size = New System.Drawing.Size(243, 6)
        '
        'MenuItem42
        '
        Me.MenuItem42.ForeColor = System.Drawing.Color.Blue
        Me.MenuItem42.Name = "半透明透明度ToolStripMenuItem"
        Me.MenuItem42.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem42.Text = "半透明の透明度"
        '
        'TranslucentAlwaysMenuItem
        '
        Me.TranslucentAlwaysMenuItem.Name = "半透明常に動くToolStripMenuItem"
        Me.TranslucentAlwaysMenuItem.Size = New System.Drawing.Size(246, 34)
        Me.TranslucentAlwaysMenuItem.Text = "均等時間間隔"
        '
        'MenuItem01
        '
        Me.MenuItem01.Name = "半透明等間隔ToolStripMenuItem"
        Me.MenuItem01.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem01.Text = "半透明等間隔"
        '
        'MenuItem272
        '
        Me.MenuItem272.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem282, Me.MenuItem292})
        Me.MenuItem272.Name = "もらうToolStripMenuItem2"
        Me.MenuItem272.Size = New System.Drawing.Size(246, 34)
        Me.MenuItem272.Text = "もらう"
        '
        'MenuItem282
        '
        Me.MenuItem282.Name = "拡大からもらうToolStripMenuItem1"
        Me.MenuItem282.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem282.Text = "拡大からもらう"
        '
        'MenuItem292
        '
        Me.MenuItem292.Name = "回転からもらうToolStripMenuItem1"
        Me.MenuItem292.Size = New System.Drawing.Size(226, 34)
        Me.MenuItem292.Text = "回転からもらう"
        '
        'MenuItem21
        '
        Me.MenuItem21.Name = "終了ToolStripMenuItem"
        Me.MenuItem21.Size = New System.Drawing.Size(65, 34)
        Me.MenuItem21.Text = "終了"
        '
        'OpenImageDialog
        '
        Me.OpenImageDialog.FileName = "OpenFileDialog1"
        '
        'FileOpenDialog
        '
        Me.FileOpenDialog.FileName = "OpenFileDialogCG"
        '
        'ContextMenu01
        '
        Me.ContextMenu01.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.ContextMenu01.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem44, Me.MenuItem45, Me.MenuItem46, Me.MenuItem47, Me.MenuItem48})
        Me.ContextMenu01.Name = "ContextMenuStrip拡大"
        Me.ContextMenu01.Size = New System.Drawing.Size(184, 174)
        '
        'MenuItem44
        '
        Me.MenuItem44.Name = "拡大5PerToolStripMenuItem"
        Me.MenuItem44.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem44.Text = "拡大5%"
        '
        'MenuItem45
        '
        Me.MenuItem45.Name = "拡大25PerToolStripMenuItem"
        Me.MenuItem45.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem45.Text = "拡大25%"
        '
        'MenuItem46
        '
        Me.MenuItem46.Name = "拡大50PerToolStripMenuItem"
        Me.MenuItem46.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem46.Text = "拡大50%"
        '
        'MenuItem47
        '
        Me.MenuItem47.Name = "拡大75PerToolStripMenuItem"
        Me.MenuItem47.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem47.Text = "拡大75%"
        '
        'MenuItem48
        '
        Me.MenuItem48.Name = "拡大100PerToolStripMenuItem"
        Me.MenuItem48.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem48.Text = "拡大100%"
        '
        'ContextMenu02
        '
        Me.ContextMenu02.Name = "ContextMenuStripなし"
        Me.ContextMenu02.Size = New System.Drawing.Size(61, 4)
        '
        'ContextMenu03
        '
        Me.ContextMenu03.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.ContextMenu03.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem49, Me.MenuItem50, Me.MenuItem51, Me.MenuItem52, Me.MenuItem53})
        Me.ContextMenu03.Name = "ContextMenuStrip透明"
        Me.ContextMenu03.Size = New System.Drawing.Size(184, 174)
        '
        'MenuItem49
        '
        Me.MenuItem49.Name = "透明5PerToolStripMenuItem"
        Me.MenuItem49.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem49.Text = "透明5%"
        '
        'MenuItem50
        '
        Me.MenuItem50.Name = "透明25PerToolStripMenuItem"
        Me.MenuItem50.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem50.Text = "透明25%"
        '
        'MenuItem51
        '
        Me.MenuItem51.Name = "透明50PerToolStripMenuItem"
        Me.MenuItem51.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem51.Text = "透明50%"
        '
        'MenuItem52
        '
        Me.MenuItem52.Name = "透明75PerToolStripMenuItem"
        Me.MenuItem52.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem52.Text = "透明75%"
        '
        'MenuItem53
        '
        Me.MenuItem53.Name = "透明100PerToolStripMenuItem"
        Me.MenuItem53.Size = New System.Drawing.Size(183, 34)
        Me.MenuItem53.Text = "透明100%"
        '
        'ContextMenu04
        '
        Me.ContextMenu04.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.ContextMenu04.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RotateZeroMenuItem, Me.MenuItem54, Me.MenuItem55, Me.MenuItem56, Me.MenuItem57, Me.MenuItem58, Me.MenuItem59, Me.MenuItem60, Me.RotateMinus180MenuItem, Me.RotateMinus360MenuItem, Me.RotateMinus720MenuItem})
        Me.ContextMenu04.Name = "ContextMenuStrip回転"
        Me.ContextMenu04.Size = New System.Drawing.Size(203, 378)
        '
        'RotateZeroMenuItem
        '
        Me.RotateZeroMenuItem.Name = "回転0ToolStripMenuItem"
        Me.RotateZeroMenuItem.Size = New System.Drawing.Size(202, 34)
        Me.RotateZeroMenuItem.Text = "回転なし"
        '
        'MenuItem54
        '
        Me.MenuItem54.Name = "回転45度ToolStripMenuItem"
        Me.MenuItem54.Size = New System.Drawing.Size(202, 34)
        Me.MenuItem54.Text = "回転+45度"
        '
        'MenuItem55
        '
        Me.MenuItem55.Name = "回転90度ToolStripMenuItem"
        Me.MenuItem55.Size = New System.Drawing.Size(202, 34)
        Me.MenuItem55.Text = "回転+90度"
        '
        'MenuItem56
        '
        Me.MenuItem56.Name = "回転180度ToolStripMenuItem"
        Me.MenuItem56.Size = New System.Drawing.Size(202, 34)
        Me.MenuItem56.Text = "回転+180度"
        '
        'MenuItem57
        '
        Me.MenuItem57.Name = "回転360度ToolStripMenuItem"
        Me.MenuItem57.Size = New System.Drawing.Size(202, 34)
        Me.MenuItem57.Text = "回転+360度"
        '
        'MenuItem58
        '
        Me.MenuItem58.Name = "回転720度ToolStripMenuItem"
        Me.MenuItem58.Size = New System.Drawing.Size(202, 34)
        Me.MenuItem58.Text = "回転+720度"
        Me.MenuItem58.Visible = False
        '
        'MenuItem59
        '
        Me.MenuItem59.Name = "回転負45度ToolStripMenuItem"
        Me.MenuItem59.Size = New System.Drawing.Size(202, 34)
        Me.MenuItem59.Text = "回転－45度"
        '
        'MenuItem60
        '
        Me.MenuItem60.Name = "回転負90度ToolStripMenuItem"
        Me.MenuItem60.Size = New System.Drawing.Size(202, 34)
        Me.MenuItem60.Text = "回転－90度"
        '
        'RotateMinus180MenuItem
        '
        Me.RotateMinus180MenuItem.Name = "回転負180度ToolStripMenuItem"
        Me.RotateMinus180MenuItem.Size = New System.Drawing.Size(202, 34)
        Me.RotateMinus180MenuItem.Text = "回転－180度"
        '
        'RotateMinus360MenuItem
        '
        Me.RotateMinus360MenuItem.Name = "回転負360度ToolStripMenuItem"
        Me.RotateMinus360MenuItem.Size = New System.Drawing.Size(202, 34)
        Me.RotateMinus360MenuItem.Text = "回転－360度"
        '
        'RotateMinus720MenuItem
        '
        Me.RotateMinus720MenuItem.Name = "回転負720度ToolStripMenuItem"
        Me.RotateMinus720MenuItem.Size = New System.Drawing.Size(202, 34)
        Me.RotateMinus720MenuItem.Text = "回転－720度"
        Me.RotateMinus720MenuItem.Visible = False
        '
        'PositionContextMenu
        '
        Me.PositionContextMenu.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.PositionContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ItemMoveMenuItem, Me.ItemInsertMenuItem, Me.ItemDeleteMenuItem, Me.ItemContinuousInputMenuItem, Me.ItemMoveTimeMenuItem, Me.ItemStopTimeMenuItem})
        Me.PositionContextMenu.Name = "ContextMenuStrip位置"
        Me.PositionContextMenu.Size = New System.Drawing.Size(207, 208)
        '
        'ItemMoveMenuItem
        '
        Me.ItemMoveMenuItem.Name = "I位置移動ToolStripMenuItem"
        Me.ItemMoveMenuItem.Size = New System.Drawing.Size(206, 34)
        Me.ItemMoveMenuItem.Text = "位置移動"
        '
        'ItemInsertMenuItem
        '
        Me.ItemInsertMenuItem.Name = "I位置挿入ToolStripMenuItem"
        Me.ItemInsertMenuItem.Size = New System.Drawing.Size(206, 34)
        Me.ItemInsertMenuItem.Text = "位置挿入"
        '
        'ItemDeleteMenuItem
        '
        Me.ItemDeleteMenuItem.Name = "I位置削除ToolStripMenuItem"
        Me.ItemDeleteMenuItem.Size = New System.Drawing.Size(206, 34)
        Me.ItemDeleteMenuItem.Text = "位置削除"
        '
        'ItemContinuousInputMenuItem
        '
        Me.ItemContinuousInputMenuItem.Name = "I位置連続入力ToolStripMenuItem"
        Me.ItemContinuousInputMenuItem.Size = New System.Drawing.Size(206, 34)
        Me.ItemContinuousInputMenuItem.Text = "位置連続入力"
        '
        'ItemMoveTimeMenuItem
        '
        Me.ItemMoveTimeMenuItem.Name = "I移動時間変更ToolStripMenuItem"
        Me.ItemMoveTimeMenuItem.Size = New System.Drawing.Size(206, 34)
        Me.ItemMoveTimeMenuItem.Text = "移動時間変更"
        '
        'ItemStopTimeMenuItem
        '
        Me.ItemStopTimeMenuItem.Name = "I停止時間変更ToolStripMenuItem"
        Me.ItemStopTimeMenuItem.Size = New System.Drawing.Size(206, 34)
        Me.ItemStopTimeMenuItem.Text = "停止時間変更"
        '
        'Button次
        '
        Me.NextButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.NextButton.ForeColor = System.Drawing.Color.Red
        Me.NextButton.Location = New System.Drawing.Point(648, 512)
        Me.NextButton.Name = "Button次"
        Me.NextButton.Size = New System.Drawing.Size(32, 32)
        Me.NextButton.TabIndex = 24
        Me.NextButton.Text = "次"
        Me.NextButton.UseVisualStyleBackColor = False
        Me.NextButton.Visible = False
        '
        'Button前
        '
        Me.PreviousButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.PreviousButton.ForeColor = System.Drawing.Color.Red
        Me.PreviousButton.Location = New System.Drawing.Point(616, 512)
        Me.PreviousButton.Name = "Button前"
        Me.PreviousButton.Size = New System.Drawing.Size(32, 32)
        Me.PreviousButton.TabIndex = 25
        Me.PreviousButton.Text = "前"
        Me.PreviousButton.UseVisualStyleBackColor = False
        Me.PreviousButton.Visible = False
        '
        'Form仮Screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(681, 649)
        Me.Controls.Add(Me.PreviousButton)
        Me.Controls.Add(Me.NextButton)
        Me.Controls.Add(Me.CanvasBox)
        Me.Controls.Add(Me.MainMenuStrip)
        Me.Controls.Add(Me.ActionButton18)
        Me.Controls.Add(Me.ActionButton19)
        Me.Controls.Add(Me.ActionButton20)
        Me.Controls.Add(Me.ActionButton21)
        Me.Controls.Add(Me.ActionButton14)
        Me.Controls.Add(Me.ActionButton15)
        Me.Controls.Add(Me.ActionButton16)
        Me.Controls.Add(Me.ActionButton17)
        Me.Controls.Add(Me.ActionButton11)
        Me.Controls.Add(Me.ActionButton12)
        Me.Controls.Add(Me.SpareButton)
        Me.Controls.Add(Me.ActionButton13)
        Me.Controls.Add(Me.ActionButton10)
        Me.Controls.Add(Me.ActionButton9)
        Me.Controls.Add(Me.ActionButton8)
        Me.Controls.Add(Me.ActionButton7)
        Me.Controls.Add(Me.ActionButton6)
        Me.Controls.Add(Me.ActionButton5)
        Me.Controls.Add(Me.ActionButton4)
        Me.Controls.Add(Me.ActionButton3)
        Me.Controls.Add(Me.ActionButton2)
        Me.Controls.Add(Me.ActionButton1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        MyBase.MainMenuStrip = Me.MainMenuStrip
        Me.MaximizeBox = False
        Me.Name = "Form仮Screen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Viewer軌跡作成"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.CanvasBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ItemContextMenu.ResumeLayout(False)
        Me.MainMenuStrip.ResumeLayout(False)
        Me.MainMenuStrip.PerformLayout()
        Me.ContextMenu01.ResumeLayout(False)
        Me.ContextMenu03.ResumeLayout(False)
        Me.ContextMenu04.ResumeLayout(False)
        Me.PositionContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
