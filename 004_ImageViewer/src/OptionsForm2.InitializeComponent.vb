Partial Public Class OptionsForm2
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Me.FirstCheckList = New System.Windows.Forms.CheckedListBox
        Me.FirstCaption = New System.Windows.Forms.Label
        Me.SecondCheckList = New System.Windows.Forms.CheckedListBox
        Me.SecondCaption = New System.Windows.Forms.Label
        Me.ThirdCaption = New System.Windows.Forms.Label
        Me.ThirdCheckList = New System.Windows.Forms.CheckedListBox
        Me.FourthCheckList = New System.Windows.Forms.CheckedListBox
        Me.FifthCheckList = New System.Windows.Forms.CheckedListBox
        Me.FourthCaption = New System.Windows.Forms.Label
        Me.FifthCaption = New System.Windows.Forms.Label
        Me.SixthCaption = New System.Windows.Forms.Label
        Me.SixthCheckList = New System.Windows.Forms.CheckedListBox
        Me.SeventhCaption = New System.Windows.Forms.Label
        Me.SeventhCheckList = New System.Windows.Forms.CheckedListBox
        Me.EighthCaption = New System.Windows.Forms.Label
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.OptionGroup = New System.Windows.Forms.GroupBox
        Me.SixteenthOptionCheck = New System.Windows.Forms.CheckBox
        Me.SeventhOptionRadio = New System.Windows.Forms.RadioButton
        Me.FifthOptionRadio = New System.Windows.Forms.RadioButton
        Me.FourthOptionRadio = New System.Windows.Forms.RadioButton
        Me.ThirdOptionRadio = New System.Windows.Forms.RadioButton
        Me.SixthOptionRadio = New System.Windows.Forms.RadioButton
        Me.SecondPanel = New System.Windows.Forms.Panel
        Me.SelectionCombo = New System.Windows.Forms.ComboBox
        Me.ThirteenthOptionCheck = New System.Windows.Forms.CheckBox
        Me.FourteenthOptionCheck = New System.Windows.Forms.CheckBox
        Me.TwelfthOptionCheck = New System.Windows.Forms.CheckBox
        Me.SeventeenthCaption = New System.Windows.Forms.Label
        Me.SecondHorizontalScrollBar = New System.Windows.Forms.HScrollBar
        Me.FifteenthCaption = New System.Windows.Forms.Label
        Me.SixteenthCaption = New System.Windows.Forms.Label
        Me.EleventhOptionCheck = New System.Windows.Forms.CheckBox
        Me.FourteenthCaption = New System.Windows.Forms.Label
        Me.ThirteenthCaption = New System.Windows.Forms.Label
        Me.HorizontalScrollBar = New System.Windows.Forms.HScrollBar
        Me.VerticalScrollBar = New System.Windows.Forms.VScrollBar
        Me.NinthOptionCheck = New System.Windows.Forms.CheckBox
        Me.TenthOptionCheck = New System.Windows.Forms.CheckBox
        Me.SecondOptionRadio = New System.Windows.Forms.RadioButton
        Me.EighthOptionCheck = New System.Windows.Forms.CheckBox
        Me.SeventhOptionCheck = New System.Windows.Forms.CheckBox
        Me.SixthOptionCheck = New System.Windows.Forms.CheckBox
        Me.FirstOptionRadio = New System.Windows.Forms.RadioButton
        Me.FifthOptionCheck = New System.Windows.Forms.CheckBox
        Me.FourthOptionCheck = New System.Windows.Forms.CheckBox
        Me.ThirdOptionCheck = New System.Windows.Forms.CheckBox
        Me.SecondOptionCheck = New System.Windows.Forms.CheckBox
        Me.EleventhCaption = New System.Windows.Forms.Label
        Me.FirstOptionCheck = New System.Windows.Forms.CheckBox
        Me.TenthCaption = New System.Windows.Forms.Label
        Me.ActionButton = New System.Windows.Forms.Button
        Me.NinthCaption = New System.Windows.Forms.Label
        Me.InputTextBox = New System.Windows.Forms.TextBox
        Me.Picture = New System.Windows.Forms.PictureBox
        Me.FifteenthOptionCheck = New System.Windows.Forms.CheckBox
        Me.TwelfthCaption = New System.Windows.Forms.Label
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.MainPanel.SuspendLayout()
        Me.OptionGroup.SuspendLayout()
        Me.SecondPanel.SuspendLayout()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FirstCheckList
        '
        Me.FirstCheckList.Font = New System.Drawing.Font("ＭＳ 明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FirstCheckList.FormattingEnabled = True
        Me.FirstCheckList.Items.AddRange(New Object() {"１", "２", "３", "４", "５", "６"})
        Me.FirstCheckList.Location = New System.Drawing.Point(16, 40)
        Me.FirstCheckList.Name = "CheckedListBoxタグ"
        Me.FirstCheckList.Size = New System.Drawing.Size(360, 158)
        Me.FirstCheckList.TabIndex = 0
        '
        'FirstCaption
        '
        Me.FirstCaption.AutoSize = True
        Me.FirstCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FirstCaption.Location = New System.Drawing.Point(16, 8)
        Me.FirstCaption.Name = "Labelタグ"
        Me.FirstCaption.Size = New System.Drawing.Size(38, 20)
        Me.FirstCaption.TabIndex = 1
        Me.FirstCaption.Text = "タグ"
        '
        'SecondCheckList
        '
        Me.SecondCheckList.Font = New System.Drawing.Font("ＭＳ 明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SecondCheckList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SecondCheckList.FormattingEnabled = True
        Me.SecondCheckList.Items.AddRange(New Object() {"なし", "★★★★★(999)", "★★★★", "★★★", "★★", "★"})
        Me.SecondCheckList.Location = New System.Drawing.Point(16, 240)
        Me.SecondCheckList.Name = "CheckedListBox星"
        Me.SecondCheckList.Size = New System.Drawing.Size(200, 158)
        Me.SecondCheckList.TabIndex = 2
        '
        'SecondCaption
        '
        Me.SecondCaption.AutoSize = True
        Me.SecondCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SecondCaption.Location = New System.Drawing.Point(16, 208)
        Me.SecondCaption.Name = "Label評価"
        Me.SecondCaption.Size = New System.Drawing.Size(49, 20)
        Me.SecondCaption.TabIndex = 3
        Me.SecondCaption.Text = "評価"
        '
        'ThirdCaption
        '
        Me.ThirdCaption.AutoSize = True
        Me.ThirdCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirdCaption.Location = New System.Drawing.Point(232, 208)
        Me.ThirdCaption.Name = "Label拡張子"
        Me.ThirdCaption.Size = New System.Drawing.Size(69, 20)
        Me.ThirdCaption.TabIndex = 4
        Me.ThirdCaption.Text = "拡張子"
        '
        'ThirdCheckList
        '
        Me.ThirdCheckList.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirdCheckList.FormattingEnabled = True
        Me.ThirdCheckList.Items.AddRange(New Object() {"jpg", "png", "bmp", "tiff(999)", "gif", "webp", "その他(777)", "リンク切れ"})
        Me.ThirdCheckList.Location = New System.Drawing.Point(232, 240)
        Me.ThirdCheckList.Name = "CheckedListBox拡張子"
        Me.ThirdCheckList.Size = New System.Drawing.Size(144, 158)
        Me.ThirdCheckList.TabIndex = 5
        '
        'FourthCheckList
        '
        Me.FourthCheckList.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourthCheckList.FormattingEnabled = True
        Me.FourthCheckList.Items.AddRange(New Object() {"      ～ 100", " 100～ 400", " 400～ 800", " 800～1280 (1000)", "1280～1920 (1000)", "1920～3840", "3840～6000", "6000～"})
        Me.FourthCheckList.Location = New System.Drawing.Point(393, 40)
        Me.FourthCheckList.Name = "CheckedListBox横"
        Me.FourthCheckList.Size = New System.Drawing.Size(208, 158)
        Me.FourthCheckList.TabIndex = 6
        '
        'FifthCheckList
        '
        Me.FifthCheckList.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FifthCheckList.FormattingEnabled = True
        Me.FifthCheckList.Items.AddRange(New Object() {"～99", "100～400", "400～800", "800～1600", "1600～2736", "2736～", "～？？？"})
        Me.FifthCheckList.Location = New System.Drawing.Point(392, 240)
        Me.FifthCheckList.Name = "CheckedListBox縦"
        Me.FifthCheckList.Size = New System.Drawing.Size(208, 158)
        Me.FifthCheckList.TabIndex = 7
        '
        'FourthCaption
        '
        Me.FourthCaption.AutoSize = True
        Me.FourthCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourthCaption.Location = New System.Drawing.Point(400, 8)
        Me.FourthCaption.Name = "LabelX"
        Me.FourthCaption.Size = New System.Drawing.Size(75, 20)
        Me.FourthCaption.TabIndex = 8
        Me.FourthCaption.Text = "横サイズ"
        '
        'FifthCaption
        '
        Me.FifthCaption.AutoSize = True
        Me.FifthCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FifthCaption.Location = New System.Drawing.Point(400, 208)
        Me.FifthCaption.Name = "LabelY"
        Me.FifthCaption.Size = New System.Drawing.Size(75, 20)
        Me.FifthCaption.TabIndex = 9
        Me.FifthCaption.Text = "縦サイズ"
        '
        'SixthCaption
        '
        Me.SixthCaption.AutoSize = True
        Me.SixthCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SixthCaption.Location = New System.Drawing.Point(615, 8)
        Me.SixthCaption.Name = "Label更新日時"
        Me.SixthCaption.Size = New System.Drawing.Size(89, 20)
        Me.SixthCaption.TabIndex = 11
        Me.SixthCaption.Text = "更新日時"
        '
        'SixthCheckList
        '
        Me.SixthCheckList.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SixthCheckList.FormattingEnabled = True
        Me.SixthCheckList.Items.AddRange(New Object() {"2010/01～2010/12 (1000)", "2011", "2012", "2013", "2014", "2015", "2016/01~06", "2016/06~12"})
        Me.SixthCheckList.Location = New System.Drawing.Point(615, 40)
        Me.SixthCheckList.Name = "CheckedListBox更新日時"
        Me.SixthCheckList.Size = New System.Drawing.Size(272, 158)
        Me.SixthCheckList.TabIndex = 10
        '
        'SeventhCaption
        '
        Me.SeventhCaption.AutoSize = True
        Me.SeventhCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SeventhCaption.Location = New System.Drawing.Point(616, 208)
        Me.SeventhCaption.Name = "Label作成日時"
        Me.SeventhCaption.Size = New System.Drawing.Size(89, 20)
        Me.SeventhCaption.TabIndex = 13
        Me.SeventhCaption.Text = "作成日時"
        '
        'SeventhCheckList
        '
        Me.SeventhCheckList.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SeventhCheckList.FormattingEnabled = True
        Me.SeventhCheckList.Items.AddRange(New Object() {"2010/10～2010/12 (2000)", "2011", "2012", "2013", "2014", "2015", "2016/01~06", "2016/06~12"})
        Me.SeventhCheckList.Location = New System.Drawing.Point(615, 240)
        Me.SeventhCheckList.Name = "CheckedListBox作成日時"
        Me.SeventhCheckList.Size = New System.Drawing.Size(272, 158)
        Me.SeventhCheckList.TabIndex = 12
        '
        'EighthCaption
        '
        Me.EighthCaption.BackColor = System.Drawing.Color.Red
        Me.EighthCaption.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EighthCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.EighthCaption.Location = New System.Drawing.Point(369, 8)
        Me.EighthCaption.Name = "Label伸ばす"
        Me.EighthCaption.Size = New System.Drawing.Size(24, 24)
        Me.EighthCaption.TabIndex = 14
        Me.EighthCaption.Text = "→"
        Me.EighthCaption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MainPanel
        '
        Me.MainPanel.AutoScroll = True
        Me.MainPanel.AutoScrollMinSize = New System.Drawing.Size(0, 584)
        Me.MainPanel.Controls.Add(Me.OptionGroup)
        Me.MainPanel.Controls.Add(Me.SecondPanel)
        Me.MainPanel.Controls.Add(Me.TwelfthOptionCheck)
        Me.MainPanel.Controls.Add(Me.SeventeenthCaption)
        Me.MainPanel.Controls.Add(Me.SecondHorizontalScrollBar)
        Me.MainPanel.Controls.Add(Me.FifteenthCaption)
        Me.MainPanel.Controls.Add(Me.SixteenthCaption)
        Me.MainPanel.Controls.Add(Me.EleventhOptionCheck)
        Me.MainPanel.Controls.Add(Me.FourteenthCaption)
        Me.MainPanel.Controls.Add(Me.ThirteenthCaption)
        Me.MainPanel.Controls.Add(Me.HorizontalScrollBar)
        Me.MainPanel.Controls.Add(Me.VerticalScrollBar)
        Me.MainPanel.Controls.Add(Me.NinthOptionCheck)
        Me.MainPanel.Controls.Add(Me.TenthOptionCheck)
        Me.MainPanel.Controls.Add(Me.SecondOptionRadio)
        Me.MainPanel.Controls.Add(Me.FirstCaption)
        Me.MainPanel.Controls.Add(Me.EighthCaption)
        Me.MainPanel.Controls.Add(Me.EighthOptionCheck)
        Me.MainPanel.Controls.Add(Me.SeventhCaption)
        Me.MainPanel.Controls.Add(Me.SeventhOptionCheck)
        Me.MainPanel.Controls.Add(Me.FirstCheckList)
        Me.MainPanel.Controls.Add(Me.SixthOptionCheck)
        Me.MainPanel.Controls.Add(Me.SeventhCheckList)
        Me.MainPanel.Controls.Add(Me.SecondCheckList)
        Me.MainPanel.Controls.Add(Me.FirstOptionRadio)
        Me.MainPanel.Controls.Add(Me.SixthCaption)
        Me.MainPanel.Controls.Add(Me.FifthOptionCheck)
        Me.MainPanel.Controls.Add(Me.FourthOptionCheck)
        Me.MainPanel.Controls.Add(Me.SecondCaption)
        Me.MainPanel.Controls.Add(Me.ThirdOptionCheck)
        Me.MainPanel.Controls.Add(Me.SixthCheckList)
        Me.MainPanel.Controls.Add(Me.SecondOptionCheck)
        Me.MainPanel.Controls.Add(Me.ThirdCaption)
        Me.MainPanel.Controls.Add(Me.EleventhCaption)
        Me.MainPanel.Controls.Add(Me.FifthCaption)
        Me.MainPanel.Controls.Add(Me.FirstOptionCheck)
        Me.MainPanel.Controls.Add(Me.ThirdCheckList)
        Me.MainPanel.Controls.Add(Me.TenthCaption)
        Me.MainPanel.Controls.Add(Me.FourthCaption)
        Me.MainPanel.Controls.Add(Me.ActionButton)
        Me.MainPanel.Controls.Add(Me.FourthCheckList)
        Me.MainPanel.Controls.Add(Me.NinthCaption)
        Me.MainPanel.Controls.Add(Me.FifthCheckList)
        Me.MainPanel.Controls.Add(Me.InputTextBox)
        Me.MainPanel.Controls.Add(Me.Picture)
        Me.MainPanel.Controls.Add(Me.FifteenthOptionCheck)
        Me.MainPanel.Controls.Add(Me.TwelfthCaption)
        Me.MainPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPanel.Name = "Panel1"
        Me.MainPanel.Size = New System.Drawing.Size(912, 592)
        Me.MainPanel.TabIndex = 15
        '
        'OptionGroup
        '
        Me.OptionGroup.Controls.Add(Me.SixteenthOptionCheck)
        Me.OptionGroup.Controls.Add(Me.SeventhOptionRadio)
        Me.OptionGroup.Controls.Add(Me.FifthOptionRadio)
        Me.OptionGroup.Controls.Add(Me.FourthOptionRadio)
        Me.OptionGroup.Controls.Add(Me.ThirdOptionRadio)
        Me.OptionGroup.Controls.Add(Me.SixthOptionRadio)
        Me.OptionGroup.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionGroup.Location = New System.Drawing.Point(642, 410)
        Me.OptionGroup.Name = "GroupBox1"
        Me.OptionGroup.Size = New System.Drawing.Size(256, 120)
        Me.OptionGroup.TabIndex = 32
        Me.OptionGroup.TabStop = False
        Me.OptionGroup.Text = "表示順番"
        '
        'SixteenthOptionCheck
        '
        Me.SixteenthOptionCheck.AutoSize = True
        Me.SixteenthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SixteenthOptionCheck.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SixteenthOptionCheck.Location = New System.Drawing.Point(112, 88)
        Me.SixteenthOptionCheck.Name = "CheckBox間引きで使用"
        Me.SixteenthOptionCheck.Size = New System.Drawing.Size(134, 23)
        Me.SixteenthOptionCheck.TabIndex = 36
        Me.SixteenthOptionCheck.Text = "間引きで使用"
        Me.SixteenthOptionCheck.UseVisualStyleBackColor = True
        '
        'SeventhOptionRadio
        '
        Me.SeventhOptionRadio.AutoSize = True
        Me.SeventhOptionRadio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.SeventhOptionRadio.Location = New System.Drawing.Point(8, 88)
        Me.SeventhOptionRadio.Name = "RadioButtonランダム"
        Me.SeventhOptionRadio.Size = New System.Drawing.Size(86, 24)
        Me.SeventhOptionRadio.TabIndex = 35
        Me.SeventhOptionRadio.Text = "ランダム"
        Me.SeventhOptionRadio.UseVisualStyleBackColor = True
        '
        'FifthOptionRadio
        '
        Me.FifthOptionRadio.AutoSize = True
        Me.FifthOptionRadio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.FifthOptionRadio.Location = New System.Drawing.Point(112, 56)
        Me.FifthOptionRadio.Name = "RadioButton作成日時順"
        Me.FifthOptionRadio.Size = New System.Drawing.Size(127, 24)
        Me.FifthOptionRadio.TabIndex = 32
        Me.FifthOptionRadio.Text = "作成日時順"
        Me.FifthOptionRadio.UseVisualStyleBackColor = True
        '
        'FourthOptionRadio
        '
        Me.FourthOptionRadio.AutoSize = True
        Me.FourthOptionRadio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.FourthOptionRadio.Location = New System.Drawing.Point(112, 24)
        Me.FourthOptionRadio.Name = "RadioButton更新日時順"
        Me.FourthOptionRadio.Size = New System.Drawing.Size(127, 24)
        Me.FourthOptionRadio.TabIndex = 30
        Me.FourthOptionRadio.Text = "更新日時順"
        Me.FourthOptionRadio.UseVisualStyleBackColor = True
        '
        'ThirdOptionRadio
        '
        Me.ThirdOptionRadio.AutoSize = True
        Me.ThirdOptionRadio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.ThirdOptionRadio.Location = New System.Drawing.Point(8, 24)
        Me.ThirdOptionRadio.Name = "RadioButton名前順"
        Me.ThirdOptionRadio.Size = New System.Drawing.Size(87, 24)
        Me.ThirdOptionRadio.TabIndex = 33
        Me.ThirdOptionRadio.Text = "名前順"
        Me.ThirdOptionRadio.UseVisualStyleBackColor = True
        '
        'SixthOptionRadio
        '
        Me.SixthOptionRadio.AutoSize = True
        Me.SixthOptionRadio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.SixthOptionRadio.Location = New System.Drawing.Point(8, 56)
        Me.SixthOptionRadio.Name = "RadioButton大きさ順"
        Me.SixthOptionRadio.Size = New System.Drawing.Size(96, 24)
        Me.SixthOptionRadio.TabIndex = 31
        Me.SixthOptionRadio.Text = "大きさ順"
        Me.SixthOptionRadio.UseVisualStyleBackColor = True
        '
        'SecondPanel
        '
        Me.SecondPanel.Controls.Add(Me.SelectionCombo)
        Me.SecondPanel.Controls.Add(Me.ThirteenthOptionCheck)
        Me.SecondPanel.Controls.Add(Me.FourteenthOptionCheck)
        Me.SecondPanel.Location = New System.Drawing.Point(642, 530)
        Me.SecondPanel.Name = "Panel2"
        Me.SecondPanel.Size = New System.Drawing.Size(248, 64)
        Me.SecondPanel.TabIndex = 45
        '
        'SelectionCombo
        '
        Me.SelectionCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectionCombo.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SelectionCombo.FormattingEnabled = True
        Me.SelectionCombo.Items.AddRange(New Object() {"メイン ディスプレイに画像表示", "サブ　ディスプレイに画像表示"})
        Me.SelectionCombo.Location = New System.Drawing.Point(0, 24)
        Me.SelectionCombo.Name = "Comboxマルチディスプレイ"
        Me.SelectionCombo.Size = New System.Drawing.Size(240, 25)
        Me.SelectionCombo.TabIndex = 99
        '
        'ThirteenthOptionCheck
        '
        Me.ThirteenthOptionCheck.AutoSize = True
        Me.ThirteenthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirteenthOptionCheck.Location = New System.Drawing.Point(112, 0)
        Me.ThirteenthOptionCheck.Name = "CheckBoxセピア"
        Me.ThirteenthOptionCheck.Size = New System.Drawing.Size(74, 24)
        Me.ThirteenthOptionCheck.TabIndex = 41
        Me.ThirteenthOptionCheck.Text = "セピア"
        Me.ThirteenthOptionCheck.UseVisualStyleBackColor = True
        '
        'FourteenthOptionCheck
        '
        Me.FourteenthOptionCheck.AutoSize = True
        Me.FourteenthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourteenthOptionCheck.Location = New System.Drawing.Point(8, 0)
        Me.FourteenthOptionCheck.Name = "CheckBox白黒"
        Me.FourteenthOptionCheck.Size = New System.Drawing.Size(68, 24)
        Me.FourteenthOptionCheck.TabIndex = 40
        Me.FourteenthOptionCheck.Text = "白黒"
        Me.FourteenthOptionCheck.UseVisualStyleBackColor = True
        '
        'TwelfthOptionCheck
        '
        Me.TwelfthOptionCheck.AutoSize = True
        Me.TwelfthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwelfthOptionCheck.ForeColor = System.Drawing.Color.Blue
        Me.TwelfthOptionCheck.Location = New System.Drawing.Point(24, 520)
        Me.TwelfthOptionCheck.Name = "CheckBox選択一覧表示"
        Me.TwelfthOptionCheck.Size = New System.Drawing.Size(154, 24)
        Me.TwelfthOptionCheck.TabIndex = 44
        Me.TwelfthOptionCheck.Text = "選択一覧表示"
        Me.TwelfthOptionCheck.UseVisualStyleBackColor = True
        '
        'SeventeenthCaption
        '
        Me.SeventeenthCaption.Location = New System.Drawing.Point(416, 561)
        Me.SeventeenthCaption.Name = "Label5"
        Me.SeventeenthCaption.Size = New System.Drawing.Size(216, 32)
        Me.SeventeenthCaption.TabIndex = 43
        Me.SeventeenthCaption.Text = "フォルダ名　　＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊壁紙確認用Folda"
        Me.SeventeenthCaption.Visible = False
        '
        'SecondHorizontalScrollBar
        '
        Me.SecondHorizontalScrollBar.LargeChange = 15
        Me.SecondHorizontalScrollBar.Location = New System.Drawing.Point(232, 520)
        Me.SecondHorizontalScrollBar.Maximum = 269
        Me.SecondHorizontalScrollBar.Minimum = 15
        Me.SecondHorizontalScrollBar.Name = "HScrollBar透明度"
        Me.SecondHorizontalScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.SecondHorizontalScrollBar.TabIndex = 40
        Me.SecondHorizontalScrollBar.Value = 15
        '
        'FifteenthCaption
        '
        Me.FifteenthCaption.AutoSize = True
        Me.FifteenthCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FifteenthCaption.Location = New System.Drawing.Point(192, 520)
        Me.FifteenthCaption.Name = "Label3"
        Me.FifteenthCaption.Size = New System.Drawing.Size(39, 20)
        Me.FifteenthCaption.TabIndex = 42
        Me.FifteenthCaption.Text = "薄く"
        '
        'SixteenthCaption
        '
        Me.SixteenthCaption.AutoSize = True
        Me.SixteenthCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SixteenthCaption.Location = New System.Drawing.Point(328, 520)
        Me.SixteenthCaption.Name = "Label4"
        Me.SixteenthCaption.Size = New System.Drawing.Size(39, 20)
        Me.SixteenthCaption.TabIndex = 41
        Me.SixteenthCaption.Text = "濃く"
        '
        'EleventhOptionCheck
        '
        Me.EleventhOptionCheck.AutoSize = True
        Me.EleventhOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EleventhOptionCheck.Location = New System.Drawing.Point(384, 520)
        Me.EleventhOptionCheck.Name = "CheckBox透過"
        Me.EleventhOptionCheck.Size = New System.Drawing.Size(68, 24)
        Me.EleventhOptionCheck.TabIndex = 39
        Me.EleventhOptionCheck.Text = "透過"
        Me.EleventhOptionCheck.UseVisualStyleBackColor = True
        '
        'FourteenthCaption
        '
        Me.FourteenthCaption.BackColor = System.Drawing.Color.Red
        Me.FourteenthCaption.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourteenthCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FourteenthCaption.Location = New System.Drawing.Point(896, 560)
        Me.FourteenthCaption.Name = "LabelLimit位置2"
        Me.FourteenthCaption.Size = New System.Drawing.Size(24, 24)
        Me.FourteenthCaption.TabIndex = 38
        Me.FourteenthCaption.Text = "←"
        Me.FourteenthCaption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ThirteenthCaption
        '
        Me.ThirteenthCaption.BackColor = System.Drawing.Color.Red
        Me.ThirteenthCaption.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirteenthCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ThirteenthCaption.Location = New System.Drawing.Point(880, 8)
        Me.ThirteenthCaption.Name = "LabelLimit位置1"
        Me.ThirteenthCaption.Size = New System.Drawing.Size(24, 24)
        Me.ThirteenthCaption.TabIndex = 37
        Me.ThirteenthCaption.Text = "←"
        Me.ThirteenthCaption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HorizontalScrollBar
        '
        Me.HorizontalScrollBar.LargeChange = 1
        Me.HorizontalScrollBar.Location = New System.Drawing.Point(232, 488)
        Me.HorizontalScrollBar.Maximum = 10
        Me.HorizontalScrollBar.Minimum = 1
        Me.HorizontalScrollBar.Name = "HScrollBarSpeed"
        Me.HorizontalScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.HorizontalScrollBar.TabIndex = 18
        Me.HorizontalScrollBar.Value = 1
        '
        'VerticalScrollBar
        '
        Me.VerticalScrollBar.Location = New System.Drawing.Point(865, 176)
        Me.VerticalScrollBar.Name = "VScrollBar計測用"
        Me.VerticalScrollBar.Size = New System.Drawing.Size(16, 56)
        Me.VerticalScrollBar.TabIndex = 36
        '
        'NinthOptionCheck
        '
        Me.NinthOptionCheck.AutoSize = True
        Me.NinthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NinthOptionCheck.Location = New System.Drawing.Point(288, 456)
        Me.NinthOptionCheck.Name = "CheckBox反転"
        Me.NinthOptionCheck.Size = New System.Drawing.Size(68, 24)
        Me.NinthOptionCheck.TabIndex = 32
        Me.NinthOptionCheck.Text = "反転"
        Me.NinthOptionCheck.UseVisualStyleBackColor = True
        '
        'TenthOptionCheck
        '
        Me.TenthOptionCheck.AutoSize = True
        Me.TenthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TenthOptionCheck.Location = New System.Drawing.Point(616, 184)
        Me.TenthOptionCheck.Name = "CheckBox計測用"
        Me.TenthOptionCheck.Size = New System.Drawing.Size(246, 24)
        Me.TenthOptionCheck.TabIndex = 35
        Me.TenthOptionCheck.Text = "2016/01～2016/06 (4096)"
        Me.TenthOptionCheck.UseVisualStyleBackColor = True
        '
        'SecondOptionRadio
        '
        Me.SecondOptionRadio.AutoSize = True
        Me.SecondOptionRadio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.SecondOptionRadio.Location = New System.Drawing.Point(496, 520)
        Me.SecondOptionRadio.Name = "RadioButton番号を右下へ"
        Me.SecondOptionRadio.Size = New System.Drawing.Size(138, 24)
        Me.SecondOptionRadio.TabIndex = 30
        Me.SecondOptionRadio.TabStop = True
        Me.SecondOptionRadio.Text = "番号を右下へ"
        Me.SecondOptionRadio.UseVisualStyleBackColor = True
        '
        'EighthOptionCheck
        '
        Me.EighthOptionCheck.AutoSize = True
        Me.EighthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EighthOptionCheck.Location = New System.Drawing.Point(384, 488)
        Me.EighthOptionCheck.Name = "CheckBox以下"
        Me.EighthOptionCheck.Size = New System.Drawing.Size(88, 24)
        Me.EighthOptionCheck.TabIndex = 25
        Me.EighthOptionCheck.Text = "以下含"
        Me.EighthOptionCheck.UseVisualStyleBackColor = True
        '
        'SeventhOptionCheck
        '
        Me.SeventhOptionCheck.AutoSize = True
        Me.SeventhOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SeventhOptionCheck.Location = New System.Drawing.Point(384, 456)
        Me.SeventhOptionCheck.Name = "CheckBox以上"
        Me.SeventhOptionCheck.Size = New System.Drawing.Size(88, 24)
        Me.SeventhOptionCheck.TabIndex = 25
        Me.SeventhOptionCheck.Text = "以上含"
        Me.SeventhOptionCheck.UseVisualStyleBackColor = True
        '
        'SixthOptionCheck
        '
        Me.SixthOptionCheck.AutoSize = True
        Me.SixthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SixthOptionCheck.Location = New System.Drawing.Point(192, 456)
        Me.SixthOptionCheck.Name = "CheckBox逆順番"
        Me.SixthOptionCheck.Size = New System.Drawing.Size(88, 24)
        Me.SixthOptionCheck.TabIndex = 31
        Me.SixthOptionCheck.Text = "逆順番"
        Me.SixthOptionCheck.UseVisualStyleBackColor = True
        '
        'FirstOptionRadio
        '
        Me.FirstOptionRadio.AutoSize = True
        Me.FirstOptionRadio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.FirstOptionRadio.Location = New System.Drawing.Point(496, 488)
        Me.FirstOptionRadio.Name = "RadioButton番号を中央に"
        Me.FirstOptionRadio.Size = New System.Drawing.Size(138, 24)
        Me.FirstOptionRadio.TabIndex = 29
        Me.FirstOptionRadio.TabStop = True
        Me.FirstOptionRadio.Text = "番号を中央に"
        Me.FirstOptionRadio.UseVisualStyleBackColor = True
        '
        'FifthOptionCheck
        '
        Me.FifthOptionCheck.AutoSize = True
        Me.FifthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FifthOptionCheck.Location = New System.Drawing.Point(496, 456)
        Me.FifthOptionCheck.Name = "CheckBox番号表示"
        Me.FifthOptionCheck.Size = New System.Drawing.Size(108, 24)
        Me.FifthOptionCheck.TabIndex = 28
        Me.FifthOptionCheck.Text = "番号表示"
        Me.FifthOptionCheck.UseVisualStyleBackColor = True
        '
        'FourthOptionCheck
        '
        Me.FourthOptionCheck.AutoSize = True
        Me.FourthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourthOptionCheck.Location = New System.Drawing.Point(496, 424)
        Me.FourthOptionCheck.Name = "CheckBox画面全体"
        Me.FourthOptionCheck.Size = New System.Drawing.Size(108, 24)
        Me.FourthOptionCheck.TabIndex = 26
        Me.FourthOptionCheck.Text = "画面全体"
        Me.FourthOptionCheck.UseVisualStyleBackColor = True
        '
        'ThirdOptionCheck
        '
        Me.ThirdOptionCheck.AutoSize = True
        Me.ThirdOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirdOptionCheck.Location = New System.Drawing.Point(384, 424)
        Me.ThirdOptionCheck.Name = "CheckBox一巡のみ"
        Me.ThirdOptionCheck.Size = New System.Drawing.Size(102, 24)
        Me.ThirdOptionCheck.TabIndex = 24
        Me.ThirdOptionCheck.Text = "一巡のみ"
        Me.ThirdOptionCheck.UseVisualStyleBackColor = True
        '
        'SecondOptionCheck
        '
        Me.SecondOptionCheck.AutoSize = True
        Me.SecondOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SecondOptionCheck.Location = New System.Drawing.Point(288, 424)
        Me.SecondOptionCheck.Name = "CheckBox全解除"
        Me.SecondOptionCheck.Size = New System.Drawing.Size(88, 24)
        Me.SecondOptionCheck.TabIndex = 23
        Me.SecondOptionCheck.Text = "全解除"
        Me.SecondOptionCheck.UseVisualStyleBackColor = True
        '
        'EleventhCaption
        '
        Me.EleventhCaption.AutoSize = True
        Me.EleventhCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EleventhCaption.Location = New System.Drawing.Point(192, 488)
        Me.EleventhCaption.Name = "Label2"
        Me.EleventhCaption.Size = New System.Drawing.Size(45, 20)
        Me.EleventhCaption.TabIndex = 20
        Me.EleventhCaption.Text = "遅い"
        '
        'FirstOptionCheck
        '
        Me.FirstOptionCheck.AutoSize = True
        Me.FirstOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FirstOptionCheck.Location = New System.Drawing.Point(192, 424)
        Me.FirstOptionCheck.Name = "CheckBox全選択"
        Me.FirstOptionCheck.Size = New System.Drawing.Size(88, 24)
        Me.FirstOptionCheck.TabIndex = 22
        Me.FirstOptionCheck.Text = "全選択"
        Me.FirstOptionCheck.UseVisualStyleBackColor = True
        '
        'TenthCaption
        '
        Me.TenthCaption.AutoSize = True
        Me.TenthCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TenthCaption.Location = New System.Drawing.Point(328, 488)
        Me.TenthCaption.Name = "Label1"
        Me.TenthCaption.Size = New System.Drawing.Size(45, 20)
        Me.TenthCaption.TabIndex = 19
        Me.TenthCaption.Text = "速い"
        '
        'ActionButton
        '
        Me.ActionButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton.Location = New System.Drawing.Point(16, 456)
        Me.ActionButton.Name = "Button開始"
        Me.ActionButton.Size = New System.Drawing.Size(136, 48)
        Me.ActionButton.TabIndex = 17
        Me.ActionButton.Text = "この設定で開始"
        Me.ActionButton.UseVisualStyleBackColor = True
        '
        'NinthCaption
        '
        Me.NinthCaption.AutoSize = True
        Me.NinthCaption.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NinthCaption.Location = New System.Drawing.Point(8, 424)
        Me.NinthCaption.Name = "Label選択数"
        Me.NinthCaption.Size = New System.Drawing.Size(165, 20)
        Me.NinthCaption.TabIndex = 16
        Me.NinthCaption.Text = "選択数 1000/1000"
        '
        'InputTextBox
        '
        Me.InputTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InputTextBox.Location = New System.Drawing.Point(184, 416)
        Me.InputTextBox.Multiline = True
        Me.InputTextBox.Name = "TextBox1"
        Me.InputTextBox.ReadOnly = True
        Me.InputTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.InputTextBox.Size = New System.Drawing.Size(448, 136)
        Me.InputTextBox.TabIndex = 21
        Me.InputTextBox.WordWrap = False
        '
        'Picture
        '
        Me.Picture.BackColor = System.Drawing.Color.White
        Me.Picture.Location = New System.Drawing.Point(16, 410)
        Me.Picture.Name = "PictureBoxSmall"
        Me.Picture.Size = New System.Drawing.Size(168, 168)
        Me.Picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Picture.TabIndex = 46
        Me.Picture.TabStop = False
        '
        'FifteenthOptionCheck
        '
        Me.FifteenthOptionCheck.AutoSize = True
        Me.FifteenthOptionCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FifteenthOptionCheck.Location = New System.Drawing.Point(160, 8)
        Me.FifteenthOptionCheck.Name = "CheckBox壁紙のみ"
        Me.FifteenthOptionCheck.Size = New System.Drawing.Size(196, 24)
        Me.FifteenthOptionCheck.TabIndex = 47
        Me.FifteenthOptionCheck.Text = "壁紙サイズのみ (788)"
        Me.FifteenthOptionCheck.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FifteenthOptionCheck.UseVisualStyleBackColor = True
        '
        'TwelfthCaption
        '
        Me.TwelfthCaption.Location = New System.Drawing.Point(8, 560)
        Me.TwelfthCaption.Name = "Labelフォルダ名"
        Me.TwelfthCaption.Size = New System.Drawing.Size(632, 32)
        Me.TwelfthCaption.TabIndex = 33
        Me.TwelfthCaption.Text = "フォルダ名　　＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊壁紙" & _
            "確認用Folda"
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Enabled = True
        Me.RefreshTimer.Interval = 500
        '
        'OptionsForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(912, 593)
        Me.Controls.Add(Me.MainPanel)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(940, 640)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 500)
        Me.Name = "Formスライドタグ"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "スライドショー設定"
        Me.TopMost = True
        Me.MainPanel.ResumeLayout(False)
        Me.MainPanel.PerformLayout()
        Me.OptionGroup.ResumeLayout(False)
        Me.OptionGroup.PerformLayout()
        Me.SecondPanel.ResumeLayout(False)
        Me.SecondPanel.PerformLayout()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
