Partial Class ImageBrowserForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImageBrowserForm))
        Me.MainPictureBox = New System.Windows.Forms.PictureBox()
        Me.EditContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.MenuItemNine = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckedMenuItemOne = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckedMenuItemTwo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemEleven = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwelve = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwentyFive = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwentySix = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemThree = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemFour = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemFive = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemSeven = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemSix = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemEight = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemFifteen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemSixteen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemSeventeen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemEighteen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemNineteen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwenty = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwentyOne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwentyTwo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwentyThree = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwentyFour = New System.Windows.Forms.ToolStripMenuItem()
        Me.ThisImageMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageTestMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToDesktopMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SimplePrintCircleMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteCircleMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FirstSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItemThirtyOne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemThirteen = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecondSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItemFourteen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwentySeven = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwentyEight = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemTwentyNine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemThirty = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActionButton = New System.Windows.Forms.Button()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SecondPictureBox = New System.Windows.Forms.PictureBox()
        Me.ToolbarContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.ThirdSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.RecommendedSettingsMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItemThirtySeven = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemThirtyTwo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemThirtyThree = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemThirtyEight = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemThirtyNine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageCheckMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemForty = New System.Windows.Forms.ToolStripMenuItem()
        Me.SimplePrintMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecondaryMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemThirtyFour = New System.Windows.Forms.ToolStripMenuItem()
        Me.FourthSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItemThirtyFive = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItemThirtySix = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.HideDescriptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.PreviewPictureBox = New System.Windows.Forms.PictureBox()
        Me.FooterLabelTwo = New System.Windows.Forms.Label()
        Me.FooterLabelOne = New System.Windows.Forms.Label()
        Me.HintLabelThree = New System.Windows.Forms.Label()
        Me.ClickableLabel = New System.Windows.Forms.Label()
        Me.ThumbnailPictureBox = New System.Windows.Forms.PictureBox()
        Me.HintLabelTwo = New System.Windows.Forms.Label()
        Me.HintLabelOne = New System.Windows.Forms.Label()
        Me.ForceQuitButton2 = New System.Windows.Forms.Button()
        CType(Me.MainPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EditContextMenu.SuspendLayout()
        CType(Me.SecondPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolbarContextMenu.SuspendLayout()
        Me.ContentPanel.SuspendLayout()
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThumbnailPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainPictureBox
        '
        Me.MainPictureBox.BackColor = System.Drawing.Color.White
        Me.MainPictureBox.ContextMenuStrip = Me.EditContextMenu
        Me.MainPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.MainPictureBox.Name = "PictureBoxEnn"
        Me.MainPictureBox.Size = New System.Drawing.Size(520, 544)
        Me.MainPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.MainPictureBox.TabIndex = 0
        Me.MainPictureBox.TabStop = False
        Me.MainPictureBox.WaitOnLoad = True
        '
        'EditContextMenu
        '
        Me.EditContextMenu.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.EditContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemNine, Me.OpenMenuItem, Me.CheckedMenuItemOne, Me.CheckedMenuItemTwo, Me.MenuItemEleven, Me.MenuItemTwelve, Me.MenuItemTwentyFive, Me.MenuItemTen, Me.MenuItemTwentySix, Me.MenuItemThree, Me.MenuItemFifteen, Me.MenuItemTwenty, Me.ThisImageMenuItem2, Me.FirstSeparator, Me.MenuItemThirtyOne, Me.MenuItemThirteen, Me.SecondSeparator, Me.MenuItemFourteen, Me.MenuItemTwentySeven})
        Me.EditContextMenu.Name = "ContextMenuStrip1"
        Me.EditContextMenu.Size = New System.Drawing.Size(399, 594)
        '
        'MenuItemNine
        '
        Me.MenuItemNine.Enabled = False
        Me.MenuItemNine.Name = "一覧円陣表示をToolStripMenuItem"
        Me.MenuItemNine.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemNine.Text = "一覧円陣表示を"
        '
        'OpenMenuItem
        '
        Me.OpenMenuItem.Name = "画像読み込みToolStripMenuItem"
        Me.OpenMenuItem.Size = New System.Drawing.Size(398, 34)
        Me.OpenMenuItem.Text = "画像読み込み"
        Me.OpenMenuItem.Visible = False
        '
        'CheckedMenuItemOne
        '
        Me.CheckedMenuItemOne.CheckOnClick = True
        Me.CheckedMenuItemOne.Name = "円陣にファイル名を表示ToolStripMenuItem"
        Me.CheckedMenuItemOne.Size = New System.Drawing.Size(398, 34)
        Me.CheckedMenuItemOne.Text = "各円陣にファイル名を表示"
        '
        'CheckedMenuItemTwo
        '
        Me.CheckedMenuItemTwo.CheckOnClick = True
        Me.CheckedMenuItemTwo.Name = "滑らか表示ToolStripMenuItem"
        Me.CheckedMenuItemTwo.Size = New System.Drawing.Size(398, 34)
        Me.CheckedMenuItemTwo.Text = "滑らか表示"
        '
        'MenuItemEleven
        '
        Me.MenuItemEleven.Checked = True
        Me.MenuItemEleven.CheckOnClick = True
        Me.MenuItemEleven.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItemEleven.Name = "情報表示ToolStripMenuItem"
        Me.MenuItemEleven.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemEleven.Text = "円陣中央に情報表示"
        '
        'MenuItemTwelve
        '
        Me.MenuItemTwelve.CheckOnClick = True
        Me.MenuItemTwelve.Name = "画像にファイル名を表示ToolStripMenuItem"
        Me.MenuItemTwelve.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemTwelve.Text = "画像にファイル名を表示"
        '
        'MenuItemTwentyFive
        '
        Me.MenuItemTwentyFive.CheckOnClick = True
        Me.MenuItemTwentyFive.Name = "通常表示時に元型サイズ表示ToolStripMenuItem"
        Me.MenuItemTwentyFive.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemTwentyFive.Text = "通常表示時元型サイズ表示_使わず"
        Me.MenuItemTwentyFive.Visible = False
        '
        'MenuItemTen
        '
        Me.MenuItemTen.CheckOnClick = True
        Me.MenuItemTen.Name = "左右表示時元型サイズ表示ToolStripMenuItem"
        Me.MenuItemTen.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemTen.Text = "左右表示時元型サイズ表示"
        '
        'MenuItemTwentySix
        '
        Me.MenuItemTwentySix.CheckOnClick = True
        Me.MenuItemTwentySix.Name = "不透明ToolStripMenuItem"
        Me.MenuItemTwentySix.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemTwentySix.Text = "透明部分を不透明にする"
        '
        'MenuItemThree
        '
        Me.MenuItemThree.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemFour, Me.MenuItemFive, Me.MenuItemSeven, Me.MenuItemSix, Me.MenuItemEight})
        Me.MenuItemThree.Name = "S表示順番ToolStripMenuItem"
        Me.MenuItemThree.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemThree.Text = "表示順番"
        '
        'MenuItemFour
        '
        Me.MenuItemFour.Name = "ファイル名順ToolStripMenuItem"
        Me.MenuItemFour.Size = New System.Drawing.Size(206, 34)
        Me.MenuItemFour.Text = "ファイル名順"
        '
        'MenuItemFive
        '
        Me.MenuItemFive.Name = "大きさ順ToolStripMenuItem"
        Me.MenuItemFive.Size = New System.Drawing.Size(206, 34)
        Me.MenuItemFive.Text = "大きさ順"
        '
        'MenuItemSeven
        '
        Me.MenuItemSeven.Name = "作成日時順ToolStripMenuItem"
        Me.MenuItemSeven.Size = New System.Drawing.Size(206, 34)
        Me.MenuItemSeven.Text = "作成日時順"
        '
        'MenuItemSix
        '
        Me.MenuItemSix.Name = "更新日時順ToolStripMenuItem"
        Me.MenuItemSix.Size = New System.Drawing.Size(206, 34)
        Me.MenuItemSix.Text = "更新日時順"
        '
        'MenuItemEight
        '
        Me.MenuItemEight.Name = "ランダム順ToolStripMenuItem"
        Me.MenuItemEight.Size = New System.Drawing.Size(206, 34)
        Me.MenuItemEight.Text = "ランダム順"
        '
        'MenuItemFifteen
        '
        Me.MenuItemFifteen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemSixteen, Me.MenuItemSeventeen, Me.MenuItemEighteen, Me.MenuItemNineteen})
        Me.MenuItemFifteen.Name = "進む戻るToolStripMenuItem"
        Me.MenuItemFifteen.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemFifteen.Text = "やや多く進む戻る"
        '
        'MenuItemSixteen
        '
        Me.MenuItemSixteen.Name = "_36枚進むToolStripMenuItem"
        Me.MenuItemSixteen.Size = New System.Drawing.Size(170, 34)
        Me.MenuItemSixteen.Text = "36枚進む"
        '
        'MenuItemSeventeen
        '
        Me.MenuItemSeventeen.Name = "_36枚戻るToolStripMenuItem"
        Me.MenuItemSeventeen.Size = New System.Drawing.Size(170, 34)
        Me.MenuItemSeventeen.Text = "36枚戻る"
        '
        'MenuItemEighteen
        '
        Me.MenuItemEighteen.Name = "_72枚進むToolStripMenuItem"
        Me.MenuItemEighteen.Size = New System.Drawing.Size(170, 34)
        Me.MenuItemEighteen.Text = "72枚進む"
        '
        'MenuItemNineteen
        '
        Me.MenuItemNineteen.Name = "_72枚戻るToolStripMenuItem"
        Me.MenuItemNineteen.Size = New System.Drawing.Size(170, 34)
        Me.MenuItemNineteen.Text = "72枚戻る"
        '
        'MenuItemTwenty
        '
        Me.MenuItemTwenty.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemTwentyOne, Me.MenuItemTwentyTwo, Me.MenuItemTwentyThree, Me.MenuItemTwentyFour})
        Me.MenuItemTwenty.Name = "増分ToolStripMenuItem"
        Me.MenuItemTwenty.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemTwenty.Text = "<< >>移動枚数"
        '
        'MenuItemTwentyOne
        '
        Me.MenuItemTwentyOne.Name = "個12ToolStripMenuItem"
        Me.MenuItemTwentyOne.Size = New System.Drawing.Size(220, 34)
        Me.MenuItemTwentyOne.Text = "12枚 ( 360°)"
        '
        'MenuItemTwentyTwo
        '
        Me.MenuItemTwentyTwo.Name = "個10ToolStripMenuItem"
        Me.MenuItemTwentyTwo.Size = New System.Drawing.Size(220, 34)
        Me.MenuItemTwentyTwo.Text = "10枚 ( 300°）"
        '
        'MenuItemTwentyThree
        '
        Me.MenuItemTwentyThree.Name = "個6ToolStripMenuItem"
        Me.MenuItemTwentyThree.Size = New System.Drawing.Size(220, 34)
        Me.MenuItemTwentyThree.Text = "6枚  ( 180°)"
        '
        'MenuItemTwentyFour
        '
        Me.MenuItemTwentyFour.Name = "個5ToolStripMenuItem"
        Me.MenuItemTwentyFour.Size = New System.Drawing.Size(220, 34)
        Me.MenuItemTwentyFour.Text = "5枚  ( 150°）"
        '
        'ThisImageMenuItem2
        '
        Me.ThisImageMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImageTestMenuItem2, Me.CopyToDesktopMenuItem2, Me.SimplePrintCircleMenuItem2, Me.DeleteCircleMenuItem2})
        Me.ThisImageMenuItem2.Name = "この画像をToolStripMenuItem1"
        Me.ThisImageMenuItem2.Size = New System.Drawing.Size(398, 34)
        Me.ThisImageMenuItem2.Text = "この画像を_"
        '
        'ImageTestMenuItem2
        '
        Me.ImageTestMenuItem2.Enabled = False
        Me.ImageTestMenuItem2.Name = "画像確認テストToolStripMenuItem2"
        Me.ImageTestMenuItem2.Size = New System.Drawing.Size(293, 34)
        '
        'CopyToDesktopMenuItem2
        '
        Me.CopyToDesktopMenuItem2.Name = "デスクトップにコピーToolStripMenuItem1"
        Me.CopyToDesktopMenuItem2.Size = New System.Drawing.Size(293, 34)
        Me.CopyToDesktopMenuItem2.Text = "デスクトップにコピー "
        '
        'SimplePrintCircleMenuItem2
        '
        Me.SimplePrintCircleMenuItem2.Name = "簡易印刷円ToolStripMenuItem1"
        Me.SimplePrintCircleMenuItem2.Size = New System.Drawing.Size(293, 34)
        Me.SimplePrintCircleMenuItem2.Text = "簡易印刷"
        '
        'DeleteCircleMenuItem2
        '
        Me.DeleteCircleMenuItem2.Name = "削除する円ToolStripMenuItem3"
        Me.DeleteCircleMenuItem2.Size = New System.Drawing.Size(293, 34)
        Me.DeleteCircleMenuItem2.Text = "削除する"
        '
        'FirstSeparator
        '
        Me.FirstSeparator.Name = "ToolStripSeparator1"
        Me.FirstSeparator.Size = New System.Drawing.Size(395, 6)
        '
        'MenuItemThirtyOne
        '
        Me.MenuItemThirtyOne.ForeColor = System.Drawing.Color.Green
        Me.MenuItemThirtyOne.Name = "P64表示に変更ToolStripMenuItem"
        Me.MenuItemThirtyOne.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemThirtyOne.Text = "一覧３６陣表示に変更"
        '
        'MenuItemThirteen
        '
        Me.MenuItemThirteen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MenuItemThirteen.Name = "円陣を閉じるToolStripMenuItem"
        Me.MenuItemThirteen.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemThirteen.Text = "一覧円陣を閉じる"
        '
        'SecondSeparator
        '
        Me.SecondSeparator.Name = "ToolStripSeparator2"
        Me.SecondSeparator.Size = New System.Drawing.Size(395, 6)
        '
        'MenuItemFourteen
        '
        Me.MenuItemFourteen.ForeColor = System.Drawing.Color.Red
        Me.MenuItemFourteen.Name = "終了ToolStripMenuItem"
        Me.MenuItemFourteen.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemFourteen.Text = "閉じる  (Viewer終了)"
        '
        'MenuItemTwentySeven
        '
        Me.MenuItemTwentySeven.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemTwentyEight, Me.MenuItemTwentyNine, Me.MenuItemThirty})
        Me.MenuItemTwentySeven.Name = "Test後で消すToolStripMenuItem"
        Me.MenuItemTwentySeven.Size = New System.Drawing.Size(398, 34)
        Me.MenuItemTwentySeven.Text = "Test背景後で消す"
        Me.MenuItemTwentySeven.Visible = False
        '
        'MenuItemTwentyEight
        '
        Me.MenuItemTwentyEight.Name = "白後で消すToolStripMenuItem"
        Me.MenuItemTwentyEight.Size = New System.Drawing.Size(206, 34)
        Me.MenuItemTwentyEight.Text = "白後で消す"
        '
        'MenuItemTwentyNine
        '
        Me.MenuItemTwentyNine.Name = "黒後で消すToolStripMenuItem"
        Me.MenuItemTwentyNine.Size = New System.Drawing.Size(206, 34)
        Me.MenuItemTwentyNine.Text = "黒後で消す"
        '
        'MenuItemThirty
        '
        Me.MenuItemThirty.Name = "灰色後で消すToolStripMenuItem"
        Me.MenuItemThirty.Size = New System.Drawing.Size(206, 34)
        Me.MenuItemThirty.Text = "灰色後で消す"
        '
        'ActionButton
        '
        Me.ActionButton.Location = New System.Drawing.Point(448, 8)
        Me.ActionButton.Name = "Button1"
        Me.ActionButton.Size = New System.Drawing.Size(56, 32)
        Me.ActionButton.TabIndex = 1
        Me.ActionButton.Text = "Button"
        Me.ActionButton.UseVisualStyleBackColor = True
        Me.ActionButton.Visible = False
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Enabled = True
        Me.RefreshTimer.Interval = 32
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.BackColor = System.Drawing.Color.Red
        Me.StatusLabel.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusLabel.ForeColor = System.Drawing.Color.Yellow
        Me.StatusLabel.Location = New System.Drawing.Point(192, 240)
        Me.StatusLabel.Name = "LabelWait"
        Me.StatusLabel.Size = New System.Drawing.Size(53, 22)
        Me.StatusLabel.TabIndex = 2
        Me.StatusLabel.Text = "Wait"
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.StatusLabel.Visible = False
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'SecondPictureBox
        '
        Me.SecondPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SecondPictureBox.ContextMenuStrip = Me.ToolbarContextMenu
        Me.SecondPictureBox.Location = New System.Drawing.Point(0, 32)
        Me.SecondPictureBox.Name = "PictureBox64各"
        Me.SecondPictureBox.Size = New System.Drawing.Size(512, 512)
        Me.SecondPictureBox.TabIndex = 3
        Me.SecondPictureBox.TabStop = False
        '
        'ToolbarContextMenu
        '
        Me.ToolbarContextMenu.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.ToolbarContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ThirdSeparator, Me.RecommendedSettingsMenuItem2, Me.MenuSeparator2, Me.MenuItemThirtySeven, Me.MenuItemThirtyTwo, Me.MenuItemThirtyThree, Me.MenuItemThirtyEight, Me.MenuItemThirtyNine, Me.MenuItemThirtyFour, Me.FourthSeparator, Me.MenuItemThirtyFive, Me.MenuItemThirtySix})
        Me.ToolbarContextMenu.Name = "ContextMenuStripP36"
        Me.ToolbarContextMenu.Size = New System.Drawing.Size(327, 328)
        '
        'ThirdSeparator
        '
        Me.ThirdSeparator.Name = "ToolStripSeparator3"
        Me.ThirdSeparator.Size = New System.Drawing.Size(323, 6)
        '
        'RecommendedSettingsMenuItem2
        '
        Me.RecommendedSettingsMenuItem2.Name = "おすすめ設定おすすめ設定36ToolStripMenuItem"
        Me.RecommendedSettingsMenuItem2.Size = New System.Drawing.Size(326, 34)
        Me.RecommendedSettingsMenuItem2.Text = "おすすめ設定"
        '
        'MenuSeparator2
        '
        Me.MenuSeparator2.Name = "ToolStripSeparator5"
        Me.MenuSeparator2.Size = New System.Drawing.Size(323, 6)
        '
        'MenuItemThirtySeven
        '
        Me.MenuItemThirtySeven.Name = "P最前面に表示ToolStripMenuItem"
        Me.MenuItemThirtySeven.Size = New System.Drawing.Size(326, 34)
        Me.MenuItemThirtySeven.Text = "最前面に表示"
        '
        'MenuItemThirtyTwo
        '
        Me.MenuItemThirtyTwo.Name = "Pファイルの場所を開くToolStripMenuItem"
        Me.MenuItemThirtyTwo.Size = New System.Drawing.Size(326, 34)
        Me.MenuItemThirtyTwo.Text = "ファイルの場所を開く"
        '
        'MenuItemThirtyThree
        '
        Me.MenuItemThirtyThree.Name = "P詳細情報を開くToolStripMenuItem"
        Me.MenuItemThirtyThree.Size = New System.Drawing.Size(326, 34)
        Me.MenuItemThirtyThree.Text = "詳細情報を開く"
        '
        'MenuItemThirtyEight
        '
        Me.MenuItemThirtyEight.CheckOnClick = True
        Me.MenuItemThirtyEight.Name = "P左右表示時元型サイズ表示ToolStripMenuItem"
        Me.MenuItemThirtyEight.Size = New System.Drawing.Size(326, 34)
        Me.MenuItemThirtyEight.Text = "左右表示時元型サイズ表示"
        '
        'MenuItemThirtyNine
        '
        Me.MenuItemThirtyNine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImageCheckMenuItem2, Me.MenuItemForty, Me.SimplePrintMenuItem2, Me.DeleteMenuItem2, Me.SecondaryMenuItem2})
        Me.MenuItemThirtyNine.Name = "この画像をToolStripMenuItem"
        Me.MenuItemThirtyNine.Size = New System.Drawing.Size(326, 34)
        Me.MenuItemThirtyNine.Text = "_この画像を"
        '
        'ImageCheckMenuItem2
        '
        Me.ImageCheckMenuItem2.Enabled = False
        Me.ImageCheckMenuItem2.Name = "画像確認テストToolStripMenuItem1"
        Me.ImageCheckMenuItem2.Size = New System.Drawing.Size(286, 34)
        Me.ImageCheckMenuItem2.Text = "この画像を"
        '
        'MenuItemForty
        '
        Me.MenuItemForty.Name = "デスクトップにコピーToolStripMenuItem"
        Me.MenuItemForty.Size = New System.Drawing.Size(286, 34)
        Me.MenuItemForty.Text = "デスクトップにコピー"
        '
        'SimplePrintMenuItem2
        '
        Me.SimplePrintMenuItem2.Name = "簡易印刷36ToolStripMenuItem"
        Me.SimplePrintMenuItem2.Size = New System.Drawing.Size(286, 34)
        Me.SimplePrintMenuItem2.Text = "簡易印刷"
        '
        'DeleteMenuItem2
        '
        Me.DeleteMenuItem2.Name = "削除する36ToolStripMenuItem"
        Me.DeleteMenuItem2.Size = New System.Drawing.Size(286, 34)
        Me.DeleteMenuItem2.Text = "削除する"
        '
        'SecondaryMenuItem2
        '
        Me.SecondaryMenuItem2.Enabled = False
        Me.SecondaryMenuItem2.Name = "AaaaaaaToolStripMenuItem"
        Me.SecondaryMenuItem2.Size = New System.Drawing.Size(286, 34)
        '
        'MenuItemThirtyFour
        '
        Me.MenuItemThirtyFour.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MenuItemThirtyFour.Name = "P円陣を開くToolStripMenuItem"
        Me.MenuItemThirtyFour.Size = New System.Drawing.Size(326, 34)
        Me.MenuItemThirtyFour.Text = "一覧円陣を開く"
        '
        'FourthSeparator
        '
        Me.FourthSeparator.Name = "ToolStripSeparator4"
        Me.FourthSeparator.Size = New System.Drawing.Size(323, 6)
        '
        'MenuItemThirtyFive
        '
        Me.MenuItemThirtyFive.ForeColor = System.Drawing.Color.Green
        Me.MenuItemThirtyFive.Name = "P36陣を閉じるToolStripMenuItem"
        Me.MenuItemThirtyFive.Size = New System.Drawing.Size(326, 34)
        Me.MenuItemThirtyFive.Text = "一覧36陣を閉じる"
        '
        'MenuItemThirtySix
        '
        Me.MenuItemThirtySix.ForeColor = System.Drawing.Color.Red
        Me.MenuItemThirtySix.Name = "P終了ToolStripMenuItem"
        Me.MenuItemThirtySix.Size = New System.Drawing.Size(326, 34)
        Me.MenuItemThirtySix.Text = "閉じる（Viewer終了）"
        '
        'ContentPanel
        '
        Me.ContentPanel.Controls.Add(Me.HideDescriptionCheckBox)
        Me.ContentPanel.Controls.Add(Me.PreviewPictureBox)
        Me.ContentPanel.Controls.Add(Me.FooterLabelTwo)
        Me.ContentPanel.Controls.Add(Me.FooterLabelOne)
        Me.ContentPanel.Controls.Add(Me.HintLabelThree)
        Me.ContentPanel.Controls.Add(Me.ClickableLabel)
        Me.ContentPanel.Controls.Add(Me.ThumbnailPictureBox)
        Me.ContentPanel.Controls.Add(Me.HintLabelTwo)
        Me.ContentPanel.Controls.Add(Me.HintLabelOne)
        Me.ContentPanel.Controls.Add(Me.SecondPictureBox)
        Me.ContentPanel.Location = New System.Drawing.Point(448, 8)
        Me.ContentPanel.Name = "Panel1"
        Me.ContentPanel.Size = New System.Drawing.Size(552, 576)
        Me.ContentPanel.TabIndex = 4
        '
        'HideDescriptionCheckBox
        '
        Me.HideDescriptionCheckBox.BackColor = System.Drawing.Color.Snow
        Me.HideDescriptionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HideDescriptionCheckBox.ForeColor = System.Drawing.Color.Black
        Me.HideDescriptionCheckBox.Location = New System.Drawing.Point(8, 552)
        Me.HideDescriptionCheckBox.Name = "CheckBox説明msg消す"
        Me.HideDescriptionCheckBox.Size = New System.Drawing.Size(104, 24)
        Me.HideDescriptionCheckBox.TabIndex = 14
        Me.HideDescriptionCheckBox.Text = "説明メッセージ消す"
        Me.HideDescriptionCheckBox.UseVisualStyleBackColor = False
        Me.HideDescriptionCheckBox.Visible = False
        '
        'PreviewPictureBox
        '
        Me.PreviewPictureBox.BackColor = System.Drawing.Color.Snow
        Me.PreviewPictureBox.Location = New System.Drawing.Point(512, 360)
        Me.PreviewPictureBox.Name = "PictureBoxスクロールバー1"
        Me.PreviewPictureBox.Size = New System.Drawing.Size(40, 176)
        Me.PreviewPictureBox.TabIndex = 13
        Me.PreviewPictureBox.TabStop = False
        '
        'FooterLabelTwo
        '
        Me.FooterLabelTwo.BackColor = System.Drawing.Color.Red
        Me.FooterLabelTwo.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FooterLabelTwo.ForeColor = System.Drawing.Color.Yellow
        Me.FooterLabelTwo.Location = New System.Drawing.Point(536, 280)
        Me.FooterLabelTwo.Name = "Label2"
        Me.FooterLabelTwo.Size = New System.Drawing.Size(40, 40)
        Me.FooterLabelTwo.TabIndex = 12
        Me.FooterLabelTwo.Text = "×"
        Me.FooterLabelTwo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.FooterLabelTwo.Visible = False
        '
        'FooterLabelOne
        '
        Me.FooterLabelOne.BackColor = System.Drawing.Color.Yellow
        Me.FooterLabelOne.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FooterLabelOne.ForeColor = System.Drawing.Color.Red
        Me.FooterLabelOne.Location = New System.Drawing.Point(536, 208)
        Me.FooterLabelOne.Name = "Label1"
        Me.FooterLabelOne.Size = New System.Drawing.Size(40, 40)
        Me.FooterLabelOne.TabIndex = 11
        Me.FooterLabelOne.Text = "◎"
        Me.FooterLabelOne.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.FooterLabelOne.Visible = False
        '
        'HintLabelThree
        '
        Me.HintLabelThree.BackColor = System.Drawing.Color.Red
        Me.HintLabelThree.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabelThree.ForeColor = System.Drawing.Color.Yellow
        Me.HintLabelThree.Location = New System.Drawing.Point(512, 0)
        Me.HintLabelThree.Name = "Label36バツ"
        Me.HintLabelThree.Size = New System.Drawing.Size(40, 40)
        Me.HintLabelThree.TabIndex = 8
        Me.HintLabelThree.Text = "×"
        Me.HintLabelThree.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ClickableLabel
        '
        Me.ClickableLabel.BackColor = System.Drawing.Color.Yellow
        Me.ClickableLabel.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ClickableLabel.ForeColor = System.Drawing.Color.Red
        Me.ClickableLabel.Location = New System.Drawing.Point(512, 536)
        Me.ClickableLabel.Name = "Label64円陣へ"
        Me.ClickableLabel.Size = New System.Drawing.Size(40, 40)
        Me.ClickableLabel.TabIndex = 10
        Me.ClickableLabel.Text = "◎"
        Me.ClickableLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ThumbnailPictureBox
        '
        Me.ThumbnailPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ThumbnailPictureBox.Location = New System.Drawing.Point(512, 40)
        Me.ThumbnailPictureBox.Name = "PictureBox64ボタン"
        Me.ThumbnailPictureBox.Size = New System.Drawing.Size(40, 320)
        Me.ThumbnailPictureBox.TabIndex = 9
        Me.ThumbnailPictureBox.TabStop = False
        '
        'HintLabelTwo
        '
        Me.HintLabelTwo.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabelTwo.Location = New System.Drawing.Point(0, 544)
        Me.HintLabelTwo.Name = "Labelパネル下"
        Me.HintLabelTwo.Size = New System.Drawing.Size(512, 32)
        Me.HintLabelTwo.TabIndex = 6
        Me.HintLabelTwo.Text = "下"
        Me.HintLabelTwo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HintLabelOne
        '
        Me.HintLabelOne.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabelOne.Location = New System.Drawing.Point(0, 0)
        Me.HintLabelOne.Name = "Labelパネル上"
        Me.HintLabelOne.Size = New System.Drawing.Size(512, 32)
        Me.HintLabelOne.TabIndex = 5
        Me.HintLabelOne.Text = "上　壱弐参四伍六七八九拾　百千万億兆"
        Me.HintLabelOne.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ForceQuitButton2
        '
        Me.ForceQuitButton2.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForceQuitButton2.Location = New System.Drawing.Point(168, 272)
        Me.ForceQuitButton2.Name = "Button設定中強制終了"
        Me.ForceQuitButton2.Size = New System.Drawing.Size(104, 39)
        Me.ForceQuitButton2.TabIndex = 5
        Me.ForceQuitButton2.Text = "強制終了"
        Me.ForceQuitButton2.UseVisualStyleBackColor = True
        '
        'ImageBrowserForm
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(552, 546)
        Me.Controls.Add(Me.ForceQuitButton2)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.ActionButton)
        Me.Controls.Add(Me.MainPictureBox)
        Me.Controls.Add(Me.ContentPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form円と36"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "円陣一覧"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.White
        CType(Me.MainPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EditContextMenu.ResumeLayout(False)
        CType(Me.SecondPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolbarContextMenu.ResumeLayout(False)
        Me.ContentPanel.ResumeLayout(False)
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThumbnailPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ThisImageMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageTestMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToDesktopMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SimplePrintCircleMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteCircleMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecommendedSettingsMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageCheckMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SimplePrintMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondaryMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HideDescriptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ForceQuitButton2 As System.Windows.Forms.Button

End Class
