''' <summary>
''' The names the files give the controls of this form. InitializeComponent makes each control
''' under its Designer name; JoinControlNames points every other name at that same control.
''' </summary>
Partial Public Class MainForm

    ' Designer names (MainForm.InitializeComponent.Designer.vb)
    Friend Buttonトレイ開く, ButtonSort3, Button選択のみ, Button除外のみ, Button追加のみ, Button条件で選択, Buttonリスト読込 As Button
    Friend Buttonリスト保存, Buttonフォルダ読込, Buttonファイル読込, Button削除 As Button
    Friend PictureBoxAll, PictureBoxCG, PictureBoxVbar As PictureBox
    Friend ContextMenuStripDummy, ContextMenuStrip1, ContextMenuStripIcon As ContextMenuStrip
    Friend なしToolStripMenuItem, Fフォルダ名ToolStripMenuItem, ToolStripMenuItemファイル名表示, この画像をViewerで表示ToolStripMenuItem As ToolStripMenuItem
    Friend 選択非選択を反転ToolStripMenuItem, 完全一致画像を除外ToolStripMenuItem, ダブりファイルのみ残すToolStripMenuItem As ToolStripMenuItem
    Friend 画像のフォルダを選択ToolStripMenuItem, 画像のフォルダを比選択ToolStripMenuItem, 画像と同じファイル名を選択ToolStripMenuItem As ToolStripMenuItem
    Friend 画像と内容の同じ画像を選択ToolStripMenuItem, 画像をデスクトップにコピーToolStripMenuItem, この画像を一覧から除外ToolStripMenuItem As ToolStripMenuItem
    Friend この画像をゴミ箱へ送るToolStripMenuItem, 選択画像全てをデスクトップにコピーToolStripMenuItem1, 選択画像全てを一覧から除外ToolStripMenuItem As ToolStripMenuItem
    Friend 選択画像全てをゴミ箱に送るToolStripMenuItem, 選択画像以外を一覧から除外ToolStripMenuItem, GIF動画以外を一覧から除外ToolStripMenuItem As ToolStripMenuItem
    Friend 読み込み不能画像を一覧から除外ToolStripMenuItem, 指定フォルダの画像をToolStripMenuItem, 指定フォルダの画像を全て除外ToolStripMenuItem As ToolStripMenuItem
    Friend 画像集めToolStripMenuItem, 終了ToolStripMenuItem As ToolStripMenuItem
    Friend ToolStripSeparator4, ToolStripSeparator1, ToolStripSeparator2, ToolStripSeparator3 As ToolStripSeparator
    Friend ToolStripSeparator5 As ToolStripSeparator
    Friend ToolStripTextBox指定フォルダ As ToolStripTextBox
    Friend LabelFolda, LabelFileName, LabelSize, Label選択数, Label上下, Label該当Gifアニメ, Label該当評価 As Label
    Friend Label該当Y, Label該当X, Label該当更新, Label該当作成, Label作成_, Label選択予定, LabelY範囲_, LabelX範囲_ As Label
    Friend Label更新_, Label作成日時, Label更新日時, Label評価 As Label
    Friend CheckBox全選択, CheckBox全解除, CheckBoxGIFアニメ, CheckBoxY最大, CheckBoxY最小, CheckBoxX最大, CheckBoxX最小 As CheckBox
    Friend CheckBox星5, CheckBox星4, CheckBox星3, CheckBox星2, CheckBox星1, CheckBox星なし, CheckBox星評価 As CheckBox
    Friend CheckBox大きくする, CheckBox更新日時, CheckBox作成日時, CheckBox日付, CheckBoxY範囲, CheckBoxX範囲, CheckBox元型サイズ表示 As CheckBox
    Friend CheckBox全反転, CheckBox選択Dummy表示のみ, CheckBox削除禁止, CheckBox移動だけで表示, CheckBoxファイルサイズ表示 As CheckBox
    Friend CheckBox画像サイズ表示, CheckBox評価表示, CheckBoxダブり除外, CheckBoxマルチディスプレイ, CheckBoxViewer起動 As CheckBox
    Friend Panel1 As Panel
    Friend ComboBoxMD As ComboBox
    Friend NumericUpDownY最大, NumericUpDownY最小, NumericUpDownX最大, NumericUpDownX最小 As NumericUpDown
    Friend DateTimePicker更新前, DateTimePicker作成後, DateTimePicker作成前, DateTimePicker更新後 As DateTimePicker
    Friend Tick, Tick5 As System.Windows.Forms.Timer
    Friend OpenFileDialogリスト, OpenFileDialog単一ファイル As OpenFileDialog
    Friend FolderBrowserDialog表示 As FolderBrowserDialog
    Friend BackgroundWorker更新 As System.ComponentModel.BackgroundWorker
    Friend VScrollBar1 As VScrollBar
    Friend SaveFileDialog保存 As SaveFileDialog
    Friend NotifyIcon1 As NotifyIcon

    ' Names used by the code files
    Friend ScreenComboBox, cmb_画面, ComboBoxWindowTypeCG As ComboBox
    Friend ScreenCheckBox, ViewerCheckBox, MarkCheckBox, Chk_最大化 As CheckBox
    Friend Chk_原寸表示, Chk_鍵時刻, Chk_時刻, Chk_日付絞込, Chk_範囲A, Chk_範囲A最小, Chk_範囲A最大, Chk_範囲B, Chk_範囲B最小 As CheckBox
    Friend Chk_範囲B最大, Chk_部屋絞込, Chk_部屋0, Chk_部屋1, Chk_部屋2, Chk_部屋3, Chk_部屋4, Chk_部屋5, Chk_連番 As CheckBox
    Friend ViewToggleButton, CompactViewItem, ShowSelectionItem, CurrentCheckBox, ActionButton As CheckBox
    Friend CheckBox11, LinkLabel36, LinkLabel27, LinkLabel45, RangeFilterCheckBox1, RangeFilterCheckBox2 As CheckBox
    Friend OptionCheckBox1, OptionCheckBox2, OptionCheckBox3, TypeFilterCheckBox, TypeCheckBox1 As CheckBox
    Friend TypeCheckBox2, TypeCheckBox3, TypeCheckBox4, TypeCheckBox5, TypeCheckBox6, DateFilterCheckBox1 As CheckBox
    Friend DateFilterCheckBox2, RangeMinCheckBox1, RangeMaxCheckBox1, RangeMinCheckBox2, RangeMaxCheckBox2 As CheckBox
    Friend Button2, Button4, Button58, SubButton11, ImageEditCheckBox, DownloadOperatorComboBox4 As CheckBox
    Friend DownloadOperatorComboBox1, DownloadOperatorComboBox3, DownloadOperatorComboBox5, CheckBox1 As CheckBox
    Friend PixivOperatorComboBox4, CheckBox2, l_履歴p_l, tbr_履歴p, pb_履歴p_l, tb_履歴p, pb_履歴p_r2, tb_履歴p_r As CheckBox
    Friend tb_履歴p_l3, tb_履歴p_l2, tb_履歴p_l, tbr履歴p_r, tbr履歴p_l2, l_履歴p_p, tb_履歴p_p, l_履歴p_height As CheckBox
    Friend l_履歴p_left, cb_履歴p_同期, tb_履歴p_zoom, nud_履歴p_拡大縮小速度, cb_重複, cb_全画面, subFvHyokaLabo As CheckBox
    Friend 元型サイズ表示Menu_BigCG, 元型サイズ表示ToolStripMenuItem As CheckBox
    Friend MaxWidthUpDown, MinWidthUpDown, MaxHeightUpDown, MinHeightUpDown, Nud_範囲A最小, Nud_範囲A最大 As NumericUpDown
    Friend Nud_範囲B最小, Nud_範囲B最大, RangeMinUpDown1, RangeMaxUpDown1, RangeMinUpDown2, RangeMaxUpDown2 As NumericUpDown
    Friend l_履歴p_r, pb_履歴p_r, l_履歴p_l2, pb_履歴p_l2 As NumericUpDown
    Friend UpdatedToPicker, CreatedToPicker, UpdatedFromPicker, CreatedFromPicker, Dtp_鍵時刻From As DateTimePicker
    Friend Dtp_鍵時刻To, Dtp_時刻From, Dtp_時刻To, DateFromPicker1, DateToPicker1, DateFromPicker2, DateToPicker2 As DateTimePicker
    Friend tb_履歴p_history, nud_履歴Interval, tb_履歴p_backcolor, nud_履歴center As DateTimePicker
    Friend SlidePanel, Pnl_絞込, SettingsPanel, p_履歴 As Panel
    Friend SlideBasePanel, NameLabel, FolderNameLabel, ModifiedLabel, MatchLabel1, MatchLabel2 As Label
    Friend MatchLabel3, MatchLabel4, MatchLabel5, MatchLabel6, MatchLabel7, SelectionCountLabel As Label
    Friend StatusLabel, Lbl_選択数, Lbl_絞込開閉, Lbl_鍵時刻該当, Lbl_鍵時刻区切 As Label
    Friend Lbl_時刻区切, Lbl_時刻該当, Lbl_範囲A区切, Lbl_範囲A該当, Lbl_範囲B区切, Lbl_範囲B該当, Lbl_部屋該当, Lbl_連番該当 As Label
    Friend Lbl_絞込結果, SizeInfoLabel, TextBox11, TextBox12, TextBox13, Label8, Label7, Label35 As Label
    Friend DetailLabel, InfoLabel1, InfoLabel2, InfoLabel3, InfoLabel4, InfoLabel5, InfoLabel6 As Label
    Friend DateSeparatorLabel1, DateSeparatorLabel2, CornerLabel, RangeSeparatorLabel1, RangeSeparatorLabel2 As Label
    Friend Button10, Button11, Button15, Button7, Button45, Button51, PixivButton, l_履歴キーR, l_履歴p_p_l As Label
    Friend l_履歴p_p_r, tb_履歴p_fit, tb_履歴p_top, tb_履歴p_back, tb_履歴p_right, tbr_履歴p_Top, nud_履歴small As Label
    Friend l_履歴右2, l_履歴右3, tb_履歴p_下, subFvIkaImageLab, subFvIkaFileNameLab, subFvIkaBigLab, subFvIkaLastWrite As Label
    Friend subFvIkaCreate, subFvHyokaLab As Label
    Friend ImageOpenDialog, ListOpenDialog, OpenFileDialog1 As OpenFileDialog
    Friend ListSaveDialog As SaveFileDialog
    Friend AddButton, AddFileButton, AddFolderButton, LoadButton, doviewb, ModeButton1, ModeButton2 As Button
    Friend ModeButton3, MainButton, ComboBox3, FavoriteButton, CommentButton, ClearCacheButton As Button
    Friend ClearIEHistoryButton, EnableNicoView, tb_履歴キーl, nud_履歴Top, nud_履歴left, nud_履歴Height As Button
    Friend l_履歴設定, TabPageEx1, TabPageEx2 As Button
    Friend ListContextMenu, TopMenu, GridContextMenu, amlist, UrlTextBox, ThreadTextBox, tb_キー As ContextMenuStrip
    Friend FormListView, PictureBox54 As ContextMenuStrip
    Friend DropPanel, PreviewPictureBox, ListPictureBox, Pic_スクロール, Pic_一覧, ThumbnailGrid As PictureBox
    Friend anivews, ThumbnailView, PictureBox1, ScrollPanel, ThumbnailPanel, WebBrowser1, Button5 As PictureBox
    Friend ToomaButton, p_上部, BaseFormPanel, subFvIkaPicture, dttFvPanel As PictureBox
    Friend StartupTimer, Clk_Move, SlideTimer, StatusTimer As System.Windows.Forms.Timer
    Friend FolderDialog, FolderBrowserDialog1 As FolderBrowserDialog
    Friend 削除ToolStripMenuItem, BlogTextBox, ImageCommentBox, SearchIncludeTextBox As ToolStripMenuItem
    Friend SearchExcludeTextBox, DownloadSearchUpperBox, DownloadSearchLowerBox, DownloadSearchWordBox As ToolStripMenuItem
    Friend FoundTextBox, SearchTextBox1, SearchTextBox2, MobileSearchIncludeTextBox, MapaCommentBox As ToolStripMenuItem
    Friend EpixExcludeTextBox, EpixIncludeTextBox, Fc2CommentBox, AsuparaIncludeTextBox, AsuparaExcludeTextBox As ToolStripMenuItem
    Friend tbr_キー, lb_柱1, lb_柱2, lb_柱3, lb_柱4, pb_履歴左, pb_履歴右, tb_履歴左, tb_履歴右, lb_履歴左, lb_履歴右 As ToolStripMenuItem
    Friend tb_履歴名l, tb_履歴名r, l_履歴名r, l_履歴名l, lb_履歴キー左, lb_履歴キー右 As ToolStripMenuItem
    Friend Pnl_スクロール枠, OptionButton As VScrollBar
    Friend MetalConditionBox, JpgMinFileSizeBox, MetalCaptionBox, PixivCaptionBox, lb_履歴のヘッター As ToolStripSeparator
    Friend tbr_履歴左, tbr_履歴右, tbr_履歴名 As ToolStripSeparator

    ' Controls the code names that the Designer does not have: kept off the form, except the
    ' button that sends the list to the viewer (LaunchPicList).
    Friend LoadingLabel As New Label
    Friend AutoSelectItem As New ToolStripMenuItem
    Friend FlowLayoutPanel1 As New Panel, StartPanel As New Panel
    Friend StayOnTopCheckBox As New CheckBox
    Friend WithEvents btn_PicList As New Button With {.Text = "PicList", .Location = New Point(16, 0), .Size = New Size(80, 22)}

    Private Sub JoinControlNames()
        TrayOpenButton = Buttonトレイ開く
        AllPictureBox = PictureBoxAll
        DummyContextMenu = ContextMenuStripDummy
        NoneMenuItem = なしToolStripMenuItem
        MainContextMenu = ContextMenuStrip1
        FolderNameMenuItem = Fフォルダ名ToolStripMenuItem
        ShowFileNameMenuItem = ToolStripMenuItemファイル名表示
        ViewInViewerMenuItem = この画像をViewerで表示ToolStripMenuItem
        InvertSelectionMenuItem = 選択非選択を反転ToolStripMenuItem
        FourthSeparator = ToolStripSeparator4
        ExcludeExactMatchMenuItem = 完全一致画像を除外ToolStripMenuItem
        KeepDuplicatesMenuItem = ダブりファイルのみ残すToolStripMenuItem
        FirstSeparator = ToolStripSeparator1
        SelectImageFolderMenuItem = 画像のフォルダを選択ToolStripMenuItem
        CompareImageFolderMenuItem = 画像のフォルダを比選択ToolStripMenuItem
        SelectSameFileNameMenuItem = 画像と同じファイル名を選択ToolStripMenuItem
        SelectSameContentMenuItem = 画像と内容の同じ画像を選択ToolStripMenuItem
        SecondSeparator = ToolStripSeparator2
        CopyImageToDesktopMenuItem = 画像をデスクトップにコピーToolStripMenuItem
        ExcludeImageMenuItem = この画像を一覧から除外ToolStripMenuItem
        SendImageToTrashMenuItem = この画像をゴミ箱へ送るToolStripMenuItem
        ThirdSeparator = ToolStripSeparator3
        CopySelectedToDesktopMenuItem = 選択画像全てをデスクトップにコピーToolStripMenuItem1
        ExcludeAllSelectedMenuItem = 選択画像全てを一覧から除外ToolStripMenuItem
        TrashAllSelectedMenuItem = 選択画像全てをゴミ箱に送るToolStripMenuItem
        FifthSeparator = ToolStripSeparator5
        ExcludeNonSelectedMenuItem = 選択画像以外を一覧から除外ToolStripMenuItem
        ExcludeNonGifMenuItem = GIF動画以外を一覧から除外ToolStripMenuItem
        ExcludeUnreadableMenuItem = 読み込み不能画像を一覧から除外ToolStripMenuItem
        SpecifiedFolderMenuItem = 指定フォルダの画像をToolStripMenuItem
        ExcludeSpecifiedFolderMenuItem = 指定フォルダの画像を全て除外ToolStripMenuItem
        SpecifiedFolderTextBox = ToolStripTextBox指定フォルダ
        CgPictureBox = PictureBoxCG
        FolderLabel = LabelFolda
        FileNameLabel = LabelFileName
        SizeLabel = LabelSize
        SelectAllCheckBox = CheckBox全選択
        DeselectAllCheckBox = CheckBox全解除
        SelectedCountLabel = Label選択数
        ContentPanel = Panel1
        MultiDisplayComboBox = ComboBoxMD
        SortButton = ButtonSort3
        VerticalLabel = Label上下
        MatchGifLabel = Label該当Gifアニメ
        GifAnimationCheckBox = CheckBoxGIFアニメ
        YMaxNumeric = NumericUpDownY最大
        YMinNumeric = NumericUpDownY最小
        XMaxNumeric = NumericUpDownX最大
        XMinNumeric = NumericUpDownX最小
        YMaxCheckBox = CheckBoxY最大
        YMinCheckBox = CheckBoxY最小
        XMaxCheckBox = CheckBoxX最大
        XMinCheckBox = CheckBoxX最小
        MatchRatingLabel = Label該当評価
        Rating5CheckBox = CheckBox星5
        Rating4CheckBox = CheckBox星4
        Rating3CheckBox = CheckBox星3
        Rating2CheckBox = CheckBox星2
        Rating1CheckBox = CheckBox星1
        NoRatingCheckBox = CheckBox星なし
        RatingCheckBox = CheckBox星評価
        EnlargeCheckBox = CheckBox大きくする
        SelectOnlyButton = Button選択のみ
        ExcludeButton = Button除外のみ
        AddOnlyButton = Button追加のみ
        UpdatedBeforePicker = DateTimePicker更新前
        CreatedAfterPicker = DateTimePicker作成後
        CreatedBeforePicker = DateTimePicker作成前
        MatchYLabel = Label該当Y
        MatchXLabel = Label該当X
        MatchUpdatedLabel = Label該当更新
        MatchCreatedLabel = Label該当作成
        UpdatedTimeCheckBox = CheckBox更新日時
        CreatedTimeCheckBox = CheckBox作成日時
        SelectByConditionButton = Button条件で選択
        PlannedSelectionLabel = Label選択予定
        DateCheckBox = CheckBox日付
        YRangeCheckBox = CheckBoxY範囲
        XRangeCheckBox = CheckBoxX範囲
        UpdatedAfterPicker = DateTimePicker更新後
        YRangeLabel = LabelY範囲_
        XRangeLabel = LabelX範囲_
        UpdatedLabel = Label更新_
        ShowOriginalSizeCheckBox = CheckBox元型サイズ表示
        RefreshTimer = Tick
        CreatedTimeLabel = Label作成日時
        UpdatedTimeLabel = Label更新日時
        LoadListButton = Buttonリスト読込
        SaveListButton = Buttonリスト保存
        LoadFolderButton = Buttonフォルダ読込
        LoadFileButton = Buttonファイル読込
        OpenListDialog = OpenFileDialogリスト
        FolderBrowser = FolderBrowserDialog表示
        Worker = BackgroundWorker更新
        VerticalScrollBar = VScrollBar1
        OpenFileDialog = OpenFileDialog単一ファイル
        SaveListDialog = SaveFileDialog保存
        VerticalBarPictureBox = PictureBoxVbar
        InvertAllCheckBox = CheckBox全反転
        DeleteButton = Button削除
        SecondTimer = Tick5
        RatingLabel = Label評価
        ShowDummySelectedCheckBox = CheckBox選択Dummy表示のみ
        DeleteLockCheckBox = CheckBox削除禁止
        ShowOnMoveCheckBox = CheckBox移動だけで表示
        ShowFileSizeCheckBox = CheckBoxファイルサイズ表示
        ShowImageSizeCheckBox = CheckBox画像サイズ表示
        ShowRatingCheckBox = CheckBox評価表示
        ExcludeDuplicatesCheckBox = CheckBoxダブり除外
        MultiDisplayCheckBox = CheckBoxマルチディスプレイ
        LaunchViewerCheckBox = CheckBoxViewer起動
        TrayIcon = NotifyIcon1
        TrayContextMenu = ContextMenuStripIcon
        CollectImagesMenuItem = 画像集めToolStripMenuItem
        ExitMenuItem = 終了ToolStripMenuItem
        CreatedLabel = Label作成日時
        ScreenComboBox = MultiDisplayComboBox : cmb_画面 = MultiDisplayComboBox
        ComboBoxWindowTypeCG = MultiDisplayComboBox
        ScreenCheckBox = MultiDisplayCheckBox : Chk_最大化 = MultiDisplayCheckBox : CheckBox1 = MultiDisplayCheckBox
        cb_全画面 = MultiDisplayCheckBox
        MaxWidthUpDown = XMaxNumeric : Nud_範囲A最大 = XMaxNumeric : RangeMaxUpDown1 = XMaxNumeric : l_履歴p_l2 = XMaxNumeric
        MinWidthUpDown = XMinNumeric : Nud_範囲A最小 = XMinNumeric : RangeMinUpDown1 = XMinNumeric : pb_履歴p_l2 = XMinNumeric
        MaxHeightUpDown = YMaxNumeric : Nud_範囲B最大 = YMaxNumeric : RangeMaxUpDown2 = YMaxNumeric : l_履歴p_r = YMaxNumeric
        MinHeightUpDown = YMinNumeric : Nud_範囲B最小 = YMinNumeric : RangeMinUpDown2 = YMinNumeric : pb_履歴p_r = YMinNumeric
        UpdatedToPicker = UpdatedAfterPicker : Dtp_時刻To = UpdatedAfterPicker : DateToPicker2 = UpdatedAfterPicker
        nud_履歴center = UpdatedAfterPicker
        CreatedToPicker = CreatedAfterPicker : Dtp_鍵時刻To = CreatedAfterPicker : DateToPicker1 = CreatedAfterPicker
        nud_履歴Interval = CreatedAfterPicker
        UpdatedFromPicker = UpdatedBeforePicker : Dtp_時刻From = UpdatedBeforePicker : DateFromPicker2 = UpdatedBeforePicker
        tb_履歴p_history = UpdatedBeforePicker
        CreatedFromPicker = CreatedBeforePicker : Dtp_鍵時刻From = CreatedBeforePicker : DateFromPicker1 = CreatedBeforePicker
        tb_履歴p_backcolor = CreatedBeforePicker
        SlidePanel = ContentPanel : Pnl_絞込 = ContentPanel : SettingsPanel = ContentPanel
        p_履歴 = ContentPanel
        SlideBasePanel = VerticalLabel : Lbl_絞込開閉 = VerticalLabel : CornerLabel = VerticalLabel
        l_履歴キーR = VerticalLabel
        ImageOpenDialog = OpenFileDialog : OpenFileDialog1 = OpenFileDialog
        ListOpenDialog = OpenListDialog
        ListSaveDialog = SaveListDialog
        AddButton = LoadListButton : FavoriteButton = LoadListButton : TabPageEx1 = LoadListButton
        ListContextMenu = MainContextMenu : GridContextMenu = MainContextMenu : amlist = MainContextMenu
        ThreadTextBox = MainContextMenu : tb_キー = MainContextMenu : FormListView = MainContextMenu : PictureBox54 = MainContextMenu
        DropPanel = AllPictureBox : ListPictureBox = AllPictureBox : Pic_一覧 = AllPictureBox
        ThumbnailGrid = AllPictureBox : anivews = AllPictureBox : ThumbnailPanel = AllPictureBox : WebBrowser1 = AllPictureBox
        p_上部 = AllPictureBox : BaseFormPanel = AllPictureBox : dttFvPanel = AllPictureBox
        AddFileButton = LoadFileButton : ClearIEHistoryButton = LoadFileButton
        AddFolderButton = LoadFolderButton : LoadButton = LoadFolderButton : ClearCacheButton = LoadFolderButton
        PreviewPictureBox = VerticalBarPictureBox : Pic_スクロール = VerticalBarPictureBox
        ThumbnailView = VerticalBarPictureBox : ScrollPanel = VerticalBarPictureBox : ToomaButton = VerticalBarPictureBox
        TopMenu = DummyContextMenu : UrlTextBox = DummyContextMenu
        ViewerCheckBox = LaunchViewerCheckBox : ShowSelectionItem = LaunchViewerCheckBox
        LinkLabel36 = LaunchViewerCheckBox : CheckBox2 = LaunchViewerCheckBox : 元型サイズ表示Menu_BigCG = LaunchViewerCheckBox
        StartupTimer = SecondTimer : SlideTimer = SecondTimer : StatusTimer = SecondTimer
        NameLabel = FileNameLabel : TextBox12 = FileNameLabel : Button11 = FileNameLabel
        subFvIkaFileNameLab = FileNameLabel
        FolderNameLabel = FolderLabel : TextBox11 = FolderLabel : Button10 = FolderLabel
        subFvIkaImageLab = FolderLabel
        ModifiedLabel = UpdatedTimeLabel : Label8 = UpdatedTimeLabel : Button51 = UpdatedTimeLabel
        subFvIkaLastWrite = UpdatedTimeLabel
        MatchLabel1 = MatchCreatedLabel : Lbl_鍵時刻該当 = MatchCreatedLabel : InfoLabel2 = MatchCreatedLabel
        tb_履歴p_right = MatchCreatedLabel
        MatchLabel2 = MatchUpdatedLabel : Lbl_時刻該当 = MatchUpdatedLabel : InfoLabel3 = MatchUpdatedLabel
        tb_履歴p_back = MatchUpdatedLabel
        MatchLabel3 = MatchXLabel : Lbl_範囲A該当 = MatchXLabel : InfoLabel4 = MatchXLabel : tb_履歴p_top = MatchXLabel
        MatchLabel4 = MatchYLabel : Lbl_範囲B該当 = MatchYLabel : InfoLabel5 = MatchYLabel : tb_履歴p_fit = MatchYLabel
        MatchLabel5 = MatchRatingLabel : Lbl_部屋該当 = MatchRatingLabel : InfoLabel6 = MatchRatingLabel
        l_履歴p_p_r = MatchRatingLabel
        MatchLabel6 = MatchGifLabel : Lbl_連番該当 = MatchGifLabel : InfoLabel1 = MatchGifLabel : l_履歴p_p_l = MatchGifLabel
        MatchLabel7 = PlannedSelectionLabel : StatusLabel = PlannedSelectionLabel : Lbl_絞込結果 = PlannedSelectionLabel
        nud_履歴small = PlannedSelectionLabel
        SelectionCountLabel = SelectedCountLabel : Lbl_選択数 = SelectedCountLabel : Button7 = SelectedCountLabel
        MarkCheckBox = ShowDummySelectedCheckBox : CurrentCheckBox = ShowDummySelectedCheckBox
        CheckBox11 = ShowDummySelectedCheckBox : Button58 = ShowDummySelectedCheckBox : subFvHyokaLabo = ShowDummySelectedCheckBox
        FolderDialog = FolderBrowser : FolderBrowserDialog1 = FolderBrowser
        PictureBox1 = CgPictureBox : Button5 = CgPictureBox : subFvIkaPicture = CgPictureBox
        SizeInfoLabel = SizeLabel : TextBox13 = SizeLabel : DetailLabel = SizeLabel
        Button15 = SizeLabel : subFvIkaBigLab = SizeLabel
        LinkLabel45 = SelectAllCheckBox : Button2 = SelectAllCheckBox
        Button4 = DeselectAllCheckBox
        ActionButton = InvertAllCheckBox
        Label7 = CreatedTimeLabel : Button45 = CreatedTimeLabel : subFvIkaCreate = CreatedTimeLabel
        Label35 = RatingLabel : PixivButton = RatingLabel : subFvHyokaLab = RatingLabel
        LinkLabel27 = DeleteLockCheckBox : SubButton11 = DeleteLockCheckBox
        SearchExcludeTextBox = ViewInViewerMenuItem : lb_柱3 = ViewInViewerMenuItem
        SearchIncludeTextBox = ShowFileNameMenuItem : lb_柱2 = ShowFileNameMenuItem
        MapaCommentBox = CopyImageToDesktopMenuItem : tb_履歴名l = CopyImageToDesktopMenuItem
        ImageCommentBox = FolderNameMenuItem : lb_柱1 = FolderNameMenuItem
        Chk_原寸表示 = ShowOriginalSizeCheckBox : PixivOperatorComboBox4 = ShowOriginalSizeCheckBox : 元型サイズ表示ToolStripMenuItem = ShowOriginalSizeCheckBox
        Pnl_スクロール枠 = VerticalScrollBar : OptionButton = VerticalScrollBar
        Chk_鍵時刻 = CreatedTimeCheckBox : DateFilterCheckBox1 = CreatedTimeCheckBox : l_履歴p_left = CreatedTimeCheckBox
        Chk_時刻 = UpdatedTimeCheckBox : DateFilterCheckBox2 = UpdatedTimeCheckBox : l_履歴p_height = UpdatedTimeCheckBox
        Lbl_鍵時刻区切 = Label作成_ : DateSeparatorLabel1 = Label作成_ : tbr_履歴p_Top = Label作成_
        Lbl_時刻区切 = UpdatedLabel : DateSeparatorLabel2 = UpdatedLabel : tb_履歴p_下 = UpdatedLabel
        Chk_日付絞込 = DateCheckBox : OptionCheckBox1 = DateCheckBox : cb_履歴p_同期 = DateCheckBox
        Chk_範囲A = XRangeCheckBox : RangeFilterCheckBox1 = XRangeCheckBox : nud_履歴p_拡大縮小速度 = XRangeCheckBox
        Chk_範囲A最小 = XMinCheckBox : RangeMinCheckBox1 = XMinCheckBox : pb_履歴p_r2 = XMinCheckBox
        Chk_範囲A最大 = XMaxCheckBox : RangeMaxCheckBox1 = XMaxCheckBox : tb_履歴p = XMaxCheckBox
        Lbl_範囲A区切 = XRangeLabel : RangeSeparatorLabel1 = XRangeLabel : l_履歴右3 = XRangeLabel
        Chk_範囲B = YRangeCheckBox : RangeFilterCheckBox2 = YRangeCheckBox : tb_履歴p_zoom = YRangeCheckBox
        Chk_範囲B最小 = YMinCheckBox : RangeMinCheckBox2 = YMinCheckBox : pb_履歴p_l = YMinCheckBox
        Chk_範囲B最大 = YMaxCheckBox : RangeMaxCheckBox2 = YMaxCheckBox : tbr_履歴p = YMaxCheckBox
        Lbl_範囲B区切 = YRangeLabel : RangeSeparatorLabel2 = YRangeLabel : l_履歴右2 = YRangeLabel
        Chk_部屋絞込 = RatingCheckBox : TypeFilterCheckBox = RatingCheckBox : l_履歴p_p = RatingCheckBox
        Chk_部屋0 = NoRatingCheckBox : TypeCheckBox1 = NoRatingCheckBox : tbr履歴p_l2 = NoRatingCheckBox
        Chk_部屋1 = Rating1CheckBox : TypeCheckBox2 = Rating1CheckBox : tbr履歴p_r = Rating1CheckBox
        Chk_部屋2 = Rating2CheckBox : TypeCheckBox3 = Rating2CheckBox : tb_履歴p_l = Rating2CheckBox
        Chk_部屋3 = Rating3CheckBox : TypeCheckBox4 = Rating3CheckBox : tb_履歴p_l2 = Rating3CheckBox
        Chk_部屋4 = Rating4CheckBox : TypeCheckBox5 = Rating4CheckBox : tb_履歴p_l3 = Rating4CheckBox
        Chk_部屋5 = Rating5CheckBox : TypeCheckBox6 = Rating5CheckBox : tb_履歴p_r = Rating5CheckBox
        Chk_連番 = GifAnimationCheckBox : OptionCheckBox3 = GifAnimationCheckBox : l_履歴p_l = GifAnimationCheckBox
        Clk_Move = RefreshTimer
        ViewToggleButton = EnlargeCheckBox : CompactViewItem = EnlargeCheckBox : OptionCheckBox2 = EnlargeCheckBox
        tb_履歴p_p = EnlargeCheckBox
        doviewb = SaveListButton : CommentButton = SaveListButton : TabPageEx2 = SaveListButton
        削除ToolStripMenuItem = SendImageToTrashMenuItem : EpixIncludeTextBox = SendImageToTrashMenuItem
        l_履歴名r = SendImageToTrashMenuItem
        EnableNicoView = DeleteButton
        ModeButton1 = SelectOnlyButton : nud_履歴Top = SelectOnlyButton
        ModeButton2 = AddOnlyButton : nud_履歴Height = AddOnlyButton
        ModeButton3 = ExcludeButton : nud_履歴left = ExcludeButton
        MainButton = SelectByConditionButton : l_履歴設定 = SelectByConditionButton
        ComboBox3 = TrayOpenButton
        BlogTextBox = NoneMenuItem : tbr_キー = NoneMenuItem
        DownloadSearchUpperBox = InvertSelectionMenuItem : lb_柱4 = InvertSelectionMenuItem
        MetalConditionBox = FourthSeparator : lb_履歴のヘッター = FourthSeparator
        DownloadSearchLowerBox = ExcludeExactMatchMenuItem : pb_履歴左 = ExcludeExactMatchMenuItem
        DownloadSearchWordBox = KeepDuplicatesMenuItem : pb_履歴右 = KeepDuplicatesMenuItem
        JpgMinFileSizeBox = FirstSeparator : tbr_履歴左 = FirstSeparator
        FoundTextBox = SelectImageFolderMenuItem : tb_履歴左 = SelectImageFolderMenuItem
        SearchTextBox1 = CompareImageFolderMenuItem : tb_履歴右 = CompareImageFolderMenuItem
        SearchTextBox2 = SelectSameFileNameMenuItem : lb_履歴左 = SelectSameFileNameMenuItem
        MobileSearchIncludeTextBox = SelectSameContentMenuItem : lb_履歴右 = SelectSameContentMenuItem
        MetalCaptionBox = SecondSeparator : tbr_履歴右 = SecondSeparator
        EpixExcludeTextBox = ExcludeImageMenuItem : tb_履歴名r = ExcludeImageMenuItem
        PixivCaptionBox = ThirdSeparator : tbr_履歴名 = ThirdSeparator
        Fc2CommentBox = CopySelectedToDesktopMenuItem : l_履歴名l = CopySelectedToDesktopMenuItem
        AsuparaIncludeTextBox = ExcludeAllSelectedMenuItem : lb_履歴キー左 = ExcludeAllSelectedMenuItem
        AsuparaExcludeTextBox = TrashAllSelectedMenuItem : lb_履歴キー右 = TrashAllSelectedMenuItem
        ImageEditCheckBox = ShowOnMoveCheckBox
        DownloadOperatorComboBox4 = ShowFileSizeCheckBox
        DownloadOperatorComboBox1 = ShowImageSizeCheckBox
        DownloadOperatorComboBox3 = ShowRatingCheckBox
        DownloadOperatorComboBox5 = ExcludeDuplicatesCheckBox : cb_重複 = ExcludeDuplicatesCheckBox
        tb_履歴キーl = SortButton
        Controls.Add(btn_PicList)
        AllowDrop = True
        TrayOpenButton.AllowDrop = True
        OnOverlayToggled()
    End Sub

End Class
