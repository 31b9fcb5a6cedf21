''' <summary>
''' The names the files give the controls of this form. InitializeComponent makes each control
''' under its Designer name; JoinControlNames points every other name at that same control.
''' </summary>
Partial Public Class MainForm

    ' Designer names (MainForm.InitializeComponent.Designer.vb)
    Friend Buttonトレイ開く, ButtonSort3, Button選択のみ, Button除外のみ, Button追加のみ, Button条件で選択, Buttonリスト読込 As Button
    ''' <summary>
    ''' These Designer-named fields stay Nothing until InitializeComponent assigns them, so no code
    ''' may read them, or the names joined to them below, before that call.
    ''' </summary>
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
    ''' <summary>
    ''' The separators are joined by their number, so FourthSeparator is ToolStripSeparator4 even
    ''' though InitializeLayout sizes it before ToolStripSeparator1.
    ''' </summary>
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
    ''' <summary>
    ''' Tick becomes RefreshTimer and Tick5 becomes SecondTimer below. Each pair of names then
    ''' refers to one Timer, so enabling or stopping it under either name affects the same
    ''' component.
    ''' </summary>
    Friend Tick, Tick5 As System.Windows.Forms.Timer
    Friend OpenFileDialogリスト, OpenFileDialog単一ファイル As OpenFileDialog
    Friend FolderBrowserDialog表示 As FolderBrowserDialog
    Friend BackgroundWorker更新 As System.ComponentModel.BackgroundWorker
    Friend VScrollBar1 As VScrollBar
    Friend SaveFileDialog保存 As SaveFileDialog
    Friend NotifyIcon1 As NotifyIcon

    ' Controls the code names that the Designer does not have: kept off the form, except the
    ' button that sends the list to the viewer (LaunchPicList).
    Friend LoadingLabel As New Label
    ''' <summary>
    ''' Each of these is created with New when the form is built, so it is never Nothing. Code such
    ''' as CopySelectedToDesktop can set StayOnTopCheckBox.Checked without a check, and the change
    ''' shows nowhere because the box is never added to Controls.
    ''' </summary>
    Friend AutoSelectItem As New ToolStripMenuItem
    Friend FlowLayoutPanel1 As New Panel, StartPanel As New Panel
    Friend StayOnTopCheckBox As New CheckBox
    ''' <summary>
    ''' WithEvents lets a Handles clause bind to this button. Its fixed location and size are never
    ''' passed through ApplyLayout, so unlike the Designer controls it is not scaled by MaxScale.
    ''' </summary>
    Friend WithEvents btn_PicList As New Button With {.Text = "PicList", .Location = New Point(16, 0), .Size = New Size(80, 22)}

    ''' <summary>
    ''' This must run after InitializeComponent, or every name below is set to Nothing. It must also
    ''' run before InitializeLayout, whose ApplyLayout calls take these names as targets and call
    ''' target.Equals on them.
    ''' </summary>
    Private Sub JoinControlNames()
        ' Handles clauses in this class use these names, for example
        ' CopySelectedToDesktopMenuItem.Click. VB requires such names to be WithEvents fields, so
        ' each assignment here also attaches those handlers to the Designer control, and no such
        ' event is handled before this point.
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
        ' The Designer item whose name ends in 1 is the one the copy-all-to-desktop Click handler
        ' listens to once it is joined here.
        CopySelectedToDesktopMenuItem = 選択画像全てをデスクトップにコピーToolStripMenuItem1
        ExcludeAllSelectedMenuItem = 選択画像全てを一覧から除外ToolStripMenuItem
        TrashAllSelectedMenuItem = 選択画像全てをゴミ箱に送るToolStripMenuItem
        ' FifthSeparator and the items joined from here through SpecifiedFolderTextBox are never
        ' passed to ApplyLayout, so they keep their Designer sizes.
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
        ' None of the names joined from ContentPanel through UpdatedLabel is passed to
        ' ApplyLayout. These controls keep their Designer positions and sizes and are not scaled
        ' by MaxScale.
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
        ' Label作成日時 is joined twice, here and as CreatedLabel below. ApplyLayout positions it
        ' through CreatedTimeLabel, and the scroll strip's MouseDown writes the creation time
        ' through CreatedLabel; both names reach the same label.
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
        ' Joining this name attaches the scroll strip's MouseDown, MouseMove, MouseUp and Paint
        ' handlers. Paint records the thumb centre that MouseDown later tests, so the strip works
        ' only after this line.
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
        ' Of the off-form controls declared above, only this button is added to Controls, so it is
        ' the only one the user can see.
        Controls.Add(btn_PicList)
        ' Setting AllowDrop lets the form and the tray button raise drag-and-drop events. Without
        ' it, no drop reaches them.
        AllowDrop = True
        TrayOpenButton.AllowDrop = True
        ' This call runs last, after every name above refers to its Designer control.
        OnOverlayToggled()
    End Sub

End Class
