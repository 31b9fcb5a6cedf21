Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ImagePreview = New System.Windows.Forms.PictureBox()
        Me.ActionButton = New System.Windows.Forms.Button()
        Me.SelectionComboBox = New System.Windows.Forms.ComboBox()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.ValueSpinner = New System.Windows.Forms.NumericUpDown()
        Me.SecondValueSpinner = New System.Windows.Forms.NumericUpDown()
        Me.SecondInfoLabel = New System.Windows.Forms.Label()
        Me.ThirdValueSpinner = New System.Windows.Forms.NumericUpDown()
        Me.ThirdInfoLabel = New System.Windows.Forms.Label()
        Me.FirstOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.SecondSelectionComboBox = New System.Windows.Forms.ComboBox()
        Me.SecondOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.FourthValueSpinner = New System.Windows.Forms.NumericUpDown()
        Me.FourthInfoLabel = New System.Windows.Forms.Label()
        Me.ThirdOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.FourthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.FifthValueSpinner = New System.Windows.Forms.NumericUpDown()
        Me.FifthInfoLabel = New System.Windows.Forms.Label()
        Me.SixthValueSpinner = New System.Windows.Forms.NumericUpDown()
        Me.SixthInfoLabel = New System.Windows.Forms.Label()
        Me.SeventhInfoLabel = New System.Windows.Forms.Label()
        Me.EighthInfoLabel = New System.Windows.Forms.Label()
        Me.FifthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.SixthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.SeventhOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.EighthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.NinthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.TenthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.EleventhOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.TwelfthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.SearchTextBox = New System.Windows.Forms.TextBox()
        Me.ThirteenthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.NinthInfoLabel = New System.Windows.Forms.Label()
        Me.ThirdSelectionComboBox = New System.Windows.Forms.ComboBox()
        Me.ExitTimer = New System.Windows.Forms.Timer(Me._components)
        Me.PathTextBox = New System.Windows.Forms.TextBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.PreviewButton = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.FirstScrollBar = New System.Windows.Forms.HScrollBar()
        Me.FourteenthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.SecondScrollBar = New System.Windows.Forms.HScrollBar()
        Me.ThirdScrollBar = New System.Windows.Forms.HScrollBar()
        Me.FourthScrollBar = New System.Windows.Forms.HScrollBar()
        Me.FifthScrollBar = New System.Windows.Forms.HScrollBar()
        Me.SixthScrollBar = New System.Windows.Forms.HScrollBar()
        Me.SeventhScrollBar = New System.Windows.Forms.HScrollBar()
        Me.TenthInfoLabel = New System.Windows.Forms.Label()
        Me.PollTimer = New System.Windows.Forms.Timer(Me._components)
        Me.FourthSelectionComboBox = New System.Windows.Forms.ComboBox()
        Me.FifthSelectionComboBox = New System.Windows.Forms.ComboBox()
        Me.FifteenthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.SixteenthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.SeventeenthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.EighteenthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.FontChooserDialog = New System.Windows.Forms.FontDialog()
        Me.OptionsPanel = New System.Windows.Forms.Panel()
        Me.NineteenthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.TwentiethOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.TwentyFirstOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.TwentySecondOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.TwentyThirdOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.TwentyFourthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.ElapsedTimer = New System.Windows.Forms.Timer(Me._components)
        Me.TwentyFifthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.TwentySixthOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.CheckBox01 = New System.Windows.Forms.CheckBox()
        Me.ComboBox02 = New System.Windows.Forms.ComboBox()
        Me.Button03 = New System.Windows.Forms.Button()
        Me.CheckBox04 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown05 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox06 = New System.Windows.Forms.CheckBox()
        Me.PictureBox07 = New System.Windows.Forms.PictureBox()
        Me.CheckBox08 = New System.Windows.Forms.CheckBox()
        Me.CheckBox09 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown10 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown11 = New System.Windows.Forms.NumericUpDown()
        Me.HScrollBar12 = New System.Windows.Forms.HScrollBar()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CheckBox17 = New System.Windows.Forms.CheckBox()
        Me.ComboBox18 = New System.Windows.Forms.ComboBox()
        Me.ComboBox19 = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown20 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox21 = New System.Windows.Forms.CheckBox()
        Me.Panel22 = New System.Windows.Forms.Panel()
        Me.Panel41 = New System.Windows.Forms.Panel()
        Me.Panel40 = New System.Windows.Forms.Panel()
        Me.NumericUpDown36 = New System.Windows.Forms.NumericUpDown()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Panel39 = New System.Windows.Forms.Panel()
        Me.NumericUpDown33 = New System.Windows.Forms.NumericUpDown()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.CheckBox34 = New System.Windows.Forms.CheckBox()
        Me.CheckBox35 = New System.Windows.Forms.CheckBox()
        Me.CheckBox26 = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.NumericUpDown23 = New System.Windows.Forms.NumericUpDown()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CheckBox27 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown28 = New System.Windows.Forms.NumericUpDown()
        Me.TabControl29 = New System.Windows.Forms.TabControl()
        Me.TabPage30 = New System.Windows.Forms.TabPage()
        Me.CheckBox54 = New System.Windows.Forms.CheckBox()
        Me.CheckBox55 = New System.Windows.Forms.CheckBox()
        Me.CheckBox45 = New System.Windows.Forms.CheckBox()
        Me.CheckBox44 = New System.Windows.Forms.CheckBox()
        Me.TabPage31 = New System.Windows.Forms.TabPage()
        Me.LinkLabel49 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel50 = New System.Windows.Forms.LinkLabel()
        Me.ComboBox47 = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Panel42 = New System.Windows.Forms.Panel()
        Me.TabPage59 = New System.Windows.Forms.TabPage()
        Me.ScalePanel = New System.Windows.Forms.Panel()
        Me.Scale1RadioButton = New System.Windows.Forms.RadioButton()
        Me.Scale5RadioButton = New System.Windows.Forms.RadioButton()
        Me.PictureBox73 = New System.Windows.Forms.PictureBox()
        Me.Panel72 = New System.Windows.Forms.Panel()
        Me.NumericUpDown66 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown63 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown65 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown64 = New System.Windows.Forms.NumericUpDown()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Panel71 = New System.Windows.Forms.Panel()
        Me.NumericUpDown61 = New System.Windows.Forms.NumericUpDown()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.NumericUpDown62 = New System.Windows.Forms.NumericUpDown()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.NumericUpDown60 = New System.Windows.Forms.NumericUpDown()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.CropCenterCheckBox = New System.Windows.Forms.CheckBox()
        Me.Crop4EdgeCheckBox = New System.Windows.Forms.CheckBox()
        Me.DoodleTabPage = New System.Windows.Forms.TabPage()
        Me.DoodleComboBox = New System.Windows.Forms.ComboBox()
        Me.DoodleFileCheckBox = New System.Windows.Forms.CheckBox()
        Me.DoodlePictureBox = New System.Windows.Forms.PictureBox()
        Me.DoodleNumberUpDown = New System.Windows.Forms.NumericUpDown()
        Me.ShowDoodleCheckBox = New System.Windows.Forms.CheckBox()
        Me.CreateDoodleCheckBox = New System.Windows.Forms.CheckBox()
        Me.OtherTabPage = New System.Windows.Forms.TabPage()
        Me.SlotNineLabel = New System.Windows.Forms.Label()
        Me.ChangeFolderCheckBox = New System.Windows.Forms.CheckBox()
        Me.Check5CheckBox = New System.Windows.Forms.CheckBox()
        Me.Check6MaskCheckBox = New System.Windows.Forms.CheckBox()
        Me.StartupCheckBox = New System.Windows.Forms.CheckBox()
        Me.ShortCutBonusCheckBox = New System.Windows.Forms.CheckBox()
        Me.ProgramPathCheckBox = New System.Windows.Forms.CheckBox()
        Me.ViewerSaveCheckBox = New System.Windows.Forms.CheckBox()
        Me.MyPictureCheckBox = New System.Windows.Forms.CheckBox()
        Me.DesktopCheckBox = New System.Windows.Forms.CheckBox()
        Me.MemoTabPage = New System.Windows.Forms.TabPage()
        Me.MemoNumberLabel = New System.Windows.Forms.Label()
        Me.MemoEraseLabel = New System.Windows.Forms.Label()
        Me.Memo4TextBox = New System.Windows.Forms.TextBox()
        Me.Memo3TextBox = New System.Windows.Forms.TextBox()
        Me.Memo2TextBox = New System.Windows.Forms.TextBox()
        Me.MemoLengthLabel = New System.Windows.Forms.Label()
        Me.MemoTextBox = New System.Windows.Forms.TextBox()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.CheckBox43 = New System.Windows.Forms.CheckBox()
        Me.CheckBox48 = New System.Windows.Forms.CheckBox()
        Me.PictureBox51 = New System.Windows.Forms.PictureBox()
        Me.CheckBox52 = New System.Windows.Forms.CheckBox()
        Me.Panel53 = New System.Windows.Forms.Panel()
        Me.HScrollBar56 = New System.Windows.Forms.HScrollBar()
        Me.NumericUpDown57 = New System.Windows.Forms.NumericUpDown()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.ActionComboBox = New System.Windows.Forms.ComboBox()
        Me.DispDescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.WhatToDoLabel = New System.Windows.Forms.Label()
        Me.StartSecondScrollBar = New System.Windows.Forms.HScrollBar()
        Me.StartSecondUpDown = New System.Windows.Forms.NumericUpDown()
        Me.StartSecondCheckBox = New System.Windows.Forms.CheckBox()
        Me.StartSecondLabel = New System.Windows.Forms.Label()
        Me.CommentTextBox = New System.Windows.Forms.TextBox()
        Me.CommentCheckBox = New System.Windows.Forms.CheckBox()
        Me.TenthLabel = New System.Windows.Forms.Label()
        Me.SlideRightClickExitCheckBox = New System.Windows.Forms.CheckBox()
        Me.SlideSingleLoopCheckBox = New System.Windows.Forms.CheckBox()
        Me.SlideShowNumberCheckBox = New System.Windows.Forms.CheckBox()
        Me.SlideRotateCheckBox = New System.Windows.Forms.CheckBox()
        Me.SlidePanel = New System.Windows.Forms.Panel()
        Me.BackColorComboBox = New System.Windows.Forms.ComboBox()
        Me.SlideLabel1 = New System.Windows.Forms.Label()
        Me.SlideOrderComboBox = New System.Windows.Forms.ComboBox()
        Me.SlideBottomRightRadioButton = New System.Windows.Forms.RadioButton()
        Me.SlideCenterRadioButton = New System.Windows.Forms.RadioButton()
        Me.AlwaysCheckBox = New System.Windows.Forms.CheckBox()
        Me.FirstComboBox = New System.Windows.Forms.ComboBox()
        Me.FirstSelectComboBox = New System.Windows.Forms.ComboBox()
        CType(Me.ImagePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ValueSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SecondValueSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThirdValueSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FourthValueSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FifthValueSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SixthValueSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OptionsPanel.SuspendLayout()
        CType(Me.NumericUpDown05, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox07, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown20, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel22.SuspendLayout()
        Me.Panel41.SuspendLayout()
        Me.Panel40.SuspendLayout()
        CType(Me.NumericUpDown36, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel39.SuspendLayout()
        CType(Me.NumericUpDown33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown28, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl29.SuspendLayout()
        Me.TabPage30.SuspendLayout()
        Me.TabPage31.SuspendLayout()
        Me.Panel42.SuspendLayout()
        Me.TabPage59.SuspendLayout()
        Me.ScalePanel.SuspendLayout()
        CType(Me.PictureBox73, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel72.SuspendLayout()
        CType(Me.NumericUpDown66, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown63, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown65, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown64, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel71.SuspendLayout()
        CType(Me.NumericUpDown61, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown62, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown60, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DoodleTabPage.SuspendLayout()
        CType(Me.DoodlePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DoodleNumberUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OtherTabPage.SuspendLayout()
        Me.MemoTabPage.SuspendLayout()
        CType(Me.PictureBox51, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel53.SuspendLayout()
        CType(Me.NumericUpDown57, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartSecondUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SlidePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImagePreview
        '
        Me.ImagePreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ImagePreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ImagePreview.Location = New System.Drawing.Point(16, 64)
        Me.ImagePreview.Name = "PictureBox1"
        Me.ImagePreview.Size = New System.Drawing.Size(248, 144)
        Me.ImagePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ImagePreview.TabIndex = 0
        Me.ImagePreview.TabStop = False
        '
        'ActionButton
        '
        Me.ActionButton.Enabled = False
        Me.ActionButton.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton.ForeColor = System.Drawing.Color.Red
        Me.ActionButton.Location = New System.Drawing.Point(528, 106)
        Me.ActionButton.Name = "Button実行"
        Me.ActionButton.Size = New System.Drawing.Size(112, 48)
        Me.ActionButton.TabIndex = 1
        Me.ActionButton.Text = "実行"
        Me.ActionButton.UseVisualStyleBackColor = True
        '
        'SelectionComboBox
        '
        Me.SelectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectionComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SelectionComboBox.FormattingEnabled = True
        Me.SelectionComboBox.Items.AddRange(New Object() {"なし", "上", "下", "左", "右", "右上", "右下", "左上", "左下"})
        Me.SelectionComboBox.Location = New System.Drawing.Point(120, 320)
        Me.SelectionComboBox.Name = "ComboBox角"
        Me.SelectionComboBox.Size = New System.Drawing.Size(120, 28)
        Me.SelectionComboBox.TabIndex = 200
        '
        'InfoLabel
        '
        Me.InfoLabel.Location = New System.Drawing.Point(466, 227)
        Me.InfoLabel.Name = "Label拡大率"
        Me.InfoLabel.Size = New System.Drawing.Size(96, 23)
        Me.InfoLabel.TabIndex = 3
        Me.InfoLabel.Text = "拡大率　 100%"
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ValueSpinner
        '
        Me.ValueSpinner.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ValueSpinner.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ValueSpinner.Location = New System.Drawing.Point(410, 227)
        Me.ValueSpinner.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.ValueSpinner.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ValueSpinner.Name = "NumericUpDown拡大率"
        Me.ValueSpinner.Size = New System.Drawing.Size(56, 27)
        Me.ValueSpinner.TabIndex = 4
        Me.ValueSpinner.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ValueSpinner.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'SecondValueSpinner
        '
        Me.SecondValueSpinner.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SecondValueSpinner.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.SecondValueSpinner.Location = New System.Drawing.Point(122, 419)
        Me.SecondValueSpinner.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.SecondValueSpinner.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SecondValueSpinner.Name = "NumericUpDown表示時間"
        Me.SecondValueSpinner.Size = New System.Drawing.Size(56, 27)
        Me.SecondValueSpinner.TabIndex = 5
        Me.SecondValueSpinner.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SecondValueSpinner.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'SecondInfoLabel
        '
        Me.SecondInfoLabel.Location = New System.Drawing.Point(178, 419)
        Me.SecondInfoLabel.Name = "Label表示時間"
        Me.SecondInfoLabel.Size = New System.Drawing.Size(96, 23)
        Me.SecondInfoLabel.TabIndex = 6
        Me.SecondInfoLabel.Text = "表示時間　 100秒"
        Me.SecondInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ThirdValueSpinner
        '
        Me.ThirdValueSpinner.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirdValueSpinner.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ThirdValueSpinner.Location = New System.Drawing.Point(122, 451)
        Me.ThirdValueSpinner.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ThirdValueSpinner.Name = "NumericUpDown透明度"
        Me.ThirdValueSpinner.Size = New System.Drawing.Size(56, 27)
        Me.ThirdValueSpinner.TabIndex = 7
        Me.ThirdValueSpinner.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ThirdValueSpinner.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'ThirdInfoLabel
        '
        Me.ThirdInfoLabel.Location = New System.Drawing.Point(178, 451)
        Me.ThirdInfoLabel.Name = "Label透明度"
        Me.ThirdInfoLabel.Size = New System.Drawing.Size(96, 23)
        Me.ThirdInfoLabel.TabIndex = 8
        Me.ThirdInfoLabel.Text = "透明度　 100%"
        Me.ThirdInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FirstOptionCheckBox
        '
        Me.FirstOptionCheckBox.AutoSize = True
        Me.FirstOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FirstOptionCheckBox.Location = New System.Drawing.Point(18, 259)
        Me.FirstOptionCheckBox.Name = "CheckBox透過"
        Me.FirstOptionCheckBox.Size = New System.Drawing.Size(86, 24)
        Me.FirstOptionCheckBox.TabIndex = 9
        Me.FirstOptionCheckBox.Text = "透過   "
        Me.FirstOptionCheckBox.UseVisualStyleBackColor = True
        '
        'SecondSelectionComboBox
        '
        Me.SecondSelectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecondSelectionComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SecondSelectionComboBox.FormattingEnabled = True
        Me.SecondSelectionComboBox.Items.AddRange(New Object() {"なし", "楕円", "円", "フチぼかし", "円ぼかし", "正方形"})
        Me.SecondSelectionComboBox.Location = New System.Drawing.Point(122, 355)
        Me.SecondSelectionComboBox.Name = "ComboBox形状"
        Me.SecondSelectionComboBox.Size = New System.Drawing.Size(120, 28)
        Me.SecondSelectionComboBox.TabIndex = 10
        '
        'SecondOptionCheckBox
        '
        Me.SecondOptionCheckBox.AutoSize = True
        Me.SecondOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SecondOptionCheckBox.Location = New System.Drawing.Point(114, 291)
        Me.SecondOptionCheckBox.Name = "CheckBox画面全体"
        Me.SecondOptionCheckBox.Size = New System.Drawing.Size(108, 24)
        Me.SecondOptionCheckBox.TabIndex = 11
        Me.SecondOptionCheckBox.Text = "画面全体"
        Me.SecondOptionCheckBox.UseVisualStyleBackColor = True
        '
        'FourthValueSpinner
        '
        Me.FourthValueSpinner.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourthValueSpinner.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.FourthValueSpinner.Location = New System.Drawing.Point(410, 259)
        Me.FourthValueSpinner.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FourthValueSpinner.Name = "NumericUpDown大きさ"
        Me.FourthValueSpinner.Size = New System.Drawing.Size(56, 27)
        Me.FourthValueSpinner.TabIndex = 13
        Me.FourthValueSpinner.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.FourthValueSpinner.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'FourthInfoLabel
        '
        Me.FourthInfoLabel.Location = New System.Drawing.Point(466, 259)
        Me.FourthInfoLabel.Name = "Label大きさ"
        Me.FourthInfoLabel.Size = New System.Drawing.Size(110, 23)
        Me.FourthInfoLabel.TabIndex = 12
        Me.FourthInfoLabel.Text = "大きさ　 100%"
        Me.FourthInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ThirdOptionCheckBox
        '
        Me.ThirdOptionCheckBox.AutoSize = True
        Me.ThirdOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirdOptionCheckBox.Location = New System.Drawing.Point(18, 291)
        Me.ThirdOptionCheckBox.Name = "CheckBox時報F"
        Me.ThirdOptionCheckBox.Size = New System.Drawing.Size(86, 24)
        Me.ThirdOptionCheckBox.TabIndex = 14
        Me.ThirdOptionCheckBox.Text = "時報   "
        Me.ThirdOptionCheckBox.UseVisualStyleBackColor = True
        '
        'FourthOptionCheckBox
        '
        Me.FourthOptionCheckBox.AutoSize = True
        Me.FourthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourthOptionCheckBox.Location = New System.Drawing.Point(114, 259)
        Me.FourthOptionCheckBox.Name = "CheckBoxフェードインアウト"
        Me.FourthOptionCheckBox.Size = New System.Drawing.Size(157, 24)
        Me.FourthOptionCheckBox.TabIndex = 15
        Me.FourthOptionCheckBox.Text = "フェードインアウト"
        Me.FourthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'FifthValueSpinner
        '
        Me.FifthValueSpinner.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FifthValueSpinner.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.FifthValueSpinner.Location = New System.Drawing.Point(410, 323)
        Me.FifthValueSpinner.Name = "NumericUpDownY"
        Me.FifthValueSpinner.Size = New System.Drawing.Size(56, 27)
        Me.FifthValueSpinner.TabIndex = 17
        Me.FifthValueSpinner.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FifthInfoLabel
        '
        Me.FifthInfoLabel.Location = New System.Drawing.Point(466, 323)
        Me.FifthInfoLabel.Name = "LabelY"
        Me.FifthInfoLabel.Size = New System.Drawing.Size(118, 23)
        Me.FifthInfoLabel.TabIndex = 16
        Me.FifthInfoLabel.Text = "Y　 100%"
        Me.FifthInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SixthValueSpinner
        '
        Me.SixthValueSpinner.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SixthValueSpinner.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.SixthValueSpinner.Location = New System.Drawing.Point(410, 291)
        Me.SixthValueSpinner.Name = "NumericUpDownX"
        Me.SixthValueSpinner.Size = New System.Drawing.Size(56, 27)
        Me.SixthValueSpinner.TabIndex = 19
        Me.SixthValueSpinner.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SixthInfoLabel
        '
        Me.SixthInfoLabel.Location = New System.Drawing.Point(466, 291)
        Me.SixthInfoLabel.Name = "LabelX"
        Me.SixthInfoLabel.Size = New System.Drawing.Size(118, 23)
        Me.SixthInfoLabel.TabIndex = 18
        Me.SixthInfoLabel.Text = "X　 100%"
        Me.SixthInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SeventhInfoLabel
        '
        Me.SeventhInfoLabel.Location = New System.Drawing.Point(16, 32)
        Me.SeventhInfoLabel.Name = "LabelOption"
        Me.SeventhInfoLabel.Size = New System.Drawing.Size(392, 32)
        Me.SeventhInfoLabel.TabIndex = 20
        Me.SeventhInfoLabel.Text = "Label7"
        '
        'EighthInfoLabel
        '
        Me.EighthInfoLabel.AutoSize = True
        Me.EighthInfoLabel.Location = New System.Drawing.Point(8, 8)
        Me.EighthInfoLabel.Name = "LabelFileNamne"
        Me.EighthInfoLabel.Size = New System.Drawing.Size(100, 12)
        Me.EighthInfoLabel.TabIndex = 21
        Me.EighthInfoLabel.Text = "画像FileName なし"
        '
        'FifthOptionCheckBox
        '
        Me.FifthOptionCheckBox.AutoSize = True
        Me.FifthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FifthOptionCheckBox.Location = New System.Drawing.Point(18, 323)
        Me.FifthOptionCheckBox.Name = "CheckBox端位置"
        Me.FifthOptionCheckBox.Size = New System.Drawing.Size(220, 24)
        Me.FifthOptionCheckBox.TabIndex = 22
        Me.FifthOptionCheckBox.Text = "端位置                      "
        Me.FifthOptionCheckBox.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.FifthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'SixthOptionCheckBox
        '
        Me.SixthOptionCheckBox.AutoSize = True
        Me.SixthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SixthOptionCheckBox.Location = New System.Drawing.Point(296, 227)
        Me.SixthOptionCheckBox.Name = "CheckBox拡大率"
        Me.SixthOptionCheckBox.Size = New System.Drawing.Size(160, 24)
        Me.SixthOptionCheckBox.TabIndex = 23
        Me.SixthOptionCheckBox.Text = "拡大率            "
        Me.SixthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'SeventhOptionCheckBox
        '
        Me.SeventhOptionCheckBox.AutoSize = True
        Me.SeventhOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SeventhOptionCheckBox.Location = New System.Drawing.Point(18, 419)
        Me.SeventhOptionCheckBox.Name = "CheckBox表示時間"
        Me.SeventhOptionCheckBox.Size = New System.Drawing.Size(150, 24)
        Me.SeventhOptionCheckBox.TabIndex = 24
        Me.SeventhOptionCheckBox.Text = "表示時間       "
        Me.SeventhOptionCheckBox.UseVisualStyleBackColor = True
        '
        'EighthOptionCheckBox
        '
        Me.EighthOptionCheckBox.AutoSize = True
        Me.EighthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EighthOptionCheckBox.Location = New System.Drawing.Point(18, 451)
        Me.EighthOptionCheckBox.Name = "CheckBox透明度"
        Me.EighthOptionCheckBox.Size = New System.Drawing.Size(154, 24)
        Me.EighthOptionCheckBox.TabIndex = 25
        Me.EighthOptionCheckBox.Text = "透明度           "
        Me.EighthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'NinthOptionCheckBox
        '
        Me.NinthOptionCheckBox.AutoSize = True
        Me.NinthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NinthOptionCheckBox.Location = New System.Drawing.Point(18, 355)
        Me.NinthOptionCheckBox.Name = "CheckBox形状"
        Me.NinthOptionCheckBox.Size = New System.Drawing.Size(218, 24)
        Me.NinthOptionCheckBox.TabIndex = 26
        Me.NinthOptionCheckBox.Text = "形状                         "
        Me.NinthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'TenthOptionCheckBox
        '
        Me.TenthOptionCheckBox.AutoSize = True
        Me.TenthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TenthOptionCheckBox.Location = New System.Drawing.Point(296, 259)
        Me.TenthOptionCheckBox.Name = "CheckBox大きさ"
        Me.TenthOptionCheckBox.Size = New System.Drawing.Size(161, 24)
        Me.TenthOptionCheckBox.TabIndex = 27
        Me.TenthOptionCheckBox.Text = "大きさ              "
        Me.TenthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'EleventhOptionCheckBox
        '
        Me.EleventhOptionCheckBox.AutoSize = True
        Me.EleventhOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EleventhOptionCheckBox.Location = New System.Drawing.Point(296, 291)
        Me.EleventhOptionCheckBox.Name = "CheckBox中心位置"
        Me.EleventhOptionCheckBox.Size = New System.Drawing.Size(168, 24)
        Me.EleventhOptionCheckBox.TabIndex = 28
        Me.EleventhOptionCheckBox.Text = "中心位置          "
        Me.EleventhOptionCheckBox.UseVisualStyleBackColor = True
        '
        'TwelfthOptionCheckBox
        '
        Me.TwelfthOptionCheckBox.AutoSize = True
        Me.TwelfthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwelfthOptionCheckBox.ForeColor = System.Drawing.Color.Red
        Me.TwelfthOptionCheckBox.Location = New System.Drawing.Point(18, 227)
        Me.TwelfthOptionCheckBox.Name = "CheckBox日本語"
        Me.TwelfthOptionCheckBox.Size = New System.Drawing.Size(91, 24)
        Me.TwelfthOptionCheckBox.TabIndex = 29
        Me.TwelfthOptionCheckBox.Text = "日本語"
        Me.TwelfthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'SearchTextBox
        '
        Me.SearchTextBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SearchTextBox.Location = New System.Drawing.Point(296, 512)
        Me.SearchTextBox.MaxLength = 64
        Me.SearchTextBox.Multiline = True
        Me.SearchTextBox.Name = "TextBoxText"
        Me.SearchTextBox.Size = New System.Drawing.Size(270, 56)
        Me.SearchTextBox.TabIndex = 30
        Me.SearchTextBox.Text = "半透明Viewer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "文字表示テスト"
        '
        'ThirteenthOptionCheckBox
        '
        Me.ThirteenthOptionCheckBox.AutoSize = True
        Me.ThirteenthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirteenthOptionCheckBox.Location = New System.Drawing.Point(296, 387)
        Me.ThirteenthOptionCheckBox.Name = "CheckBox文字"
        Me.ThirteenthOptionCheckBox.Size = New System.Drawing.Size(158, 24)
        Me.ThirteenthOptionCheckBox.TabIndex = 31
        Me.ThirteenthOptionCheckBox.Text = "文字               "
        Me.ThirteenthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'NinthInfoLabel
        '
        Me.NinthInfoLabel.Location = New System.Drawing.Point(464, 384)
        Me.NinthInfoLabel.Name = "Label文字透明度"
        Me.NinthInfoLabel.Size = New System.Drawing.Size(96, 23)
        Me.NinthInfoLabel.TabIndex = 33
        Me.NinthInfoLabel.Text = "透明度　 100%"
        Me.NinthInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ThirdSelectionComboBox
        '
        Me.ThirdSelectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ThirdSelectionComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirdSelectionComboBox.FormattingEnabled = True
        Me.ThirdSelectionComboBox.Items.AddRange(New Object() {"白", "黒", "赤", "青", "緑", "黄", "水", "紫", "灰", "藍", "橙"})
        Me.ThirdSelectionComboBox.Location = New System.Drawing.Point(120, 8)
        Me.ThirdSelectionComboBox.Name = "ComboBox色"
        Me.ThirdSelectionComboBox.Size = New System.Drawing.Size(56, 28)
        Me.ThirdSelectionComboBox.TabIndex = 34
        '
        'ExitTimer
        '
        Me.ExitTimer.Interval = 5000
        '
        'PathTextBox
        '
        Me.PathTextBox.BackColor = System.Drawing.Color.White
        Me.PathTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PathTextBox.Location = New System.Drawing.Point(16, 24)
        Me.PathTextBox.MaxLength = 40
        Me.PathTextBox.Multiline = True
        Me.PathTextBox.Name = "TextBoxCopy"
        Me.PathTextBox.ReadOnly = True
        Me.PathTextBox.Size = New System.Drawing.Size(734, 39)
        Me.PathTextBox.TabIndex = 35
        Me.PathTextBox.Text = "111"
        '
        'BrowseButton
        '
        Me.BrowseButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BrowseButton.Location = New System.Drawing.Point(298, 104)
        Me.BrowseButton.Name = "Button画像読込"
        Me.BrowseButton.Size = New System.Drawing.Size(112, 48)
        Me.BrowseButton.TabIndex = 36
        Me.BrowseButton.Text = "画像読込"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'PreviewButton
        '
        Me.PreviewButton.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PreviewButton.Location = New System.Drawing.Point(298, 160)
        Me.PreviewButton.Name = "Buttonリセット"
        Me.PreviewButton.Size = New System.Drawing.Size(112, 48)
        Me.PreviewButton.TabIndex = 37
        Me.PreviewButton.Text = "ﾘｾｯﾄ/ｸﾘｱ"
        Me.PreviewButton.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'ResetButton
        '
        Me.ResetButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResetButton.Location = New System.Drawing.Point(530, 160)
        Me.ResetButton.Name = "Buttonオプションコピー"
        Me.ResetButton.Size = New System.Drawing.Size(110, 48)
        Me.ResetButton.TabIndex = 38
        Me.ResetButton.Text = "オプション" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "コピー"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'FirstScrollBar
        '
        Me.FirstScrollBar.Location = New System.Drawing.Point(466, 291)
        Me.FirstScrollBar.Maximum = 109
        Me.FirstScrollBar.Name = "HScrollBarX"
        Me.FirstScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.FirstScrollBar.TabIndex = 39
        '
        'FourteenthOptionCheckBox
        '
        Me.FourteenthOptionCheckBox.AutoSize = True
        Me.FourteenthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourteenthOptionCheckBox.ForeColor = System.Drawing.Color.Red
        Me.FourteenthOptionCheckBox.Location = New System.Drawing.Point(114, 227)
        Me.FourteenthOptionCheckBox.Name = "CheckBoxスクロールバー"
        Me.FourteenthOptionCheckBox.Size = New System.Drawing.Size(143, 24)
        Me.FourteenthOptionCheckBox.TabIndex = 40
        Me.FourteenthOptionCheckBox.Text = "スクロールバー"
        Me.FourteenthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'SecondScrollBar
        '
        Me.SecondScrollBar.Location = New System.Drawing.Point(466, 227)
        Me.SecondScrollBar.Maximum = 209
        Me.SecondScrollBar.Minimum = 1
        Me.SecondScrollBar.Name = "HScrollBar拡大率"
        Me.SecondScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.SecondScrollBar.TabIndex = 41
        Me.SecondScrollBar.Value = 1
        '
        'ThirdScrollBar
        '
        Me.ThirdScrollBar.Location = New System.Drawing.Point(466, 259)
        Me.ThirdScrollBar.Maximum = 109
        Me.ThirdScrollBar.Minimum = 1
        Me.ThirdScrollBar.Name = "HScrollBar大きさ"
        Me.ThirdScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.ThirdScrollBar.TabIndex = 42
        Me.ThirdScrollBar.Value = 1
        '
        'FourthScrollBar
        '
        Me.FourthScrollBar.Location = New System.Drawing.Point(466, 323)
        Me.FourthScrollBar.Maximum = 109
        Me.FourthScrollBar.Name = "HScrollBarY"
        Me.FourthScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.FourthScrollBar.TabIndex = 43
        '
        'FifthScrollBar
        '
        Me.FifthScrollBar.Location = New System.Drawing.Point(466, 386)
        Me.FifthScrollBar.Maximum = 109
        Me.FifthScrollBar.Minimum = 1
        Me.FifthScrollBar.Name = "HScrollBar文字透明度"
        Me.FifthScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.FifthScrollBar.TabIndex = 44
        Me.FifthScrollBar.Value = 1
        '
        'SixthScrollBar
        '
        Me.SixthScrollBar.Location = New System.Drawing.Point(178, 419)
        Me.SixthScrollBar.Maximum = 39
        Me.SixthScrollBar.Minimum = 1
        Me.SixthScrollBar.Name = "HScrollBar表示時間"
        Me.SixthScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.SixthScrollBar.TabIndex = 45
        Me.SixthScrollBar.Value = 1
        '
        'SeventhScrollBar
        '
        Me.SeventhScrollBar.Location = New System.Drawing.Point(178, 451)
        Me.SeventhScrollBar.Maximum = 109
        Me.SeventhScrollBar.Minimum = 1
        Me.SeventhScrollBar.Name = "HScrollBar透明度"
        Me.SeventhScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.SeventhScrollBar.TabIndex = 46
        Me.SeventhScrollBar.Value = 1
        '
        'TenthInfoLabel
        '
        Me.TenthInfoLabel.BackColor = System.Drawing.Color.Yellow
        Me.TenthInfoLabel.Location = New System.Drawing.Point(290, 96)
        Me.TenthInfoLabel.Name = "Label点滅"
        Me.TenthInfoLabel.Size = New System.Drawing.Size(128, 64)
        Me.TenthInfoLabel.TabIndex = 47
        '
        'PollTimer
        '
        Me.PollTimer.Enabled = True
        Me.PollTimer.Interval = 500
        '
        'FourthSelectionComboBox
        '
        Me.FourthSelectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FourthSelectionComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourthSelectionComboBox.FormattingEnabled = True
        Me.FourthSelectionComboBox.Items.AddRange(New Object() {"－", "白", "黒", "赤", "青", "緑", "黄", "水", "紫", "灰", "藍", "橙", " "})
        Me.FourthSelectionComboBox.Location = New System.Drawing.Point(176, 8)
        Me.FourthSelectionComboBox.Name = "ComboBox色2"
        Me.FourthSelectionComboBox.Size = New System.Drawing.Size(56, 28)
        Me.FourthSelectionComboBox.TabIndex = 48
        Me.FourthSelectionComboBox.Visible = False
        '
        'FifthSelectionComboBox
        '
        Me.FifthSelectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FifthSelectionComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FifthSelectionComboBox.FormattingEnabled = True
        Me.FifthSelectionComboBox.Items.AddRange(New Object() {"－", "白", "黒", "赤", "青", "緑", "黄", "水", "紫", "灰", "藍", "橙", " "})
        Me.FifthSelectionComboBox.Location = New System.Drawing.Point(232, 8)
        Me.FifthSelectionComboBox.Name = "ComboBox色3"
        Me.FifthSelectionComboBox.Size = New System.Drawing.Size(56, 28)
        Me.FifthSelectionComboBox.TabIndex = 49
        Me.FifthSelectionComboBox.Visible = False
        '
        'FifteenthOptionCheckBox
        '
        Me.FifteenthOptionCheckBox.AutoSize = True
        Me.FifteenthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FifteenthOptionCheckBox.Location = New System.Drawing.Point(8, 8)
        Me.FifteenthOptionCheckBox.Name = "CheckBoxFont"
        Me.FifteenthOptionCheckBox.Size = New System.Drawing.Size(126, 24)
        Me.FifteenthOptionCheckBox.TabIndex = 50
        Me.FifteenthOptionCheckBox.Text = "フォント       "
        Me.FifteenthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'StatusLabel
        '
        Me.StatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.StatusLabel.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(120, 10)
        Me.StatusLabel.Name = "LabelFont"
        Me.StatusLabel.Size = New System.Drawing.Size(160, 32)
        Me.StatusLabel.TabIndex = 51
        Me.StatusLabel.Text = "Label1"
        '
        'SixteenthOptionCheckBox
        '
        Me.SixteenthOptionCheckBox.AutoSize = True
        Me.SixteenthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SixteenthOptionCheckBox.Location = New System.Drawing.Point(8, 40)
        Me.SixteenthOptionCheckBox.Name = "CheckBoxBold"
        Me.SixteenthOptionCheckBox.Size = New System.Drawing.Size(39, 22)
        Me.SixteenthOptionCheckBox.TabIndex = 52
        Me.SixteenthOptionCheckBox.Text = "B"
        Me.SixteenthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'SeventeenthOptionCheckBox
        '
        Me.SeventeenthOptionCheckBox.AutoSize = True
        Me.SeventeenthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SeventeenthOptionCheckBox.Location = New System.Drawing.Point(48, 40)
        Me.SeventeenthOptionCheckBox.Name = "CheckBoxItalic"
        Me.SeventeenthOptionCheckBox.Size = New System.Drawing.Size(31, 22)
        Me.SeventeenthOptionCheckBox.TabIndex = 53
        Me.SeventeenthOptionCheckBox.Text = "I"
        Me.SeventeenthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'EighteenthOptionCheckBox
        '
        Me.EighteenthOptionCheckBox.AutoSize = True
        Me.EighteenthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EighteenthOptionCheckBox.Location = New System.Drawing.Point(88, 40)
        Me.EighteenthOptionCheckBox.Name = "CheckBoxUnderLine"
        Me.EighteenthOptionCheckBox.Size = New System.Drawing.Size(39, 22)
        Me.EighteenthOptionCheckBox.TabIndex = 54
        Me.EighteenthOptionCheckBox.Text = "U"
        Me.EighteenthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'OptionsPanel
        '
        Me.OptionsPanel.Controls.Add(Me.StatusLabel)
        Me.OptionsPanel.Controls.Add(Me.EighteenthOptionCheckBox)
        Me.OptionsPanel.Controls.Add(Me.FifteenthOptionCheckBox)
        Me.OptionsPanel.Controls.Add(Me.SeventeenthOptionCheckBox)
        Me.OptionsPanel.Controls.Add(Me.SixteenthOptionCheckBox)
        Me.OptionsPanel.Location = New System.Drawing.Point(288, 448)
        Me.OptionsPanel.Name = "PanelFont"
        Me.OptionsPanel.Size = New System.Drawing.Size(286, 64)
        Me.OptionsPanel.TabIndex = 55
        '
        'NineteenthOptionCheckBox
        '
        Me.NineteenthOptionCheckBox.AutoSize = True
        Me.NineteenthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NineteenthOptionCheckBox.Location = New System.Drawing.Point(18, 515)
        Me.NineteenthOptionCheckBox.Name = "CheckBox時計"
        Me.NineteenthOptionCheckBox.Size = New System.Drawing.Size(260, 24)
        Me.NineteenthOptionCheckBox.TabIndex = 56
        Me.NineteenthOptionCheckBox.Text = "時計                                "
        Me.NineteenthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'TwentiethOptionCheckBox
        '
        Me.TwentiethOptionCheckBox.AutoSize = True
        Me.TwentiethOptionCheckBox.Enabled = False
        Me.TwentiethOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwentiethOptionCheckBox.Location = New System.Drawing.Point(96, 512)
        Me.TwentiethOptionCheckBox.Name = "CheckBox目盛り"
        Me.TwentiethOptionCheckBox.Size = New System.Drawing.Size(68, 24)
        Me.TwentiethOptionCheckBox.TabIndex = 57
        Me.TwentiethOptionCheckBox.Text = "目盛"
        Me.TwentiethOptionCheckBox.UseVisualStyleBackColor = True
        '
        'TwentyFirstOptionCheckBox
        '
        Me.TwentyFirstOptionCheckBox.AutoSize = True
        Me.TwentyFirstOptionCheckBox.Enabled = False
        Me.TwentyFirstOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwentyFirstOptionCheckBox.Location = New System.Drawing.Point(168, 512)
        Me.TwentyFirstOptionCheckBox.Name = "CheckBoxデジタル"
        Me.TwentyFirstOptionCheckBox.Size = New System.Drawing.Size(68, 24)
        Me.TwentyFirstOptionCheckBox.TabIndex = 58
        Me.TwentyFirstOptionCheckBox.Text = "数字"
        Me.TwentyFirstOptionCheckBox.UseVisualStyleBackColor = True
        '
        'TwentySecondOptionCheckBox
        '
        Me.TwentySecondOptionCheckBox.AutoSize = True
        Me.TwentySecondOptionCheckBox.Enabled = False
        Me.TwentySecondOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwentySecondOptionCheckBox.Location = New System.Drawing.Point(240, 512)
        Me.TwentySecondOptionCheckBox.Name = "CheckBox秒"
        Me.TwentySecondOptionCheckBox.Size = New System.Drawing.Size(48, 24)
        Me.TwentySecondOptionCheckBox.TabIndex = 59
        Me.TwentySecondOptionCheckBox.Text = "秒"
        Me.TwentySecondOptionCheckBox.UseVisualStyleBackColor = True
        '
        'ExportButton
        '
        Me.ExportButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExportButton.Location = New System.Drawing.Point(418, 104)
        Me.ExportButton.Name = "Buttont短切作成"
        Me.ExportButton.Size = New System.Drawing.Size(104, 48)
        Me.ExportButton.TabIndex = 60
        Me.ExportButton.Text = "短切作成"
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'TwentyThirdOptionCheckBox
        '
        Me.TwentyThirdOptionCheckBox.AutoSize = True
        Me.TwentyThirdOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwentyThirdOptionCheckBox.Location = New System.Drawing.Point(18, 547)
        Me.TwentyThirdOptionCheckBox.Name = "CheckBox即保存終了"
        Me.TwentyThirdOptionCheckBox.Size = New System.Drawing.Size(146, 24)
        Me.TwentyThirdOptionCheckBox.TabIndex = 61
        Me.TwentyThirdOptionCheckBox.Text = "即保存終了   "
        Me.TwentyThirdOptionCheckBox.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Enabled = False
        Me.CancelButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CancelButton.Location = New System.Drawing.Point(418, 160)
        Me.CancelButton.Name = "Button画像付短切作成"
        Me.CancelButton.Size = New System.Drawing.Size(104, 48)
        Me.CancelButton.TabIndex = 62
        Me.CancelButton.Text = "画像固定" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "短切作成"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'TwentyFourthOptionCheckBox
        '
        Me.TwentyFourthOptionCheckBox.AutoSize = True
        Me.TwentyFourthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwentyFourthOptionCheckBox.Location = New System.Drawing.Point(176, 544)
        Me.TwentyFourthOptionCheckBox.Name = "CheckBox時間計測"
        Me.TwentyFourthOptionCheckBox.Size = New System.Drawing.Size(108, 24)
        Me.TwentyFourthOptionCheckBox.TabIndex = 63
        Me.TwentyFourthOptionCheckBox.Text = "時間計測"
        Me.TwentyFourthOptionCheckBox.UseVisualStyleBackColor = True
        '
        'ElapsedTimer
        '
        Me.ElapsedTimer.Enabled = True
        Me.ElapsedTimer.Interval = 500
        '
        'TwentyFifthOptionCheckBox
        '
        Me.TwentyFifthOptionCheckBox.AutoSize = True
        Me.TwentyFifthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwentyFifthOptionCheckBox.Location = New System.Drawing.Point(584, 544)
        Me.TwentyFifthOptionCheckBox.Name = "CheckBoxセピア"
        Me.TwentyFifthOptionCheckBox.Size = New System.Drawing.Size(74, 24)
        Me.TwentyFifthOptionCheckBox.TabIndex = 66
        Me.TwentyFifthOptionCheckBox.Text = "セピア"
        Me.TwentyFifthOptionCheckBox.UseVisualStyleBackColor = True
        Me.TwentyFifthOptionCheckBox.Visible = False
        '
        'TwentySixthOptionCheckBox
        '
        Me.TwentySixthOptionCheckBox.AutoSize = True
        Me.TwentySixthOptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwentySixthOptionCheckBox.Location = New System.Drawing.Point(696, 544)
        Me.TwentySixthOptionCheckBox.Name = "CheckBox白黒"
        Me.TwentySixthOptionCheckBox.Size = New System.Drawing.Size(68, 24)
        Me.TwentySixthOptionCheckBox.TabIndex = 67
        Me.TwentySixthOptionCheckBox.Text = "白黒"
        Me.TwentySixthOptionCheckBox.UseVisualStyleBackColor = True
        Me.TwentySixthOptionCheckBox.Visible = False
        '
        'CloseButton
        '
        Me.CloseButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CloseButton.Location = New System.Drawing.Point(648, 105)
        Me.CloseButton.Name = "Button色々"
        Me.CloseButton.Size = New System.Drawing.Size(104, 48)
        Me.CloseButton.TabIndex = 68
        Me.CloseButton.Text = "サンプル" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "短切"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'CheckBox01
        '
        Me.CheckBox01.AutoSize = True
        Me.CheckBox01.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox01.Location = New System.Drawing.Point(18, 387)
        Me.CheckBox01.Name = "CheckBox色合い"
        Me.CheckBox01.Size = New System.Drawing.Size(222, 24)
        Me.CheckBox01.TabIndex = 69
        Me.CheckBox01.Text = "色合い                       "
        Me.CheckBox01.UseVisualStyleBackColor = True
        '
        'ComboBox02
        '
        Me.ComboBox02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox02.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox02.FormattingEnabled = True
        Me.ComboBox02.Items.AddRange(New Object() {"通常色", "白黒(グレー)", "セピア調", "パレット1", "パレット2", "パレット3", "パレット4", "パレット5"})
        Me.ComboBox02.Location = New System.Drawing.Point(122, 387)
        Me.ComboBox02.Name = "ComboBox色合い"
        Me.ComboBox02.Size = New System.Drawing.Size(120, 28)
        Me.ComboBox02.TabIndex = 70
        '
        'Button03
        '
        Me.Button03.Font = New System.Drawing.Font("MS UI Gothic", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button03.Location = New System.Drawing.Point(648, 160)
        Me.Button03.Name = "Buttonスタートアップ"
        Me.Button03.Size = New System.Drawing.Size(104, 48)
        Me.Button03.TabIndex = 71
        Me.Button03.Text = "ｽﾀｰﾄｱｯﾌﾟに登録" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "して自動起動"
        Me.Button03.UseVisualStyleBackColor = True
        '
        'CheckBox04
        '
        Me.CheckBox04.AutoSize = True
        Me.CheckBox04.Location = New System.Drawing.Point(8, 8)
        Me.CheckBox04.Name = "CheckBox型"
        Me.CheckBox04.Size = New System.Drawing.Size(43, 20)
        Me.CheckBox04.TabIndex = 72
        Me.CheckBox04.Text = "型"
        Me.CheckBox04.UseVisualStyleBackColor = True
        '
        'NumericUpDown05
        '
        Me.NumericUpDown05.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown05.Location = New System.Drawing.Point(64, 8)
        Me.NumericUpDown05.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.NumericUpDown05.Name = "NumericUpDown型番号"
        Me.NumericUpDown05.Size = New System.Drawing.Size(56, 19)
        Me.NumericUpDown05.TabIndex = 73
        Me.NumericUpDown05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown05.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBox06
        '
        Me.CheckBox06.AutoSize = True
        Me.CheckBox06.Location = New System.Drawing.Point(8, 32)
        Me.CheckBox06.Name = "CheckBox型反転"
        Me.CheckBox06.Size = New System.Drawing.Size(75, 20)
        Me.CheckBox06.TabIndex = 74
        Me.CheckBox06.Text = "型反転"
        Me.CheckBox06.UseVisualStyleBackColor = True
        '
        'PictureBox07
        '
        Me.PictureBox07.Location = New System.Drawing.Point(8, 112)
        Me.PictureBox07.Name = "PictureBox型"
        Me.PictureBox07.Size = New System.Drawing.Size(160, 128)
        Me.PictureBox07.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox07.TabIndex = 75
        Me.PictureBox07.TabStop = False
        '
        'CheckBox08
        '
        Me.CheckBox08.AutoSize = True
        Me.CheckBox08.Location = New System.Drawing.Point(8, 248)
        Me.CheckBox08.Name = "CheckBox型読み込み"
        Me.CheckBox08.Size = New System.Drawing.Size(75, 20)
        Me.CheckBox08.TabIndex = 76
        Me.CheckBox08.Text = "型読込"
        Me.CheckBox08.UseVisualStyleBackColor = True
        '
        'CheckBox09
        '
        Me.CheckBox09.AutoSize = True
        Me.CheckBox09.Location = New System.Drawing.Point(8, 56)
        Me.CheckBox09.Name = "CheckBox最低透明度"
        Me.CheckBox09.Size = New System.Drawing.Size(123, 20)
        Me.CheckBox09.TabIndex = 77
        Me.CheckBox09.Text = "型最低透明度"
        Me.CheckBox09.UseVisualStyleBackColor = True
        '
        'NumericUpDown10
        '
        Me.NumericUpDown10.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown10.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown10.Location = New System.Drawing.Point(410, 386)
        Me.NumericUpDown10.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown10.Name = "NumericUpDown文字透明度"
        Me.NumericUpDown10.Size = New System.Drawing.Size(56, 27)
        Me.NumericUpDown10.TabIndex = 32
        Me.NumericUpDown10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown10.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDown11
        '
        Me.NumericUpDown11.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown11.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown11.Location = New System.Drawing.Point(8, 80)
        Me.NumericUpDown11.Name = "NumericUpDown型最低透明度"
        Me.NumericUpDown11.Size = New System.Drawing.Size(56, 27)
        Me.NumericUpDown11.TabIndex = 78
        Me.NumericUpDown11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HScrollBar12
        '
        Me.HScrollBar12.Location = New System.Drawing.Point(72, 80)
        Me.HScrollBar12.Maximum = 109
        Me.HScrollBar12.Name = "HScrollBar最低透明度"
        Me.HScrollBar12.Size = New System.Drawing.Size(96, 24)
        Me.HScrollBar12.TabIndex = 79
        Me.HScrollBar12.Value = 1
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(64, 80)
        Me.Label13.Name = "Label最低透明度"
        Me.Label13.Size = New System.Drawing.Size(112, 23)
        Me.Label13.TabIndex = 80
        Me.Label13.Text = "X　 100%"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Yellow
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Location = New System.Drawing.Point(240, 8)
        Me.Label14.Name = "LabelOverFlow"
        Me.Label14.Size = New System.Drawing.Size(512, 56)
        Me.Label14.TabIndex = 81
        Me.Label14.Text = """起動時刻管理.EXE""で使うにはオプションのコマンドが長めです" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "起動時刻管理で文字が溢れて登録でき" & _
    "ない可能性があります"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label14.Visible = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Red
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Yellow
        Me.Label15.Location = New System.Drawing.Point(648, 64)
        Me.Label15.Name = "Label長し"
        Me.Label15.Size = New System.Drawing.Size(100, 24)
        Me.Label15.TabIndex = 82
        Me.Label15.Text = "文字長し"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label15.Visible = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(688, 48)
        Me.Label16.Name = "Label文字長さ"
        Me.Label16.Size = New System.Drawing.Size(60, 16)
        Me.Label16.TabIndex = 83
        Me.Label16.Text = "1000文字"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox17.Location = New System.Drawing.Point(344, 64)
        Me.CheckBox17.Name = "CheckBoxサブディスプレイ選択するF"
        Me.CheckBox17.Size = New System.Drawing.Size(180, 24)
        Me.CheckBox17.TabIndex = 84
        Me.CheckBox17.Text = " ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲ表示"
        Me.CheckBox17.UseVisualStyleBackColor = False
        '
        'ComboBox18
        '
        Me.ComboBox18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox18.FormattingEnabled = True
        Me.ComboBox18.Location = New System.Drawing.Point(520, 64)
        Me.ComboBox18.Name = "ComboBoxMD"
        Me.ComboBox18.Size = New System.Drawing.Size(112, 20)
        Me.ComboBox18.TabIndex = 85
        Me.ComboBox18.Visible = False
        '
        'ComboBox19
        '
        Me.ComboBox19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox19.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox19.ForeColor = System.Drawing.Color.Blue
        Me.ComboBox19.FormattingEnabled = True
        Me.ComboBox19.Items.AddRange(New Object() {"ﾒｲﾝﾃﾞｨｽﾌﾟﾚｲ", "ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲ"})
        Me.ComboBox19.Location = New System.Drawing.Point(368, 64)
        Me.ComboBox19.Name = "ComboBoxディスプレイ"
        Me.ComboBox19.Size = New System.Drawing.Size(152, 28)
        Me.ComboBox19.TabIndex = 201
        '
        'NumericUpDown20
        '
        Me.NumericUpDown20.Enabled = False
        Me.NumericUpDown20.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown20.Location = New System.Drawing.Point(88, 40)
        Me.NumericUpDown20.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDown20.Name = "NumericUpDown軌跡"
        Me.NumericUpDown20.Size = New System.Drawing.Size(56, 27)
        Me.NumericUpDown20.TabIndex = 203
        Me.NumericUpDown20.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown20.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBox21
        '
        Me.CheckBox21.AutoSize = True
        Me.CheckBox21.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox21.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox21.Name = "CheckBox軌跡"
        Me.CheckBox21.Size = New System.Drawing.Size(68, 24)
        Me.CheckBox21.TabIndex = 202
        Me.CheckBox21.Text = "軌跡"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'Panel22
        '
        Me.Panel22.Controls.Add(Me.Panel41)
        Me.Panel22.Controls.Add(Me.CheckBox26)
        Me.Panel22.Controls.Add(Me.Label25)
        Me.Panel22.Controls.Add(Me.NumericUpDown23)
        Me.Panel22.Controls.Add(Me.Label24)
        Me.Panel22.Enabled = False
        Me.Panel22.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel22.Location = New System.Drawing.Point(8, 120)
        Me.Panel22.Name = "Panel軌跡"
        Me.Panel22.Size = New System.Drawing.Size(168, 120)
        Me.Panel22.TabIndex = 204
        '
        'Panel41
        '
        Me.Panel41.Controls.Add(Me.Panel40)
        Me.Panel41.Controls.Add(Me.Panel39)
        Me.Panel41.Controls.Add(Me.CheckBox34)
        Me.Panel41.Controls.Add(Me.CheckBox35)
        Me.Panel41.Enabled = False
        Me.Panel41.Location = New System.Drawing.Point(8, 24)
        Me.Panel41.Name = "Panel繰り返し大枠"
        Me.Panel41.Size = New System.Drawing.Size(160, 64)
        Me.Panel41.TabIndex = 215
        '
        'Panel40
        '
        Me.Panel40.Controls.Add(Me.NumericUpDown36)
        Me.Panel40.Controls.Add(Me.Label38)
        Me.Panel40.Enabled = False
        Me.Panel40.Location = New System.Drawing.Point(72, 32)
        Me.Panel40.Name = "Panel繰り返し秒"
        Me.Panel40.Size = New System.Drawing.Size(80, 32)
        Me.Panel40.TabIndex = 214
        '
        'NumericUpDown36
        '
        Me.NumericUpDown36.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown36.Location = New System.Drawing.Point(0, 0)
        Me.NumericUpDown36.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDown36.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown36.Name = "NumericUpDown軌跡繰り返し秒"
        Me.NumericUpDown36.Size = New System.Drawing.Size(56, 27)
        Me.NumericUpDown36.TabIndex = 208
        Me.NumericUpDown36.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown36.Value = New Decimal(New Integer() {99, 0, 0, 0})
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(56, 0)
        Me.Label38.Name = "Label3"
        Me.Label38.Size = New System.Drawing.Size(24, 24)
        Me.Label38.TabIndex = 211
        Me.Label38.Text = "秒"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel39
        '
        Me.Panel39.Controls.Add(Me.NumericUpDown33)
        Me.Panel39.Controls.Add(Me.Label37)
        Me.Panel39.Enabled = False
        Me.Panel39.Location = New System.Drawing.Point(72, 0)
        Me.Panel39.Name = "Panel1繰り返し回"
        Me.Panel39.Size = New System.Drawing.Size(80, 32)
        Me.Panel39.TabIndex = 213
        '
        'NumericUpDown33
        '
        Me.NumericUpDown33.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown33.Location = New System.Drawing.Point(0, 0)
        Me.NumericUpDown33.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDown33.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown33.Name = "NumericUpDown軌跡繰り返し回数"
        Me.NumericUpDown33.Size = New System.Drawing.Size(56, 27)
        Me.NumericUpDown33.TabIndex = 207
        Me.NumericUpDown33.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown33.Value = New Decimal(New Integer() {99, 0, 0, 0})
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(56, 0)
        Me.Label37.Name = "Label4"
        Me.Label37.Size = New System.Drawing.Size(24, 24)
        Me.Label37.TabIndex = 212
        Me.Label37.Text = "回"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox34
        '
        Me.CheckBox34.AutoSize = True
        Me.CheckBox34.Location = New System.Drawing.Point(48, 32)
        Me.CheckBox34.Name = "CheckBox繰り返し秒"
        Me.CheckBox34.Size = New System.Drawing.Size(61, 24)
        Me.CheckBox34.TabIndex = 210
        Me.CheckBox34.Text = "　秒"
        Me.CheckBox34.UseVisualStyleBackColor = True
        '
        'CheckBox35
        '
        Me.CheckBox35.AutoSize = True
        Me.CheckBox35.Location = New System.Drawing.Point(48, 0)
        Me.CheckBox35.Name = "CheckBox繰り返し回"
        Me.CheckBox35.Size = New System.Drawing.Size(61, 24)
        Me.CheckBox35.TabIndex = 209
        Me.CheckBox35.Text = "　回"
        Me.CheckBox35.UseVisualStyleBackColor = True
        '
        'CheckBox26
        '
        Me.CheckBox26.AutoSize = True
        Me.CheckBox26.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox26.Location = New System.Drawing.Point(8, 0)
        Me.CheckBox26.Name = "CheckBox軌跡繰り返し"
        Me.CheckBox26.Size = New System.Drawing.Size(95, 24)
        Me.CheckBox26.TabIndex = 206
        Me.CheckBox26.Text = "繰り返し"
        Me.CheckBox26.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(136, 88)
        Me.Label25.Name = "Label2"
        Me.Label25.Size = New System.Drawing.Size(24, 24)
        Me.Label25.TabIndex = 205
        Me.Label25.Text = "％"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown23
        '
        Me.NumericUpDown23.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown23.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown23.Location = New System.Drawing.Point(80, 88)
        Me.NumericUpDown23.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NumericUpDown23.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown23.Name = "NumericUpDown時間比"
        Me.NumericUpDown23.Size = New System.Drawing.Size(56, 27)
        Me.NumericUpDown23.TabIndex = 205
        Me.NumericUpDown23.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown23.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 88)
        Me.Label24.Name = "Label1"
        Me.Label24.Size = New System.Drawing.Size(72, 24)
        Me.Label24.TabIndex = 204
        Me.Label24.Text = "時間比"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox27
        '
        Me.CheckBox27.AutoSize = True
        Me.CheckBox27.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox27.Location = New System.Drawing.Point(8, 8)
        Me.CheckBox27.Name = "CheckBox角度"
        Me.CheckBox27.Size = New System.Drawing.Size(68, 24)
        Me.CheckBox27.TabIndex = 205
        Me.CheckBox27.Text = "角度"
        Me.CheckBox27.UseVisualStyleBackColor = True
        '
        'NumericUpDown28
        '
        Me.NumericUpDown28.Enabled = False
        Me.NumericUpDown28.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown28.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown28.Location = New System.Drawing.Point(80, 8)
        Me.NumericUpDown28.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown28.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.NumericUpDown28.Name = "NumericUpDown角度"
        Me.NumericUpDown28.Size = New System.Drawing.Size(56, 27)
        Me.NumericUpDown28.TabIndex = 206
        Me.NumericUpDown28.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown28.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'TabControl29
        '
        Me.TabControl29.Controls.Add(Me.TabPage30)
        Me.TabControl29.Controls.Add(Me.TabPage31)
        Me.TabControl29.Controls.Add(Me.TabPage59)
        Me.TabControl29.Controls.Add(Me.DoodleTabPage)
        Me.TabControl29.Controls.Add(Me.OtherTabPage)
        Me.TabControl29.Controls.Add(Me.MemoTabPage)
        Me.TabControl29.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabControl29.Location = New System.Drawing.Point(576, 224)
        Me.TabControl29.Multiline = True
        Me.TabControl29.Name = "TabControl1"
        Me.TabControl29.SelectedIndex = 0
        Me.TabControl29.Size = New System.Drawing.Size(184, 344)
        Me.TabControl29.TabIndex = 207
        '
        'TabPage30
        '
        Me.TabPage30.Controls.Add(Me.CheckBox54)
        Me.TabPage30.Controls.Add(Me.CheckBox55)
        Me.TabPage30.Controls.Add(Me.CheckBox45)
        Me.TabPage30.Controls.Add(Me.CheckBox44)
        Me.TabPage30.Controls.Add(Me.CheckBox04)
        Me.TabPage30.Controls.Add(Me.NumericUpDown05)
        Me.TabPage30.Controls.Add(Me.CheckBox06)
        Me.TabPage30.Controls.Add(Me.PictureBox07)
        Me.TabPage30.Controls.Add(Me.CheckBox08)
        Me.TabPage30.Controls.Add(Me.CheckBox09)
        Me.TabPage30.Controls.Add(Me.NumericUpDown11)
        Me.TabPage30.Controls.Add(Me.HScrollBar12)
        Me.TabPage30.Controls.Add(Me.Label13)
        Me.TabPage30.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage30.Location = New System.Drawing.Point(4, 48)
        Me.TabPage30.Name = "TabPage型抜き"
        Me.TabPage30.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage30.Size = New System.Drawing.Size(176, 292)
        Me.TabPage30.TabIndex = 0
        Me.TabPage30.Text = "型抜き"
        Me.TabPage30.UseVisualStyleBackColor = True
        '
        'CheckBox54
        '
        Me.CheckBox54.AutoSize = True
        Me.CheckBox54.Location = New System.Drawing.Point(88, 272)
        Me.CheckBox54.Name = "CheckBox型半透明"
        Me.CheckBox54.Size = New System.Drawing.Size(75, 20)
        Me.CheckBox54.TabIndex = 211
        Me.CheckBox54.Text = "半透型"
        Me.CheckBox54.UseVisualStyleBackColor = True
        '
        'CheckBox55
        '
        Me.CheckBox55.AutoSize = True
        Me.CheckBox55.Location = New System.Drawing.Point(8, 272)
        Me.CheckBox55.Name = "CheckBox型初期"
        Me.CheckBox55.Size = New System.Drawing.Size(75, 20)
        Me.CheckBox55.TabIndex = 210
        Me.CheckBox55.Text = "初期型"
        Me.CheckBox55.UseVisualStyleBackColor = True
        '
        'CheckBox45
        '
        Me.CheckBox45.AutoSize = True
        Me.CheckBox45.Location = New System.Drawing.Point(88, 248)
        Me.CheckBox45.Name = "CheckBox型球"
        Me.CheckBox45.Size = New System.Drawing.Size(59, 20)
        Me.CheckBox45.TabIndex = 209
        Me.CheckBox45.Text = "球型"
        Me.CheckBox45.UseVisualStyleBackColor = True
        '
        'CheckBox44
        '
        Me.CheckBox44.AutoSize = True
        Me.CheckBox44.Location = New System.Drawing.Point(96, 32)
        Me.CheckBox44.Name = "CheckBox正方形"
        Me.CheckBox44.Size = New System.Drawing.Size(75, 20)
        Me.CheckBox44.TabIndex = 81
        Me.CheckBox44.Text = "正方形"
        Me.CheckBox44.UseVisualStyleBackColor = True
        '
        'TabPage31
        '
        Me.TabPage31.Controls.Add(Me.LinkLabel49)
        Me.TabPage31.Controls.Add(Me.LinkLabel50)
        Me.TabPage31.Controls.Add(Me.ComboBox47)
        Me.TabPage31.Controls.Add(Me.Label46)
        Me.TabPage31.Controls.Add(Me.Panel42)
        Me.TabPage31.Controls.Add(Me.NumericUpDown20)
        Me.TabPage31.Controls.Add(Me.CheckBox21)
        Me.TabPage31.Controls.Add(Me.Panel22)
        Me.TabPage31.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage31.Location = New System.Drawing.Point(4, 48)
        Me.TabPage31.Name = "TabPage軌跡"
        Me.TabPage31.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage31.Size = New System.Drawing.Size(176, 292)
        Me.TabPage31.TabIndex = 1
        Me.TabPage31.Text = "軌跡"
        Me.TabPage31.UseVisualStyleBackColor = True
        '
        'LinkLabel49
        '
        Me.LinkLabel49.AutoSize = True
        Me.LinkLabel49.Location = New System.Drawing.Point(16, 248)
        Me.LinkLabel49.Name = "LinkLabel軌跡作成"
        Me.LinkLabel49.Size = New System.Drawing.Size(72, 16)
        Me.LinkLabel49.TabIndex = 214
        Me.LinkLabel49.TabStop = True
        Me.LinkLabel49.Text = "軌跡作成"
        '
        'LinkLabel50
        '
        Me.LinkLabel50.AutoSize = True
        Me.LinkLabel50.Location = New System.Drawing.Point(16, 272)
        Me.LinkLabel50.Name = "LinkLabelスクリーンセーバー"
        Me.LinkLabel50.Size = New System.Drawing.Size(118, 16)
        Me.LinkLabel50.TabIndex = 213
        Me.LinkLabel50.TabStop = True
        Me.LinkLabel50.Text = "スクリーンセーバー"
        '
        'ComboBox47
        '
        Me.ComboBox47.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox47.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox47.FormattingEnabled = True
        Me.ComboBox47.Items.AddRange(New Object() {"対称なし", "X対称", "Y対称", "XY対称", "点対称"})
        Me.ComboBox47.Location = New System.Drawing.Point(72, 88)
        Me.ComboBox47.Name = "ComboBox対称"
        Me.ComboBox47.Size = New System.Drawing.Size(96, 28)
        Me.ComboBox47.TabIndex = 210
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label46.Location = New System.Drawing.Point(16, 72)
        Me.Label46.Name = "Label軌跡名"
        Me.Label46.Size = New System.Drawing.Size(184, 16)
        Me.Label46.TabIndex = 209
        Me.Label46.Text = "軌跡名"
        '
        'Panel42
        '
        Me.Panel42.Controls.Add(Me.CheckBox27)
        Me.Panel42.Controls.Add(Me.NumericUpDown28)
        Me.Panel42.Location = New System.Drawing.Point(8, 0)
        Me.Panel42.Name = "Panel角度"
        Me.Panel42.Size = New System.Drawing.Size(160, 40)
        Me.Panel42.TabIndex = 208
        '
        'TabPage59
        '
        Me.TabPage59.Controls.Add(Me.ScalePanel)
        Me.TabPage59.Controls.Add(Me.PictureBox73)
        Me.TabPage59.Controls.Add(Me.Panel72)
        Me.TabPage59.Controls.Add(Me.Panel71)
        Me.TabPage59.Controls.Add(Me.CropCenterCheckBox)
        Me.TabPage59.Controls.Add(Me.Crop4EdgeCheckBox)
        Me.TabPage59.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage59.Location = New System.Drawing.Point(4, 48)
        Me.TabPage59.Name = "TabPage切取"
        Me.TabPage59.Size = New System.Drawing.Size(176, 292)
        Me.TabPage59.TabIndex = 2
        Me.TabPage59.Text = "切取"
        Me.TabPage59.UseVisualStyleBackColor = True
        '
        'ScalePanel
        '
        Me.ScalePanel.Controls.Add(Me.Scale1RadioButton)
        Me.ScalePanel.Controls.Add(Me.Scale5RadioButton)
        Me.ScalePanel.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScalePanel.Location = New System.Drawing.Point(0, 72)
        Me.ScalePanel.Name = "Panel刻み"
        Me.ScalePanel.Size = New System.Drawing.Size(64, 40)
        Me.ScalePanel.TabIndex = 24
        '
        'Scale1RadioButton
        '
        Me.Scale1RadioButton.AutoSize = True
        Me.Scale1RadioButton.Location = New System.Drawing.Point(8, 16)
        Me.Scale1RadioButton.Name = "RadioButton1刻み"
        Me.Scale1RadioButton.Size = New System.Drawing.Size(58, 18)
        Me.Scale1RadioButton.TabIndex = 1
        Me.Scale1RadioButton.Text = "1刻み"
        Me.Scale1RadioButton.UseVisualStyleBackColor = True
        '
        'Scale5RadioButton
        '
        Me.Scale5RadioButton.AutoSize = True
        Me.Scale5RadioButton.Checked = True
        Me.Scale5RadioButton.Location = New System.Drawing.Point(8, 0)
        Me.Scale5RadioButton.Name = "RadioButton5刻み"
        Me.Scale5RadioButton.Size = New System.Drawing.Size(58, 18)
        Me.Scale5RadioButton.TabIndex = 0
        Me.Scale5RadioButton.TabStop = True
        Me.Scale5RadioButton.Text = "5刻み"
        Me.Scale5RadioButton.UseVisualStyleBackColor = True
        '
        'PictureBox73
        '
        Me.PictureBox73.Location = New System.Drawing.Point(40, 0)
        Me.PictureBox73.Name = "PictureBox切取"
        Me.PictureBox73.Size = New System.Drawing.Size(124, 124)
        Me.PictureBox73.TabIndex = 23
        Me.PictureBox73.TabStop = False
        '
        'Panel72
        '
        Me.Panel72.Controls.Add(Me.NumericUpDown66)
        Me.Panel72.Controls.Add(Me.NumericUpDown63)
        Me.Panel72.Controls.Add(Me.NumericUpDown65)
        Me.Panel72.Controls.Add(Me.NumericUpDown64)
        Me.Panel72.Controls.Add(Me.Label67)
        Me.Panel72.Location = New System.Drawing.Point(0, 128)
        Me.Panel72.Name = "Panel4端"
        Me.Panel72.Size = New System.Drawing.Size(176, 103)
        Me.Panel72.TabIndex = 20
        '
        'NumericUpDown66
        '
        Me.NumericUpDown66.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown66.Location = New System.Drawing.Point(64, 8)
        Me.NumericUpDown66.Name = "NumericUpDown切取上端"
        Me.NumericUpDown66.Size = New System.Drawing.Size(48, 23)
        Me.NumericUpDown66.TabIndex = 8
        Me.NumericUpDown66.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown66.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'NumericUpDown63
        '
        Me.NumericUpDown63.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown63.Location = New System.Drawing.Point(8, 48)
        Me.NumericUpDown63.Name = "NumericUpDown切取左端"
        Me.NumericUpDown63.Size = New System.Drawing.Size(48, 23)
        Me.NumericUpDown63.TabIndex = 11
        Me.NumericUpDown63.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown63.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'NumericUpDown65
        '
        Me.NumericUpDown65.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown65.Location = New System.Drawing.Point(64, 80)
        Me.NumericUpDown65.Name = "NumericUpDown切取下端"
        Me.NumericUpDown65.Size = New System.Drawing.Size(48, 23)
        Me.NumericUpDown65.TabIndex = 9
        Me.NumericUpDown65.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown65.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'NumericUpDown64
        '
        Me.NumericUpDown64.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown64.Location = New System.Drawing.Point(120, 48)
        Me.NumericUpDown64.Name = "NumericUpDown切取右端"
        Me.NumericUpDown64.Size = New System.Drawing.Size(48, 23)
        Me.NumericUpDown64.TabIndex = 10
        Me.NumericUpDown64.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown64.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(56, 32)
        Me.Label67.Name = "Label5"
        Me.Label67.Size = New System.Drawing.Size(66, 48)
        Me.Label67.TabIndex = 15
        Me.Label67.Text = "　  上" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "左  　 右" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　  下"
        '
        'Panel71
        '
        Me.Panel71.Controls.Add(Me.NumericUpDown61)
        Me.Panel71.Controls.Add(Me.Label68)
        Me.Panel71.Controls.Add(Me.NumericUpDown62)
        Me.Panel71.Controls.Add(Me.Label69)
        Me.Panel71.Controls.Add(Me.NumericUpDown60)
        Me.Panel71.Controls.Add(Me.Label70)
        Me.Panel71.Location = New System.Drawing.Point(0, 232)
        Me.Panel71.Name = "PanelXY幅"
        Me.Panel71.Size = New System.Drawing.Size(176, 80)
        Me.Panel71.TabIndex = 19
        '
        'NumericUpDown61
        '
        Me.NumericUpDown61.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown61.Location = New System.Drawing.Point(112, 8)
        Me.NumericUpDown61.Name = "NumericUpDown切取中心X"
        Me.NumericUpDown61.Size = New System.Drawing.Size(48, 23)
        Me.NumericUpDown61.TabIndex = 13
        Me.NumericUpDown61.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown61.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(8, 32)
        Me.Label68.Name = "Label8"
        Me.Label68.Size = New System.Drawing.Size(24, 16)
        Me.Label68.TabIndex = 18
        Me.Label68.Text = "幅"
        '
        'NumericUpDown62
        '
        Me.NumericUpDown62.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown62.Location = New System.Drawing.Point(112, 32)
        Me.NumericUpDown62.Name = "NumericUpDown切取中心Y"
        Me.NumericUpDown62.Size = New System.Drawing.Size(48, 23)
        Me.NumericUpDown62.TabIndex = 12
        Me.NumericUpDown62.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown62.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(88, 32)
        Me.Label69.Name = "Label7"
        Me.Label69.Size = New System.Drawing.Size(17, 16)
        Me.Label69.TabIndex = 17
        Me.Label69.Text = "Y"
        '
        'NumericUpDown60
        '
        Me.NumericUpDown60.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown60.Location = New System.Drawing.Point(32, 32)
        Me.NumericUpDown60.Name = "NumericUpDown切取幅"
        Me.NumericUpDown60.Size = New System.Drawing.Size(48, 23)
        Me.NumericUpDown60.TabIndex = 14
        Me.NumericUpDown60.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown60.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(88, 8)
        Me.Label70.Name = "Label6"
        Me.Label70.Size = New System.Drawing.Size(18, 16)
        Me.Label70.TabIndex = 16
        Me.Label70.Text = "X"
        '
        'CropCenterCheckBox
        '
        Me.CropCenterCheckBox.AutoSize = True
        Me.CropCenterCheckBox.Location = New System.Drawing.Point(8, 48)
        Me.CropCenterCheckBox.Name = "CheckBox切取中心"
        Me.CropCenterCheckBox.Size = New System.Drawing.Size(59, 20)
        Me.CropCenterCheckBox.TabIndex = 22
        Me.CropCenterCheckBox.Text = "中心"
        Me.CropCenterCheckBox.UseVisualStyleBackColor = True
        '
        'Crop4EdgeCheckBox
        '
        Me.Crop4EdgeCheckBox.AutoSize = True
        Me.Crop4EdgeCheckBox.Location = New System.Drawing.Point(8, 24)
        Me.Crop4EdgeCheckBox.Name = "CheckBox切取4端"
        Me.Crop4EdgeCheckBox.Size = New System.Drawing.Size(51, 20)
        Me.Crop4EdgeCheckBox.TabIndex = 21
        Me.Crop4EdgeCheckBox.Text = "4端"
        Me.Crop4EdgeCheckBox.UseVisualStyleBackColor = True
        '
        'DoodleTabPage
        '
        Me.DoodleTabPage.Controls.Add(Me.DoodleComboBox)
        Me.DoodleTabPage.Controls.Add(Me.DoodleFileCheckBox)
        Me.DoodleTabPage.Controls.Add(Me.DoodlePictureBox)
        Me.DoodleTabPage.Controls.Add(Me.DoodleNumberUpDown)
        Me.DoodleTabPage.Controls.Add(Me.ShowDoodleCheckBox)
        Me.DoodleTabPage.Controls.Add(Me.CreateDoodleCheckBox)
        Me.DoodleTabPage.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DoodleTabPage.Location = New System.Drawing.Point(4, 48)
        Me.DoodleTabPage.Name = "TabPage落書き"
        Me.DoodleTabPage.Size = New System.Drawing.Size(176, 292)
        Me.DoodleTabPage.TabIndex = 3
        Me.DoodleTabPage.Text = "落書き"
        Me.DoodleTabPage.UseVisualStyleBackColor = True
        '
        'DoodleComboBox
        '
        Me.DoodleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DoodleComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DoodleComboBox.FormattingEnabled = True
        Me.DoodleComboBox.Items.AddRange(New Object() {"なし"})
        Me.DoodleComboBox.Location = New System.Drawing.Point(16, 256)
        Me.DoodleComboBox.Name = "ComboBox落書き"
        Me.DoodleComboBox.Size = New System.Drawing.Size(240, 28)
        Me.DoodleComboBox.TabIndex = 77
        '
        'DoodleFileCheckBox
        '
        Me.DoodleFileCheckBox.AutoSize = True
        Me.DoodleFileCheckBox.Location = New System.Drawing.Point(16, 232)
        Me.DoodleFileCheckBox.Name = "CheckBox落書きFile指定"
        Me.DoodleFileCheckBox.Size = New System.Drawing.Size(112, 24)
        Me.DoodleFileCheckBox.TabIndex = 76
        Me.DoodleFileCheckBox.Text = "落書きFile"
        Me.DoodleFileCheckBox.UseVisualStyleBackColor = True
        '
        'DoodlePictureBox
        '
        Me.DoodlePictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DoodlePictureBox.Location = New System.Drawing.Point(16, 120)
        Me.DoodlePictureBox.Name = "PictureBox落書き"
        Me.DoodlePictureBox.Size = New System.Drawing.Size(144, 96)
        Me.DoodlePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.DoodlePictureBox.TabIndex = 75
        Me.DoodlePictureBox.TabStop = False
        '
        'DoodleNumberUpDown
        '
        Me.DoodleNumberUpDown.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DoodleNumberUpDown.Location = New System.Drawing.Point(32, 80)
        Me.DoodleNumberUpDown.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.DoodleNumberUpDown.Name = "NumericUpDown落書きNo"
        Me.DoodleNumberUpDown.Size = New System.Drawing.Size(56, 27)
        Me.DoodleNumberUpDown.TabIndex = 74
        Me.DoodleNumberUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.DoodleNumberUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ShowDoodleCheckBox
        '
        Me.ShowDoodleCheckBox.AutoSize = True
        Me.ShowDoodleCheckBox.Location = New System.Drawing.Point(16, 48)
        Me.ShowDoodleCheckBox.Name = "CheckBox落書き表示"
        Me.ShowDoodleCheckBox.Size = New System.Drawing.Size(123, 24)
        Me.ShowDoodleCheckBox.TabIndex = 1
        Me.ShowDoodleCheckBox.Text = "落書き表示"
        Me.ShowDoodleCheckBox.UseVisualStyleBackColor = True
        '
        'CreateDoodleCheckBox
        '
        Me.CreateDoodleCheckBox.AutoSize = True
        Me.CreateDoodleCheckBox.Location = New System.Drawing.Point(16, 16)
        Me.CreateDoodleCheckBox.Name = "CheckBox落書き作成"
        Me.CreateDoodleCheckBox.Size = New System.Drawing.Size(123, 24)
        Me.CreateDoodleCheckBox.TabIndex = 0
        Me.CreateDoodleCheckBox.Text = "落書き作成"
        Me.CreateDoodleCheckBox.UseVisualStyleBackColor = True
        '
        'OtherTabPage
        '
        Me.OtherTabPage.Controls.Add(Me.SlotNineLabel)
        Me.OtherTabPage.Controls.Add(Me.ChangeFolderCheckBox)
        Me.OtherTabPage.Controls.Add(Me.Check5CheckBox)
        Me.OtherTabPage.Controls.Add(Me.Check6MaskCheckBox)
        Me.OtherTabPage.Controls.Add(Me.StartupCheckBox)
        Me.OtherTabPage.Controls.Add(Me.ShortCutBonusCheckBox)
        Me.OtherTabPage.Controls.Add(Me.ProgramPathCheckBox)
        Me.OtherTabPage.Controls.Add(Me.ViewerSaveCheckBox)
        Me.OtherTabPage.Controls.Add(Me.MyPictureCheckBox)
        Me.OtherTabPage.Controls.Add(Me.DesktopCheckBox)
        Me.OtherTabPage.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OtherTabPage.Location = New System.Drawing.Point(4, 48)
        Me.OtherTabPage.Name = "TabPageその他"
        Me.OtherTabPage.Size = New System.Drawing.Size(176, 292)
        Me.OtherTabPage.TabIndex = 4
        Me.OtherTabPage.Text = "フォルダ"
        Me.OtherTabPage.UseVisualStyleBackColor = True
        '
        'SlotNineLabel
        '
        Me.SlotNineLabel.AutoSize = True
        Me.SlotNineLabel.Location = New System.Drawing.Point(8, 8)
        Me.SlotNineLabel.Name = "Label9"
        Me.SlotNineLabel.Size = New System.Drawing.Size(39, 20)
        Me.SlotNineLabel.TabIndex = 9
        Me.SlotNineLabel.Text = "開く"
        '
        'ChangeFolderCheckBox
        '
        Me.ChangeFolderCheckBox.AutoSize = True
        Me.ChangeFolderCheckBox.Location = New System.Drawing.Point(8, 96)
        Me.ChangeFolderCheckBox.Name = "CheckBox9変更フォルダ"
        Me.ChangeFolderCheckBox.Size = New System.Drawing.Size(125, 24)
        Me.ChangeFolderCheckBox.TabIndex = 8
        Me.ChangeFolderCheckBox.Text = "変更フォルダ"
        Me.ChangeFolderCheckBox.UseVisualStyleBackColor = True
        '
        'Check5CheckBox
        '
        Me.Check5CheckBox.AutoSize = True
        Me.Check5CheckBox.Location = New System.Drawing.Point(96, 8)
        Me.Check5CheckBox.Name = "CheckBox5"
        Me.Check5CheckBox.Size = New System.Drawing.Size(75, 24)
        Me.Check5CheckBox.TabIndex = 7
        Me.Check5CheckBox.Text = "ヘルプ"
        Me.Check5CheckBox.UseVisualStyleBackColor = True
        Me.Check5CheckBox.Visible = False
        '
        'Check6MaskCheckBox
        '
        Me.Check6MaskCheckBox.AutoSize = True
        Me.Check6MaskCheckBox.Location = New System.Drawing.Point(8, 64)
        Me.Check6MaskCheckBox.Name = "CheckBox6型マスク"
        Me.Check6MaskCheckBox.Size = New System.Drawing.Size(92, 24)
        Me.Check6MaskCheckBox.TabIndex = 6
        Me.Check6MaskCheckBox.Text = "型マスク"
        Me.Check6MaskCheckBox.UseVisualStyleBackColor = True
        '
        'StartupCheckBox
        '
        Me.StartupCheckBox.AutoSize = True
        Me.StartupCheckBox.Location = New System.Drawing.Point(8, 192)
        Me.StartupCheckBox.Name = "CheckBox7スタートアップ"
        Me.StartupCheckBox.Size = New System.Drawing.Size(129, 24)
        Me.StartupCheckBox.TabIndex = 5
        Me.StartupCheckBox.Text = "スタートアップ"
        Me.StartupCheckBox.UseVisualStyleBackColor = True
        '
        'ShortCutBonusCheckBox
        '
        Me.ShortCutBonusCheckBox.AutoSize = True
        Me.ShortCutBonusCheckBox.Location = New System.Drawing.Point(8, 128)
        Me.ShortCutBonusCheckBox.Name = "CheckBox8短切おまけ"
        Me.ShortCutBonusCheckBox.Size = New System.Drawing.Size(115, 24)
        Me.ShortCutBonusCheckBox.TabIndex = 4
        Me.ShortCutBonusCheckBox.Text = "短切おまけ"
        Me.ShortCutBonusCheckBox.UseVisualStyleBackColor = True
        '
        'ProgramPathCheckBox
        '
        Me.ProgramPathCheckBox.AutoSize = True
        Me.ProgramPathCheckBox.Location = New System.Drawing.Point(8, 160)
        Me.ProgramPathCheckBox.Name = "CheckBox3ﾌﾟﾛｸﾞﾗﾑ格納位置"
        Me.ProgramPathCheckBox.Size = New System.Drawing.Size(175, 24)
        Me.ProgramPathCheckBox.TabIndex = 3
        Me.ProgramPathCheckBox.Text = "ﾌﾟﾛｸﾞﾗﾑ格納位置"
        Me.ProgramPathCheckBox.UseVisualStyleBackColor = True
        '
        'ViewerSaveCheckBox
        '
        Me.ViewerSaveCheckBox.AutoSize = True
        Me.ViewerSaveCheckBox.Location = New System.Drawing.Point(8, 32)
        Me.ViewerSaveCheckBox.Name = "CheckBox4Viewer保存"
        Me.ViewerSaveCheckBox.Size = New System.Drawing.Size(125, 24)
        Me.ViewerSaveCheckBox.TabIndex = 2
        Me.ViewerSaveCheckBox.Text = "Viewer保存"
        Me.ViewerSaveCheckBox.UseVisualStyleBackColor = True
        '
        'MyPictureCheckBox
        '
        Me.MyPictureCheckBox.AutoSize = True
        Me.MyPictureCheckBox.Location = New System.Drawing.Point(8, 224)
        Me.MyPictureCheckBox.Name = "CheckBox2マイピクチャ"
        Me.MyPictureCheckBox.Size = New System.Drawing.Size(115, 24)
        Me.MyPictureCheckBox.TabIndex = 1
        Me.MyPictureCheckBox.Text = "マイピクチャ"
        Me.MyPictureCheckBox.UseVisualStyleBackColor = True
        '
        'DesktopCheckBox
        '
        Me.DesktopCheckBox.AutoSize = True
        Me.DesktopCheckBox.Location = New System.Drawing.Point(8, 256)
        Me.DesktopCheckBox.Name = "CheckBox1デスクトップ"
        Me.DesktopCheckBox.Size = New System.Drawing.Size(114, 24)
        Me.DesktopCheckBox.TabIndex = 0
        Me.DesktopCheckBox.Text = "デスクトップ"
        Me.DesktopCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DesktopCheckBox.UseVisualStyleBackColor = True
        '
        'MemoTabPage
        '
        Me.MemoTabPage.Controls.Add(Me.MemoNumberLabel)
        Me.MemoTabPage.Controls.Add(Me.MemoEraseLabel)
        Me.MemoTabPage.Controls.Add(Me.Memo4TextBox)
        Me.MemoTabPage.Controls.Add(Me.Memo3TextBox)
        Me.MemoTabPage.Controls.Add(Me.Memo2TextBox)
        Me.MemoTabPage.Controls.Add(Me.MemoLengthLabel)
        Me.MemoTabPage.Controls.Add(Me.MemoTextBox)
        Me.MemoTabPage.Location = New System.Drawing.Point(4, 48)
        Me.MemoTabPage.Name = "TabPageメモ"
        Me.MemoTabPage.Size = New System.Drawing.Size(176, 292)
        Me.MemoTabPage.TabIndex = 5
        Me.MemoTabPage.Text = "メモ欄"
        Me.MemoTabPage.UseVisualStyleBackColor = True
        '
        'MemoNumberLabel
        '
        Me.MemoNumberLabel.AutoSize = True
        Me.MemoNumberLabel.Location = New System.Drawing.Point(24, 272)
        Me.MemoNumberLabel.Name = "Labelメモ番号"
        Me.MemoNumberLabel.Size = New System.Drawing.Size(48, 16)
        Me.MemoNumberLabel.TabIndex = 36
        Me.MemoNumberLabel.Text = "<1/4>"
        '
        'MemoEraseLabel
        '
        Me.MemoEraseLabel.AutoSize = True
        Me.MemoEraseLabel.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MemoEraseLabel.ForeColor = System.Drawing.Color.Red
        Me.MemoEraseLabel.Location = New System.Drawing.Point(0, 272)
        Me.MemoEraseLabel.Name = "Labelメモ消し"
        Me.MemoEraseLabel.Size = New System.Drawing.Size(30, 20)
        Me.MemoEraseLabel.TabIndex = 37
        Me.MemoEraseLabel.Text = "×"
        '
        'Memo4TextBox
        '
        Me.Memo4TextBox.BackColor = System.Drawing.Color.LemonChiffon
        Me.Memo4TextBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Memo4TextBox.Location = New System.Drawing.Point(112, 32)
        Me.Memo4TextBox.MaxLength = 4000
        Me.Memo4TextBox.Multiline = True
        Me.Memo4TextBox.Name = "TextBoxメモ4"
        Me.Memo4TextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Memo4TextBox.Size = New System.Drawing.Size(160, 256)
        Me.Memo4TextBox.TabIndex = 35
        Me.Memo4TextBox.Text = "メモ欄はご自由にお使い下さい"
        '
        'Memo3TextBox
        '
        Me.Memo3TextBox.BackColor = System.Drawing.Color.LemonChiffon
        Me.Memo3TextBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Memo3TextBox.Location = New System.Drawing.Point(104, 24)
        Me.Memo3TextBox.MaxLength = 4000
        Me.Memo3TextBox.Multiline = True
        Me.Memo3TextBox.Name = "TextBoxメモ3"
        Me.Memo3TextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Memo3TextBox.Size = New System.Drawing.Size(160, 256)
        Me.Memo3TextBox.TabIndex = 34
        Me.Memo3TextBox.Text = "メモ欄はご自由にお使い下さい"
        '
        'Memo2TextBox
        '
        Me.Memo2TextBox.BackColor = System.Drawing.Color.LemonChiffon
        Me.Memo2TextBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Memo2TextBox.Location = New System.Drawing.Point(96, 16)
        Me.Memo2TextBox.MaxLength = 4000
        Me.Memo2TextBox.Multiline = True
        Me.Memo2TextBox.Name = "TextBoxメモ2"
        Me.Memo2TextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Memo2TextBox.Size = New System.Drawing.Size(160, 256)
        Me.Memo2TextBox.TabIndex = 33
        Me.Memo2TextBox.Text = "メモ欄はご自由にお使い下さい"
        '
        'MemoLengthLabel
        '
        Me.MemoLengthLabel.AutoSize = True
        Me.MemoLengthLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.MemoLengthLabel.Location = New System.Drawing.Point(88, 272)
        Me.MemoLengthLabel.Name = "LabelメモLength"
        Me.MemoLengthLabel.Size = New System.Drawing.Size(80, 16)
        Me.MemoLengthLabel.TabIndex = 32
        Me.MemoLengthLabel.Text = "0000/0000"
        '
        'MemoTextBox
        '
        Me.MemoTextBox.BackColor = System.Drawing.Color.LemonChiffon
        Me.MemoTextBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MemoTextBox.Location = New System.Drawing.Point(8, 8)
        Me.MemoTextBox.MaxLength = 4000
        Me.MemoTextBox.Multiline = True
        Me.MemoTextBox.Name = "TextBoxメモ"
        Me.MemoTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.MemoTextBox.Size = New System.Drawing.Size(160, 256)
        Me.MemoTextBox.TabIndex = 31
        Me.MemoTextBox.Text = "メモ欄はご自由にお使い下さい"
        '
        'Button32
        '
        Me.Button32.Location = New System.Drawing.Point(12, 574)
        Me.Button32.Name = "Button軌跡作成"
        Me.Button32.Size = New System.Drawing.Size(136, 32)
        Me.Button32.TabIndex = 207
        Me.Button32.Text = "軌跡作成"
        Me.Button32.UseVisualStyleBackColor = True
        Me.Button32.Visible = False
        '
        'CheckBox43
        '
        Me.CheckBox43.AutoSize = True
        Me.CheckBox43.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox43.Location = New System.Drawing.Point(528, 64)
        Me.CheckBox43.Name = "CheckBox説明書開く"
        Me.CheckBox43.Size = New System.Drawing.Size(118, 24)
        Me.CheckBox43.TabIndex = 208
        Me.CheckBox43.Text = "説明書開く"
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'CheckBox48
        '
        Me.CheckBox48.AutoSize = True
        Me.CheckBox48.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox48.Location = New System.Drawing.Point(296, 356)
        Me.CheckBox48.Name = "CheckBoxスライドショー"
        Me.CheckBox48.Size = New System.Drawing.Size(166, 24)
        Me.CheckBox48.TabIndex = 209
        Me.CheckBox48.Text = "スライドショー　　　"
        Me.CheckBox48.UseVisualStyleBackColor = True
        '
        'PictureBox51
        '
        Me.PictureBox51.Location = New System.Drawing.Point(40, 8)
        Me.PictureBox51.Name = "PictureBox文字色"
        Me.PictureBox51.Size = New System.Drawing.Size(72, 29)
        Me.PictureBox51.TabIndex = 210
        Me.PictureBox51.TabStop = False
        '
        'CheckBox52
        '
        Me.CheckBox52.AutoSize = True
        Me.CheckBox52.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox52.Location = New System.Drawing.Point(10, 8)
        Me.CheckBox52.Name = "CheckBox文字色"
        Me.CheckBox52.Size = New System.Drawing.Size(100, 24)
        Me.CheckBox52.TabIndex = 211
        Me.CheckBox52.Text = "            "
        Me.CheckBox52.UseVisualStyleBackColor = True
        '
        'Panel53
        '
        Me.Panel53.Controls.Add(Me.ThirdSelectionComboBox)
        Me.Panel53.Controls.Add(Me.FifthSelectionComboBox)
        Me.Panel53.Controls.Add(Me.PictureBox51)
        Me.Panel53.Controls.Add(Me.FourthSelectionComboBox)
        Me.Panel53.Controls.Add(Me.CheckBox52)
        Me.Panel53.Location = New System.Drawing.Point(286, 413)
        Me.Panel53.Name = "Panel文字色"
        Me.Panel53.Size = New System.Drawing.Size(288, 40)
        Me.Panel53.TabIndex = 212
        '
        'HScrollBar56
        '
        Me.HScrollBar56.LargeChange = 5
        Me.HScrollBar56.Location = New System.Drawing.Point(466, 355)
        Me.HScrollBar56.Maximum = 24
        Me.HScrollBar56.Minimum = 1
        Me.HScrollBar56.Name = "HScrollBarスラ毎"
        Me.HScrollBar56.Size = New System.Drawing.Size(96, 24)
        Me.HScrollBar56.TabIndex = 214
        Me.HScrollBar56.Value = 1
        '
        'NumericUpDown57
        '
        Me.NumericUpDown57.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDown57.Increment = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NumericUpDown57.Location = New System.Drawing.Point(410, 355)
        Me.NumericUpDown57.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NumericUpDown57.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown57.Name = "NumericUpDownスラ毎"
        Me.NumericUpDown57.Size = New System.Drawing.Size(56, 27)
        Me.NumericUpDown57.TabIndex = 213
        Me.NumericUpDown57.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown57.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(464, 355)
        Me.Label58.Name = "Labelスラ毎"
        Me.Label58.Size = New System.Drawing.Size(118, 23)
        Me.Label58.TabIndex = 215
        Me.Label58.Text = "毎 5秒"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ActionComboBox
        '
        Me.ActionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ActionComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionComboBox.FormattingEnabled = True
        Me.ActionComboBox.Items.AddRange(New Object() {"何かしたい", "壱弐参四伍六七八九拾壱弐参四伍六七八九拾"})
        Me.ActionComboBox.Location = New System.Drawing.Point(16, 576)
        Me.ActionComboBox.Name = "ComboBox何かしたい"
        Me.ActionComboBox.Size = New System.Drawing.Size(552, 28)
        Me.ActionComboBox.TabIndex = 216
        '
        'DispDescriptionTextBox
        '
        Me.DispDescriptionTextBox.BackColor = System.Drawing.Color.White
        Me.DispDescriptionTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DispDescriptionTextBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DispDescriptionTextBox.Location = New System.Drawing.Point(0, 48)
        Me.DispDescriptionTextBox.MaxLength = 40
        Me.DispDescriptionTextBox.Multiline = True
        Me.DispDescriptionTextBox.Name = "TextBoxDisp説明"
        Me.DispDescriptionTextBox.ReadOnly = True
        Me.DispDescriptionTextBox.Size = New System.Drawing.Size(280, 176)
        Me.DispDescriptionTextBox.TabIndex = 217
        Me.DispDescriptionTextBox.Text = "111111"
        '
        'WhatToDoLabel
        '
        Me.WhatToDoLabel.BackColor = System.Drawing.Color.Yellow
        Me.WhatToDoLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WhatToDoLabel.ForeColor = System.Drawing.Color.Red
        Me.WhatToDoLabel.Location = New System.Drawing.Point(160, 576)
        Me.WhatToDoLabel.Name = "Label何がしたいですか"
        Me.WhatToDoLabel.Size = New System.Drawing.Size(88, 24)
        Me.WhatToDoLabel.TabIndex = 218
        Me.WhatToDoLabel.Text = "何かしたいですか"
        Me.WhatToDoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StartSecondScrollBar
        '
        Me.StartSecondScrollBar.Location = New System.Drawing.Point(181, 483)
        Me.StartSecondScrollBar.Maximum = 39
        Me.StartSecondScrollBar.Minimum = -30
        Me.StartSecondScrollBar.Name = "HScrollBar開始秒"
        Me.StartSecondScrollBar.Size = New System.Drawing.Size(96, 24)
        Me.StartSecondScrollBar.TabIndex = 221
        Me.StartSecondScrollBar.Value = 1
        '
        'StartSecondUpDown
        '
        Me.StartSecondUpDown.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StartSecondUpDown.Location = New System.Drawing.Point(122, 483)
        Me.StartSecondUpDown.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.StartSecondUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.StartSecondUpDown.Name = "NumericUpDown開始秒"
        Me.StartSecondUpDown.Size = New System.Drawing.Size(56, 27)
        Me.StartSecondUpDown.TabIndex = 219
        Me.StartSecondUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.StartSecondUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'StartSecondCheckBox
        '
        Me.StartSecondCheckBox.AutoSize = True
        Me.StartSecondCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StartSecondCheckBox.Location = New System.Drawing.Point(18, 482)
        Me.StartSecondCheckBox.Name = "CheckBox開始秒"
        Me.StartSecondCheckBox.Size = New System.Drawing.Size(124, 24)
        Me.StartSecondCheckBox.TabIndex = 220
        Me.StartSecondCheckBox.Text = "開始秒      "
        Me.StartSecondCheckBox.UseVisualStyleBackColor = True
        '
        'StartSecondLabel
        '
        Me.StartSecondLabel.Location = New System.Drawing.Point(178, 483)
        Me.StartSecondLabel.Name = "Label開始秒"
        Me.StartSecondLabel.Size = New System.Drawing.Size(96, 23)
        Me.StartSecondLabel.TabIndex = 222
        Me.StartSecondLabel.Text = "開始秒　55秒"
        Me.StartSecondLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CommentTextBox
        '
        Me.CommentTextBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CommentTextBox.Location = New System.Drawing.Point(552, 576)
        Me.CommentTextBox.MaxLength = 10
        Me.CommentTextBox.Name = "TextBox注釈"
        Me.CommentTextBox.Size = New System.Drawing.Size(208, 27)
        Me.CommentTextBox.TabIndex = 223
        Me.CommentTextBox.Text = "壱弐参四伍六七八九拾"
        '
        'CommentCheckBox
        '
        Me.CommentCheckBox.AutoSize = True
        Me.CommentCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CommentCheckBox.Location = New System.Drawing.Point(480, 576)
        Me.CommentCheckBox.Name = "CheckBox注釈"
        Me.CommentCheckBox.Size = New System.Drawing.Size(283, 26)
        Me.CommentCheckBox.TabIndex = 224
        Me.CommentCheckBox.Text = "注釈　　　　　　　　　　　　　　"
        Me.CommentCheckBox.UseVisualStyleBackColor = True
        '
        'TenthLabel
        '
        Me.TenthLabel.Location = New System.Drawing.Point(472, 568)
        Me.TenthLabel.Name = "Label10"
        Me.TenthLabel.Size = New System.Drawing.Size(98, 40)
        Me.TenthLabel.TabIndex = 225
        '
        'SlideRightClickExitCheckBox
        '
        Me.SlideRightClickExitCheckBox.AutoSize = True
        Me.SlideRightClickExitCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlideRightClickExitCheckBox.Location = New System.Drawing.Point(16, 96)
        Me.SlideRightClickExitCheckBox.Name = "CheckBoxスラ右クリックで終了"
        Me.SlideRightClickExitCheckBox.Size = New System.Drawing.Size(141, 22)
        Me.SlideRightClickExitCheckBox.TabIndex = 54
        Me.SlideRightClickExitCheckBox.Text = "右クリックで終了"
        Me.SlideRightClickExitCheckBox.UseVisualStyleBackColor = True
        '
        'SlideSingleLoopCheckBox
        '
        Me.SlideSingleLoopCheckBox.AutoSize = True
        Me.SlideSingleLoopCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlideSingleLoopCheckBox.Location = New System.Drawing.Point(16, 72)
        Me.SlideSingleLoopCheckBox.Name = "CheckBoxスラ一巡のみ"
        Me.SlideSingleLoopCheckBox.Size = New System.Drawing.Size(144, 24)
        Me.SlideSingleLoopCheckBox.TabIndex = 50
        Me.SlideSingleLoopCheckBox.Text = "一巡のみ       "
        Me.SlideSingleLoopCheckBox.UseVisualStyleBackColor = True
        '
        'SlideShowNumberCheckBox
        '
        Me.SlideShowNumberCheckBox.AutoSize = True
        Me.SlideShowNumberCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlideShowNumberCheckBox.Location = New System.Drawing.Point(168, 48)
        Me.SlideShowNumberCheckBox.Name = "CheckBoxスラ番号表示"
        Me.SlideShowNumberCheckBox.Size = New System.Drawing.Size(99, 22)
        Me.SlideShowNumberCheckBox.TabIndex = 53
        Me.SlideShowNumberCheckBox.Text = "番号表示"
        Me.SlideShowNumberCheckBox.UseVisualStyleBackColor = True
        '
        'SlideRotateCheckBox
        '
        Me.SlideRotateCheckBox.AutoSize = True
        Me.SlideRotateCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlideRotateCheckBox.Location = New System.Drawing.Point(16, 48)
        Me.SlideRotateCheckBox.Name = "CheckBoxスラ縦長時横回転"
        Me.SlideRotateCheckBox.Size = New System.Drawing.Size(135, 22)
        Me.SlideRotateCheckBox.TabIndex = 52
        Me.SlideRotateCheckBox.Text = "縦長時横回転"
        Me.SlideRotateCheckBox.UseVisualStyleBackColor = True
        '
        'SlidePanel
        '
        Me.SlidePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SlidePanel.Controls.Add(Me.BackColorComboBox)
        Me.SlidePanel.Controls.Add(Me.SlideLabel1)
        Me.SlidePanel.Controls.Add(Me.SlideOrderComboBox)
        Me.SlidePanel.Controls.Add(Me.SlideBottomRightRadioButton)
        Me.SlidePanel.Controls.Add(Me.SlideCenterRadioButton)
        Me.SlidePanel.Controls.Add(Me.SlideRightClickExitCheckBox)
        Me.SlidePanel.Controls.Add(Me.SlideSingleLoopCheckBox)
        Me.SlidePanel.Controls.Add(Me.SlideShowNumberCheckBox)
        Me.SlidePanel.Controls.Add(Me.SlideRotateCheckBox)
        Me.SlidePanel.Location = New System.Drawing.Point(792, 408)
        Me.SlidePanel.Name = "Panelスライド"
        Me.SlidePanel.Size = New System.Drawing.Size(288, 160)
        Me.SlidePanel.TabIndex = 228
        '
        'BackColorComboBox
        '
        Me.BackColorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BackColorComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BackColorComboBox.FormattingEnabled = True
        Me.BackColorComboBox.Items.AddRange(New Object() {"背景色", "背景白", "背景黒", "背景灰", "背景無指定"})
        Me.BackColorComboBox.Location = New System.Drawing.Point(160, 128)
        Me.BackColorComboBox.Name = "ComboBox背景色"
        Me.BackColorComboBox.Size = New System.Drawing.Size(120, 28)
        Me.BackColorComboBox.TabIndex = 230
        '
        'SlideLabel1
        '
        Me.SlideLabel1.AutoSize = True
        Me.SlideLabel1.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlideLabel1.Location = New System.Drawing.Point(8, 8)
        Me.SlideLabel1.Name = "Label1スライド"
        Me.SlideLabel1.Size = New System.Drawing.Size(168, 20)
        Me.SlideLabel1.TabIndex = 58
        Me.SlideLabel1.Text = "スライドショー使用時"
        '
        'SlideOrderComboBox
        '
        Me.SlideOrderComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SlideOrderComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlideOrderComboBox.FormattingEnabled = True
        Me.SlideOrderComboBox.Items.AddRange(New Object() {"ファイル順", "大きさ順", "作成日時順", "更新日時順", "ランダム"})
        Me.SlideOrderComboBox.Location = New System.Drawing.Point(16, 128)
        Me.SlideOrderComboBox.Name = "ComboBoxスライドショー順番"
        Me.SlideOrderComboBox.Size = New System.Drawing.Size(136, 28)
        Me.SlideOrderComboBox.TabIndex = 57
        '
        'SlideBottomRightRadioButton
        '
        Me.SlideBottomRightRadioButton.AutoSize = True
        Me.SlideBottomRightRadioButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlideBottomRightRadioButton.Location = New System.Drawing.Point(168, 96)
        Me.SlideBottomRightRadioButton.Name = "RadioButtonスラ右下表示"
        Me.SlideBottomRightRadioButton.Size = New System.Drawing.Size(107, 24)
        Me.SlideBottomRightRadioButton.TabIndex = 56
        Me.SlideBottomRightRadioButton.TabStop = True
        Me.SlideBottomRightRadioButton.Text = "右下表示"
        Me.SlideBottomRightRadioButton.UseVisualStyleBackColor = True
        '
        'SlideCenterRadioButton
        '
        Me.SlideCenterRadioButton.AutoSize = True
        Me.SlideCenterRadioButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlideCenterRadioButton.Location = New System.Drawing.Point(168, 72)
        Me.SlideCenterRadioButton.Name = "RadioButtonスラ中央表示"
        Me.SlideCenterRadioButton.Size = New System.Drawing.Size(107, 24)
        Me.SlideCenterRadioButton.TabIndex = 55
        Me.SlideCenterRadioButton.TabStop = True
        Me.SlideCenterRadioButton.Text = "中央表示"
        Me.SlideCenterRadioButton.UseVisualStyleBackColor = True
        '
        'AlwaysCheckBox
        '
        Me.AlwaysCheckBox.AutoSize = True
        Me.AlwaysCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AlwaysCheckBox.Location = New System.Drawing.Point(288, 69)
        Me.AlwaysCheckBox.Name = "CheckBox常に"
        Me.AlwaysCheckBox.Size = New System.Drawing.Size(236, 20)
        Me.AlwaysCheckBox.TabIndex = 229
        Me.AlwaysCheckBox.Text = "無指定時常にサブディスプレイ ##"
        Me.AlwaysCheckBox.UseVisualStyleBackColor = True
        '
        'FirstComboBox
        '
        Me.FirstComboBox.FormattingEnabled = True
        Me.FirstComboBox.Location = New System.Drawing.Point(800, 293)
        Me.FirstComboBox.Name = "ComboBox1"
        Me.FirstComboBox.Size = New System.Drawing.Size(208, 20)
        Me.FirstComboBox.TabIndex = 230
        Me.FirstComboBox.Visible = False
        '
        'FirstSelectComboBox
        '
        Me.FirstSelectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FirstSelectComboBox.FormattingEnabled = True
        Me.FirstSelectComboBox.Location = New System.Drawing.Point(1000, 336)
        Me.FirstSelectComboBox.Name = "ComboBox1Select"
        Me.FirstSelectComboBox.Size = New System.Drawing.Size(208, 20)
        Me.FirstSelectComboBox.TabIndex = 231
        Me.FirstSelectComboBox.Visible = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(766, 607)
        Me.Controls.Add(Me.FirstSelectComboBox)
        Me.Controls.Add(Me.FirstComboBox)
        Me.Controls.Add(Me.SlidePanel)
        Me.Controls.Add(Me.CommentTextBox)
        Me.Controls.Add(Me.CommentCheckBox)
        Me.Controls.Add(Me.TenthLabel)
        Me.Controls.Add(Me.StartSecondUpDown)
        Me.Controls.Add(Me.StartSecondCheckBox)
        Me.Controls.Add(Me.WhatToDoLabel)
        Me.Controls.Add(Me.HScrollBar56)
        Me.Controls.Add(Me.NumericUpDown57)
        Me.Controls.Add(Me.Panel53)
        Me.Controls.Add(Me.CheckBox43)
        Me.Controls.Add(Me.TabControl29)
        Me.Controls.Add(Me.ComboBox18)
        Me.Controls.Add(Me.Button32)
        Me.Controls.Add(Me.ComboBox19)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.CheckBox17)
        Me.Controls.Add(Me.ImagePreview)
        Me.Controls.Add(Me.Button03)
        Me.Controls.Add(Me.ComboBox02)
        Me.Controls.Add(Me.CheckBox01)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.TwentySixthOptionCheckBox)
        Me.Controls.Add(Me.TwentyFifthOptionCheckBox)
        Me.Controls.Add(Me.TwentyFourthOptionCheckBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.TwentyThirdOptionCheckBox)
        Me.Controls.Add(Me.ExportButton)
        Me.Controls.Add(Me.TwentySecondOptionCheckBox)
        Me.Controls.Add(Me.TwentyFirstOptionCheckBox)
        Me.Controls.Add(Me.TwentiethOptionCheckBox)
        Me.Controls.Add(Me.NineteenthOptionCheckBox)
        Me.Controls.Add(Me.OptionsPanel)
        Me.Controls.Add(Me.SixthScrollBar)
        Me.Controls.Add(Me.FifthScrollBar)
        Me.Controls.Add(Me.FourthScrollBar)
        Me.Controls.Add(Me.ThirdScrollBar)
        Me.Controls.Add(Me.SecondScrollBar)
        Me.Controls.Add(Me.FourteenthOptionCheckBox)
        Me.Controls.Add(Me.FirstScrollBar)
        Me.Controls.Add(Me.ResetButton)
        Me.Controls.Add(Me.PreviewButton)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.PathTextBox)
        Me.Controls.Add(Me.NinthInfoLabel)
        Me.Controls.Add(Me.NumericUpDown10)
        Me.Controls.Add(Me.ThirteenthOptionCheckBox)
        Me.Controls.Add(Me.SearchTextBox)
        Me.Controls.Add(Me.EighthInfoLabel)
        Me.Controls.Add(Me.SeventhInfoLabel)
        Me.Controls.Add(Me.SixthValueSpinner)
        Me.Controls.Add(Me.SixthInfoLabel)
        Me.Controls.Add(Me.FifthValueSpinner)
        Me.Controls.Add(Me.FourthOptionCheckBox)
        Me.Controls.Add(Me.ThirdOptionCheckBox)
        Me.Controls.Add(Me.FourthValueSpinner)
        Me.Controls.Add(Me.FourthInfoLabel)
        Me.Controls.Add(Me.SecondOptionCheckBox)
        Me.Controls.Add(Me.SecondSelectionComboBox)
        Me.Controls.Add(Me.FirstOptionCheckBox)
        Me.Controls.Add(Me.ThirdValueSpinner)
        Me.Controls.Add(Me.SecondInfoLabel)
        Me.Controls.Add(Me.SecondValueSpinner)
        Me.Controls.Add(Me.ValueSpinner)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.SelectionComboBox)
        Me.Controls.Add(Me.ActionButton)
        Me.Controls.Add(Me.SeventhOptionCheckBox)
        Me.Controls.Add(Me.TwelfthOptionCheckBox)
        Me.Controls.Add(Me.TenthInfoLabel)
        Me.Controls.Add(Me.Label58)
        Me.Controls.Add(Me.FifthInfoLabel)
        Me.Controls.Add(Me.CheckBox48)
        Me.Controls.Add(Me.ActionComboBox)
        Me.Controls.Add(Me.SixthOptionCheckBox)
        Me.Controls.Add(Me.TenthOptionCheckBox)
        Me.Controls.Add(Me.EleventhOptionCheckBox)
        Me.Controls.Add(Me.FifthOptionCheckBox)
        Me.Controls.Add(Me.NinthOptionCheckBox)
        Me.Controls.Add(Me.EighthOptionCheckBox)
        Me.Controls.Add(Me.DispDescriptionTextBox)
        Me.Controls.Add(Me.SeventhScrollBar)
        Me.Controls.Add(Me.ThirdInfoLabel)
        Me.Controls.Add(Me.StartSecondScrollBar)
        Me.Controls.Add(Me.StartSecondLabel)
        Me.Controls.Add(Me.AlwaysCheckBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Viewerコマンド設定"
        CType(Me.ImagePreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ValueSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SecondValueSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThirdValueSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FourthValueSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FifthValueSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SixthValueSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OptionsPanel.ResumeLayout(False)
        Me.OptionsPanel.PerformLayout()
        CType(Me.NumericUpDown05, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox07, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown20, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel22.ResumeLayout(False)
        Me.Panel22.PerformLayout()
        Me.Panel41.ResumeLayout(False)
        Me.Panel41.PerformLayout()
        Me.Panel40.ResumeLayout(False)
        CType(Me.NumericUpDown36, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel39.ResumeLayout(False)
        CType(Me.NumericUpDown33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown28, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl29.ResumeLayout(False)
        Me.TabPage30.ResumeLayout(False)
        Me.TabPage30.PerformLayout()
        Me.TabPage31.ResumeLayout(False)
        Me.TabPage31.PerformLayout()
        Me.Panel42.ResumeLayout(False)
        Me.Panel42.PerformLayout()
        Me.TabPage59.ResumeLayout(False)
        Me.TabPage59.PerformLayout()
        Me.ScalePanel.ResumeLayout(False)
        Me.ScalePanel.PerformLayout()
        CType(Me.PictureBox73, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel72.ResumeLayout(False)
        Me.Panel72.PerformLayout()
        CType(Me.NumericUpDown66, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown63, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown65, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown64, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel71.ResumeLayout(False)
        Me.Panel71.PerformLayout()
        CType(Me.NumericUpDown61, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown62, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown60, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DoodleTabPage.ResumeLayout(False)
        Me.DoodleTabPage.PerformLayout()
        CType(Me.DoodlePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DoodleNumberUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OtherTabPage.ResumeLayout(False)
        Me.OtherTabPage.PerformLayout()
        Me.MemoTabPage.ResumeLayout(False)
        Me.MemoTabPage.PerformLayout()
        CType(Me.PictureBox51, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel53.ResumeLayout(False)
        Me.Panel53.PerformLayout()
        CType(Me.NumericUpDown57, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartSecondUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SlidePanel.ResumeLayout(False)
        Me.SlidePanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
