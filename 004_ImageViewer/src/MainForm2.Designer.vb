Partial Class MainForm2
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm2))
        Me.PictureBoxScreen = New System.Windows.Forms.PictureBox
        Me.ContextMenuWait = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.画像情報読込中ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.右クリックメニューはToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.準備中につきToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.しばらくお待ちくださいToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.不透明ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Timer2 = New System.Windows.Forms.Timer(Me._components)
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.T一巡のみToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.T番号表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Ｔ番号を中央へToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Ｔ番号を右下へToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.T画面全体ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me._日付が浅いが操作メッセージ表示消したいToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Tスライドショー終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.T閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cm = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.K切り抜きToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.K切り抜いて保存ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.キャプチャ後印刷4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.K元の画像に戻すToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.K切り抜きをやめるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._切り抜き閉じるToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripDumy = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.右クリックToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.準備中ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.しばらくお待ちくださいToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripEasy = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.元型サイズ表示ToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.大きく表示ToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.別ディスプレイに表示2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.画像読み込みToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.印刷ToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowRulersItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LockLayerItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.SnapToggleItem = New System.Windows.Forms.ToolStripMenuItem
        Me.説明書を表示ToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.CutItem = New System.Windows.Forms.ToolStripMenuItem
        Me.全機能シメニューToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoItem = New System.Windows.Forms.ToolStripMenuItem
        Me.設定画面を開くToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.画面を隠すToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.閉じるToolStripMenuItemEasy = New System.Windows.Forms.ToolStripMenuItem
        Me.何かするToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripなし = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.PictureBoxBarT矢印含む = New System.Windows.Forms.PictureBox
        Me.元型サイズ表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.大きく表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.右に表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.左に表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.中央に表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._別ディスプレイToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ディスプレイ設定ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.メインディスプレイに画像表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.サブディスプレイに画像表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ダイアログを画像の画面に表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ダイアログを画像と別画面に表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.サブ2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.サブ3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.サブ４ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem01 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem02 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem03 = New System.Windows.Forms.ToolStripMenuItem
        Me.MergeLayerItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem04 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem05 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem06 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem07 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem08 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem09 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem13 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem14 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem15 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator01 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem16 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem17 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem18 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem19 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem20 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem21 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator02 = New System.Windows.Forms.ToolStripSeparator
        Me.MoveLayerUpItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem22 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem23 = New System.Windows.Forms.ToolStripMenuItem
        Me.GridToggleItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem24 = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem25 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator03 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem26 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem27 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem28 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem29 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem30 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem31 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem32 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator04 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem33 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem34 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem35 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem36 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem37 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem38 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem39 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem40 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem41 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem42 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem43 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem44 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem45 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem46 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem47 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem48 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem49 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem50 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem51 = New System.Windows.Forms.ToolStripMenuItem
        Me.ThirdSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.FlipVerticalItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FlipHorizontalItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator05 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem52 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem53 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem54 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem55 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem56 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator06 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem57 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem58 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem59 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem60 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem61 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem622 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem63 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem64 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem65 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem66 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem67 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem68 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator07 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem012 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem022 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem032 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSeparator04 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem052 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSeparator06 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuSeparator07 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem082 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSeparator09 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem112 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem122 = New System.Windows.Forms.ToolStripMenuItem
        Me.MoveLayerDownItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem132 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem142 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem152 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem162 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem172 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem182 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem192 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem202 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem212 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem222 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem232 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem242 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem252 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem262 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem272 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem282 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem292 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem302 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem312 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem322 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem332 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem342 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem352 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem362 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem372 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem382 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem392 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem402 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem412 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem422 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem432 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem442 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem452 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem462 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem472 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem482 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem492 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem502 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem512 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSeparator52 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem532 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem542 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem552 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem562 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem572 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem582 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem592 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem602 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem612 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem62 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem632 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem642 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem652 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem662 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem672 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem682 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem013 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem023 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem033 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem042 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem053 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem062 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem072 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem083 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem092 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem113 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator012 = New System.Windows.Forms.ToolStripSeparator
        Me.BrushSizeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem102 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem123 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem133 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem143 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem153 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem163 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem173 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem183 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator022 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem193 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem203 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem213 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem223 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem233 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem243 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem253 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem263 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem273 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator032 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem283 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem293 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem303 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator042 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem313 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem323 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem333 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem343 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem353 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator052 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem363 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem373 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem383 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem393 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem403 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem413 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem423 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem433 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem443 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem453 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator062 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem463 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem473 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem483 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator072 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem493 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem503 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem513 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem522 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem533 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator08 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem543 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem553 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem563 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem573 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem583 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem593 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem603 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem613 = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator09 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem623 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem633 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem643 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem653 = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomFitItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FirstSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.ZoomActualItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomInItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomOutItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SecondSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.RotateLeftItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RotateRightItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LayerContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.ResetViewItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HideLayerItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.FourthSeparator = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DuplicateItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectAllItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowGuidesItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearSelectionItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EraserSizeItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.PictureBoxScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuWait.SuspendLayout()
        Me.cms.SuspendLayout()
        Me.cm.SuspendLayout()
        Me.ContextMenuStripDumy.SuspendLayout()
        Me.ContextMenuStripEasy.SuspendLayout()
        CType(Me.PictureBoxBarT矢印含む, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayerContextMenu.SuspendLayout()
        Me.ToolContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxScreen
        '
        Me.PictureBoxScreen.BackColor = System.Drawing.Color.White
        Me.PictureBoxScreen.ContextMenuStrip = Me.ContextMenuWait
        Me.PictureBoxScreen.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxScreen.Name = "PictureBoxScreen"
        Me.PictureBoxScreen.Size = New System.Drawing.Size(96, 96)
        Me.PictureBoxScreen.TabIndex = 0
        Me.PictureBoxScreen.TabStop = False
        '
        'ContextMenuWait
        '
        Me.ContextMenuWait.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.ContextMenuWait.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.画像情報読込中ToolStripMenuItem, Me.右クリックメニューはToolStripMenuItem, Me.準備中につきToolStripMenuItem, Me.しばらくお待ちくださいToolStripMenuItem})
        Me.ContextMenuWait.Name = "ContextMenuWait"
        Me.ContextMenuWait.Size = New System.Drawing.Size(307, 140)
        '
        '画像情報読込中ToolStripMenuItem
        '
        Me.画像情報読込中ToolStripMenuItem.Enabled = False
        Me.画像情報読込中ToolStripMenuItem.Name = "画像情報読込中ToolStripMenuItem"
        Me.画像情報読込中ToolStripMenuItem.Size = New System.Drawing.Size(306, 34)
        Me.画像情報読込中ToolStripMenuItem.Text = "画像情報更新中"
        '
        '右クリックメニューはToolStripMenuItem
        '
        Me.右クリックメニューはToolStripMenuItem.Enabled = False
        Me.右クリックメニューはToolStripMenuItem.Name = "右クリックメニューはToolStripMenuItem"
        Me.右クリックメニューはToolStripMenuItem.Size = New System.Drawing.Size(306, 34)
        Me.右クリックメニューはToolStripMenuItem.Text = "右クリックメニューは"
        '
        '準備中につきToolStripMenuItem
        '
        Me.準備中につきToolStripMenuItem.Enabled = False
        Me.準備中につきToolStripMenuItem.Name = "準備中につきToolStripMenuItem"
        Me.準備中につきToolStripMenuItem.Size = New System.Drawing.Size(306, 34)
        Me.準備中につきToolStripMenuItem.Text = "準備中なので"
        '
        'しばらくお待ちくださいToolStripMenuItem
        '
        Me.しばらくお待ちくださいToolStripMenuItem.Enabled = False
        Me.しばらくお待ちくださいToolStripMenuItem.Name = "しばらくお待ちくださいToolStripMenuItem"
        Me.しばらくお待ちくださいToolStripMenuItem.Size = New System.Drawing.Size(306, 34)
        Me.しばらくお待ちくださいToolStripMenuItem.Text = "しばらくお待ちください"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "無題.jpg"
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        '不透明ToolStripMenuItem
        '
        Me.不透明ToolStripMenuItem.Checked = True
        Me.不透明ToolStripMenuItem.CheckOnClick = True
        Me.不透明ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.不透明ToolStripMenuItem.ForeColor = System.Drawing.Color.Blue
        Me.不透明ToolStripMenuItem.Name = "不透明ToolStripMenuItem"
        Me.不透明ToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.不透明ToolStripMenuItem.Text = "不透明"
        Me.不透明ToolStripMenuItem.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(432, -80)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 19)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "12" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "345"
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 500
        '
        'cms
        '
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.T一巡のみToolStripMenuItem, Me.T番号表示ToolStripMenuItem, Me.Ｔ番号を中央へToolStripMenuItem, Me.Ｔ番号を右下へToolStripMenuItem, Me.T画面全体ToolStripMenuItem, Me.ToolStripSeparator13, Me._日付が浅いが操作メッセージ表示消したいToolStripMenuItem1, Me.Tスライドショー終了ToolStripMenuItem, Me.T閉じるToolStripMenuItem})
        Me.cms.Name = "ContextMenuStripスライド"
        Me.cms.Size = New System.Drawing.Size(269, 186)
        '
        'T一巡のみToolStripMenuItem
        '
        Me.T一巡のみToolStripMenuItem.CheckOnClick = True
        Me.T一巡のみToolStripMenuItem.Name = "T一巡のみToolStripMenuItem"
        Me.T一巡のみToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.T一巡のみToolStripMenuItem.Text = "一巡のみ"
        '
        'T番号表示ToolStripMenuItem
        '
        Me.T番号表示ToolStripMenuItem.CheckOnClick = True
        Me.T番号表示ToolStripMenuItem.Name = "T番号表示ToolStripMenuItem"
        Me.T番号表示ToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.T番号表示ToolStripMenuItem.Text = "番号表示"
        '
        'Ｔ番号を中央へToolStripMenuItem
        '
        Me.Ｔ番号を中央へToolStripMenuItem.Checked = True
        Me.Ｔ番号を中央へToolStripMenuItem.CheckOnClick = True
        Me.Ｔ番号を中央へToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ｔ番号を中央へToolStripMenuItem.Name = "Ｔ番号を中央へToolStripMenuItem"
        Me.Ｔ番号を中央へToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.Ｔ番号を中央へToolStripMenuItem.Text = "番号を中央へ"
        '
        'Ｔ番号を右下へToolStripMenuItem
        '
        Me.Ｔ番号を右下へToolStripMenuItem.CheckOnClick = True
        Me.Ｔ番号を右下へToolStripMenuItem.Name = "Ｔ番号を右下へToolStripMenuItem"
        Me.Ｔ番号を右下へToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.Ｔ番号を右下へToolStripMenuItem.Text = "番号を右下へ"
        '
        'T画面全体ToolStripMenuItem
        '
        Me.T画面全体ToolStripMenuItem.CheckOnClick = True
        Me.T画面全体ToolStripMenuItem.Name = "T画面全体ToolStripMenuItem"
        Me.T画面全体ToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.T画面全体ToolStripMenuItem.Text = "画面全体"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(265, 6)
        '
        '_日付が浅いが操作メッセージ表示消したいToolStripMenuItem1
        '
        Me._日付が浅いが操作メッセージ表示消したいToolStripMenuItem1.ForeColor = System.Drawing.Color.Red
        Me._日付が浅いが操作メッセージ表示消したいToolStripMenuItem1.Name = "_日付が浅いが操作メッセージ表示消したいToolStripMenuItem1"
        Me._日付が浅いが操作メッセージ表示消したいToolStripMenuItem1.Size = New System.Drawing.Size(268, 22)
        Me._日付が浅いが操作メッセージ表示消したいToolStripMenuItem1.Text = "操作メッセージ表示を常に消したい"
        '
        'Tスライドショー終了ToolStripMenuItem
        '
        Me.Tスライドショー終了ToolStripMenuItem.ForeColor = System.Drawing.Color.Green
        Me.Tスライドショー終了ToolStripMenuItem.Name = "Tスライドショー終了ToolStripMenuItem"
        Me.Tスライドショー終了ToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.Tスライドショー終了ToolStripMenuItem.Text = "スライドショー終了"
        '
        'T閉じるToolStripMenuItem
        '
        Me.T閉じるToolStripMenuItem.ForeColor = System.Drawing.Color.Red
        Me.T閉じるToolStripMenuItem.Name = "T閉じるToolStripMenuItem"
        Me.T閉じるToolStripMenuItem.Size = New System.Drawing.Size(268, 22)
        Me.T閉じるToolStripMenuItem.Text = "閉じる  (Viewer終了)"
        '
        'cm
        '
        Me.cm.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.cm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.K切り抜きToolStripMenuItem, Me.K切り抜いて保存ToolStripMenuItem, Me.キャプチャ後印刷4ToolStripMenuItem, Me.K元の画像に戻すToolStripMenuItem, Me.K切り抜きをやめるToolStripMenuItem, Me._切り抜き閉じるToolStripMenuItem1})
        Me.cm.Name = "ContextMenuStrip切り抜き"
        Me.cm.Size = New System.Drawing.Size(287, 208)
        '
        'K切り抜きToolStripMenuItem
        '
        Me.K切り抜きToolStripMenuItem.Name = "K切り抜きToolStripMenuItem"
        Me.K切り抜きToolStripMenuItem.Size = New System.Drawing.Size(286, 34)
        Me.K切り抜きToolStripMenuItem.Text = "枠内切り抜き"
        '
        'K切り抜いて保存ToolStripMenuItem
        '
        Me.K切り抜いて保存ToolStripMenuItem.Name = "K切り抜いて保存ToolStripMenuItem"
        Me.K切り抜いて保存ToolStripMenuItem.Size = New System.Drawing.Size(286, 34)
        Me.K切り抜いて保存ToolStripMenuItem.Text = "枠内保存"
        '
        'キャプチャ後印刷4ToolStripMenuItem
        '
        Me.キャプチャ後印刷4ToolStripMenuItem.Name = "キャプチャ後印刷4ToolStripMenuItem"
        Me.キャプチャ後印刷4ToolStripMenuItem.Size = New System.Drawing.Size(286, 34)
        Me.キャプチャ後印刷4ToolStripMenuItem.Text = "簡易印刷"
        '
        'K元の画像に戻すToolStripMenuItem
        '
        Me.K元の画像に戻すToolStripMenuItem.Name = "K元の画像に戻すToolStripMenuItem"
        Me.K元の画像に戻すToolStripMenuItem.Size = New System.Drawing.Size(286, 34)
        Me.K元の画像に戻すToolStripMenuItem.Text = "元の画像に戻す"
        '
        'K切り抜きをやめるToolStripMenuItem
        '
        Me.K切り抜きをやめるToolStripMenuItem.ForeColor = System.Drawing.Color.Green
        Me.K切り抜きをやめるToolStripMenuItem.Name = "K切り抜きをやめるToolStripMenuItem"
        Me.K切り抜きをやめるToolStripMenuItem.Size = New System.Drawing.Size(286, 34)
        Me.K切り抜きをやめるToolStripMenuItem.Text = "切り抜きをやめる"
        '
        '_切り抜き閉じるToolStripMenuItem1
        '
        Me._切り抜き閉じるToolStripMenuItem1.ForeColor = System.Drawing.Color.Red
        Me._切り抜き閉じるToolStripMenuItem1.Name = "_切り抜き閉じるToolStripMenuItem1"
        Me._切り抜き閉じるToolStripMenuItem1.Size = New System.Drawing.Size(286, 34)
        Me._切り抜き閉じるToolStripMenuItem1.Text = "閉じる  (Viewer終了)"
        '
        'ContextMenuStripDumy
        '
        Me.ContextMenuStripDumy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.右クリックToolStripMenuItem, Me.準備中ToolStripMenuItem, Me.しばらくお待ちくださいToolStripMenuItem1})
        Me.ContextMenuStripDumy.Name = "ContextMenuStripDumy"
        Me.ContextMenuStripDumy.Size = New System.Drawing.Size(209, 70)
        '
        '右クリックToolStripMenuItem
        '
        Me.右クリックToolStripMenuItem.Name = "右クリックToolStripMenuItem"
        Me.右クリックToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.右クリックToolStripMenuItem.Text = "右クリック"
        '
        '準備中ToolStripMenuItem
        '
        Me.準備中ToolStripMenuItem.Name = "準備中ToolStripMenuItem"
        Me.準備中ToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.準備中ToolStripMenuItem.Text = "メニュー準備中"
        '
        'しばらくお待ちくださいToolStripMenuItem1
        '
        Me.しばらくお待ちくださいToolStripMenuItem1.Name = "しばらくお待ちくださいToolStripMenuItem1"
        Me.しばらくお待ちくださいToolStripMenuItem1.Size = New System.Drawing.Size(208, 22)
        Me.しばらくお待ちくださいToolStripMenuItem1.Text = "しばらくお待ちください"
        '
        'ContextMenuStripEasy
        '
        Me.ContextMenuStripEasy.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.ContextMenuStripEasy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.元型サイズ表示ToolStripMenuItemEasy, Me.大きく表示ToolStripMenuItemEasy, Me.別ディスプレイに表示2ToolStripMenuItem, Me.ToolStripSeparator18, Me.画像読み込みToolStripMenuItemEasy, Me.印刷ToolStripMenuItemEasy, Me.ShowRulersItem, Me.LockLayerItem, Me.ヘルプToolStripMenuItem1, Me.全機能シメニューToolStripMenuItemEasy, Me.RedoItem, Me.設定画面を開くToolStripMenuItemEasy, Me.ToolStripSeparator19, Me.画面を隠すToolStripMenuItemEasy, Me.閉じるToolStripMenuItemEasy, Me.何かするToolStripMenuItem})
        Me.ContextMenuStripEasy.Name = "ContextMenuStripEasy"
        Me.ContextMenuStripEasy.Size = New System.Drawing.Size(197, 324)
        '
        '元型サイズ表示ToolStripMenuItemEasy
        '
        Me.元型サイズ表示ToolStripMenuItemEasy.Name = "元型サイズ表示ToolStripMenuItemEasy"
        Me.元型サイズ表示ToolStripMenuItemEasy.Size = New System.Drawing.Size(196, 22)
        Me.元型サイズ表示ToolStripMenuItemEasy.Text = "元型サイズ表示"
        '
        '大きく表示ToolStripMenuItemEasy
        '
        Me.大きく表示ToolStripMenuItemEasy.Name = "大きく表示ToolStripMenuItemEasy"
        Me.大きく表示ToolStripMenuItemEasy.Size = New System.Drawing.Size(196, 22)
        Me.大きく表示ToolStripMenuItemEasy.Text = "大きく表示"
        Me.大きく表示ToolStripMenuItemEasy.Visible = False
        '
        '別ディスプレイに表示2ToolStripMenuItem
        '
        Me.別ディスプレイに表示2ToolStripMenuItem.Name = "別ディスプレイに表示2ToolStripMenuItem"
        Me.別ディスプレイに表示2ToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.別ディスプレイに表示2ToolStripMenuItem.Text = "別ディスプレイに表示"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(193, 6)
        '
        '画像読み込みToolStripMenuItemEasy
        '
        Me.画像読み込みToolStripMenuItemEasy.Name = "画像読み込みToolStripMenuItemEasy"
        Me.画像読み込みToolStripMenuItemEasy.Size = New System.Drawing.Size(196, 22)
        Me.画像読み込みToolStripMenuItemEasy.Text = "別の画像の読み込み"
        '
        '印刷ToolStripMenuItemEasy
        '
        Me.印刷ToolStripMenuItemEasy.Name = "印刷ToolStripMenuItemEasy"
        Me.印刷ToolStripMenuItemEasy.Size = New System.Drawing.Size(196, 22)
        Me.印刷ToolStripMenuItemEasy.Text = "簡易印刷"
        '
        'ShowRulersItem
        '
        Me.ShowRulersItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ShowRulersItem.Name = "このサイズで位置保存ToolStripMenuItem"
        Me.ShowRulersItem.Size = New System.Drawing.Size(196, 22)
        Me.ShowRulersItem.Text = "短切出力で位置保存"
        '
        'LockLayerItem
        '
        Me.LockLayerItem.Name = "カーソル追いかけEToolStripMenuItem"
        Me.LockLayerItem.Size = New System.Drawing.Size(196, 22)
        Me.LockLayerItem.Text = "カーソル追いかけ"
        '
        'ヘルプToolStripMenuItem1
        '
        Me.ヘルプToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ヘルプToolStripMenuItemEasy, Me.SnapToggleItem, Me.説明書を表示ToolStripMenuItemEasy, Me.CutItem})
        Me.ヘルプToolStripMenuItem1.Name = "ヘルプToolStripMenuItem1"
        Me.ヘルプToolStripMenuItem1.Size = New System.Drawing.Size(196, 22)
        Me.ヘルプToolStripMenuItem1.Text = "ヘルプ"
        '
        'ヘルプToolStripMenuItemEasy
        '
        Me.ヘルプToolStripMenuItemEasy.ForeColor = System.Drawing.Color.Green
        Me.ヘルプToolStripMenuItemEasy.Name = "ヘルプToolStripMenuItemEasy"
        Me.ヘルプToolStripMenuItemEasy.Size = New System.Drawing.Size(184, 22)
        Me.ヘルプToolStripMenuItemEasy.Text = "標準ヘルプを表示"
        '
        'SnapToggleItem
        '
        Me.SnapToggleItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SnapToggleItem.Name = "簡易ヘルプを表示ToolStripMenuItem"
        Me.SnapToggleItem.Size = New System.Drawing.Size(184, 22)
        Me.SnapToggleItem.Text = "簡易ヘルプを表示"
        '
        '説明書を表示ToolStripMenuItemEasy
        '
        Me.説明書を表示ToolStripMenuItemEasy.ForeColor = System.Drawing.Color.Navy
        Me.説明書を表示ToolStripMenuItemEasy.Name = "説明書を表示ToolStripMenuItemEasy"
        Me.説明書を表示ToolStripMenuItemEasy.Size = New System.Drawing.Size(184, 22)
        Me.説明書を表示ToolStripMenuItemEasy.Text = "説明書を表示"
        '
        'CutItem
        '
        Me.CutItem.Name = "コマンド一覧を表示ToolStripMenuItem"
        Me.CutItem.Size = New System.Drawing.Size(184, 22)
        Me.CutItem.Text = "コマンド一覧を表示"
        '
        '全機能シメニューToolStripMenuItemEasy
        '
        Me.全機能シメニューToolStripMenuItemEasy.ForeColor = System.Drawing.Color.Blue
        Me.全機能シメニューToolStripMenuItemEasy.Name = "全機能シメニューToolStripMenuItemEasy"
        Me.全機能シメニューToolStripMenuItemEasy.Size = New System.Drawing.Size(196, 22)
        Me.全機能シメニューToolStripMenuItemEasy.Text = "全機能モードに切替"
        '
        'RedoItem
        '
        Me.RedoItem.ForeColor = System.Drawing.Color.Green
        Me.RedoItem.Name = "表示だけメニューに切り替えToolStripMenuItem"
        Me.RedoItem.Size = New System.Drawing.Size(196, 22)
        Me.RedoItem.Text = "表示のみモードに切替"
        '
        '設定画面を開くToolStripMenuItemEasy
        '
        Me.設定画面を開くToolStripMenuItemEasy.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.設定画面を開くToolStripMenuItemEasy.ForeColor = System.Drawing.Color.Red
        Me.設定画面を開くToolStripMenuItemEasy.Name = "設定画面を開くToolStripMenuItemEasy"
        Me.設定画面を開くToolStripMenuItemEasy.Size = New System.Drawing.Size(196, 22)
        Me.設定画面を開くToolStripMenuItemEasy.Text = "設定画面を開く"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(193, 6)
        '
        '画面を隠すToolStripMenuItemEasy
        '
        Me.画面を隠すToolStripMenuItemEasy.Name = "画面を隠すToolStripMenuItemEasy"
        Me.画面を隠すToolStripMenuItemEasy.Size = New System.Drawing.Size(196, 22)
        Me.画面を隠すToolStripMenuItemEasy.Text = "画面を隠す"
        '
        '閉じるToolStripMenuItemEasy
        '
        Me.閉じるToolStripMenuItemEasy.ForeColor = System.Drawing.Color.Red
        Me.閉じるToolStripMenuItemEasy.Name = "閉じるToolStripMenuItemEasy"
        Me.閉じるToolStripMenuItemEasy.Size = New System.Drawing.Size(196, 22)
        Me.閉じるToolStripMenuItemEasy.Text = "閉じる  (Viewer終了)"
        '
        '何かするToolStripMenuItem
        '
        Me.何かするToolStripMenuItem.Name = "何かするToolStripMenuItem"
        Me.何かするToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.何かするToolStripMenuItem.Text = "何かする"
        Me.何かするToolStripMenuItem.Visible = False
        '
        'ContextMenuStripなし
        '
        Me.ContextMenuStripなし.Name = "ContextMenuStripなし"
        Me.ContextMenuStripなし.Size = New System.Drawing.Size(61, 4)
        '
        'PictureBoxBarT矢印含む
        '
        Me.PictureBoxBarT矢印含む.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.PictureBoxBarT矢印含む.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxBarT矢印含む.Name = "PictureBoxBarT矢印含む"
        Me.PictureBoxBarT矢印含む.Size = New System.Drawing.Size(384, 40)
        Me.PictureBoxBarT矢印含む.TabIndex = 13
        Me.PictureBoxBarT矢印含む.TabStop = False
        Me.PictureBoxBarT矢印含む.Visible = False
        '
        '元型サイズ表示ToolStripMenuItem
        '
        Me.元型サイズ表示ToolStripMenuItem.Name = "元型サイズ表示ToolStripMenuItem"
        Me.元型サイズ表示ToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.元型サイズ表示ToolStripMenuItem.Text = "元型サイズ表示"
        '
        '大きく表示ToolStripMenuItem
        '
        Me.大きく表示ToolStripMenuItem.Name = "大きく表示ToolStripMenuItem"
        Me.大きく表示ToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.大きく表示ToolStripMenuItem.Text = "大きく表示"
        Me.大きく表示ToolStripMenuItem.Visible = False
        '
        '右に表示ToolStripMenuItem
        '
        Me.右に表示ToolStripMenuItem.Name = "右に表示ToolStripMenuItem"
        Me.右に表示ToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.右に表示ToolStripMenuItem.Text = "右に表示"
        Me.右に表示ToolStripMenuItem.Visible = False
        '
        '左に表示ToolStripMenuItem
        '
        Me.左に表示ToolStripMenuItem.Name = "左に表示ToolStripMenuItem"
        Me.左に表示ToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.左に表示ToolStripMenuItem.Text = "左に表示"
        Me.左に表示ToolStripMenuItem.Visible = False
        '
        '中央に表示ToolStripMenuItem
        '
        Me.中央に表示ToolStripMenuItem.Name = "中央に表示ToolStripMenuItem"
        Me.中央に表示ToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.中央に表示ToolStripMenuItem.Text = "中央に表示"
        Me.中央に表示ToolStripMenuItem.Visible = False
        '
        '_別ディスプレイToolStripMenuItem7
        '
        Me._別ディスプレイToolStripMenuItem7.Name = "_別ディスプレイToolStripMenuItem7"
        Me._別ディスプレイToolStripMenuItem7.Size = New System.Drawing.Size(244, 22)
        Me._別ディスプレイToolStripMenuItem7.Text = "別ディスプレイに表示"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(241, 6)
        '
        'ディスプレイ設定ToolStripMenuItem7
        '
        Me.ディスプレイ設定ToolStripMenuItem7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.メインディスプレイに画像表示ToolStripMenuItem, Me.サブディスプレイに画像表示ToolStripMenuItem, Me.ダイアログを画像の画面に表示ToolStripMenuItem, Me.ダイアログを画像と別画面に表示ToolStripMenuItem, Me.ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem, Me.MergeLayerItem, Me.MenuItem04})
        Me.ディスプレイ設定ToolStripMenuItem7.Name = "ディスプレイ設定ToolStripMenuItem7"
        Me.ディスプレイ設定ToolStripMenuItem7.Size = New System.Drawing.Size(244, 22)
        Me.ディスプレイ設定ToolStripMenuItem7.Text = "ディスプレイ設定"
        '
        'メインディスプレイに画像表示ToolStripMenuItem
        '
        Me.メインディスプレイに画像表示ToolStripMenuItem.Name = "メインディスプレイに画像表示ToolStripMenuItem"
        Me.メインディスプレイに画像表示ToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.メインディスプレイに画像表示ToolStripMenuItem.Text = "ﾒｲﾝﾃﾞｨｽﾌﾟﾚｲに画像表示"
        '
        'サブディスプレイに画像表示ToolStripMenuItem
        '
        Me.サブディスプレイに画像表示ToolStripMenuItem.Name = "サブディスプレイに画像表示ToolStripMenuItem"
        Me.サブディスプレイに画像表示ToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.サブディスプレイに画像表示ToolStripMenuItem.Text = "ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲに画像表示"
        '
        'ダイアログを画像の画面に表示ToolStripMenuItem
        '
        Me.ダイアログを画像の画面に表示ToolStripMenuItem.Name = "ダイアログを画像の画面に表示ToolStripMenuItem"
        Me.ダイアログを画像の画面に表示ToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.ダイアログを画像の画面に表示ToolStripMenuItem.Text = "ﾀﾞｲｱﾛｸﾞを画像と同一画面に表示"
        '
        'ダイアログを画像と別画面に表示ToolStripMenuItem
        '
        Me.ダイアログを画像と別画面に表示ToolStripMenuItem.Name = "ダイアログを画像と別画面に表示ToolStripMenuItem"
        Me.ダイアログを画像と別画面に表示ToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.ダイアログを画像と別画面に表示ToolStripMenuItem.Text = "ﾀﾞｲｱﾛｸﾞを画像と別画面に表示"
        '
        'ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem
        '
        Me.ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.サブ2ToolStripMenuItem, Me.サブ3ToolStripMenuItem, Me.サブ４ToolStripMenuItem, Me.MenuItem01, Me.MenuItem02, Me.MenuItem03})
        Me.ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem.Name = "ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem"
        Me.ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem.Text = "ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択"
        '
        'サブ2ToolStripMenuItem
        '
        Me.サブ2ToolStripMenuItem.Name = "サブ2ToolStripMenuItem"
        Me.サブ2ToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.サブ2ToolStripMenuItem.Text = "サブディスプレイ #２を使う"
        '
        'サブ3ToolStripMenuItem
        '
        Me.サブ3ToolStripMenuItem.Name = "サブ3ToolStripMenuItem"
        Me.サブ3ToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.サブ3ToolStripMenuItem.Text = "サブディスプレイ #３を使う"
        '
        'サブ４ToolStripMenuItem
        '
        Me.サブ４ToolStripMenuItem.Name = "サブ４ToolStripMenuItem"
        Me.サブ４ToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.サブ４ToolStripMenuItem.Text = "サブディスプレイ #４を使う"
        '
        'MenuItem01
        '
        Me.MenuItem01.Name = "サブ５ToolStripMenuItem"
        Me.MenuItem01.Size = New System.Drawing.Size(234, 22)
        Me.MenuItem01.Text = "サブディスプレイ #５を使う"
        '
        'MenuItem02
        '
        Me.MenuItem02.Name = "サブ６ToolStripMenuItem"
        Me.MenuItem02.Size = New System.Drawing.Size(234, 22)
        Me.MenuItem02.Text = "サブディスプレイ #６を使う"
        '
        'MenuItem03
        '
        Me.MenuItem03.Name = "サブ７ToolStripMenuItem"
        Me.MenuItem03.Size = New System.Drawing.Size(234, 22)
        Me.MenuItem03.Text = "サブディスプレイ #７を使う"
        '
        'MergeLayerItem
        '
        Me.MergeLayerItem.CheckOnClick = True
        Me.MergeLayerItem.Name = "ディスプ変更時にやや同じ見栄えの大きさにするToolStripMenuItem"
        Me.MergeLayerItem.Size = New System.Drawing.Size(250, 22)
        Me.MergeLayerItem.Text = "ﾓﾆﾀ変更時に同じ見栄え大きさ"
        '
        'MenuItem04
        '
        Me.MenuItem04.ForeColor = System.Drawing.Color.Red
        Me.MenuItem04.Name = "終了するToolStripMenuItem"
        Me.MenuItem04.Size = New System.Drawing.Size(250, 22)
        Me.MenuItem04.Text = "閉じる（Viewer終了）"
        '
        'MenuItem05
        '
        Me.MenuItem05.ForeColor = System.Drawing.Color.Blue
        Me.MenuItem05.Name = "シンプルメニュー全に切り替えToolStripMenuItem"
        Me.MenuItem05.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem05.Text = "シンプルモードに切替"
        '
        'MenuItem06
        '
        Me.MenuItem06.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.MenuItem06.ForeColor = System.Drawing.Color.Red
        Me.MenuItem06.Name = "設定画面を開くToolStripMenuItem"
        Me.MenuItem06.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem06.Text = "設定画面を開く"
        '
        'MenuItem07
        '
        Me.MenuItem07.Name = "_簡易ボタンToolStripMenuItem7"
        Me.MenuItem07.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem07.Text = "簡易ボタン"
        '
        'MenuItem08
        '
        Me.MenuItem08.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem09, Me.MenuItem10, Me.MenuItem11, Me.MenuItem12, Me.MenuItem13, Me.MenuItem14, Me.MenuItem15, Me.Separator01, Me.MenuItem16, Me.MenuItem17, Me.MenuItem18, Me.MenuItem19, Me.MenuItem20, Me.MenuItem21, Me.Separator02, Me.MoveLayerUpItem, Me.CopyItem, Me.PasteItem, Me.MenuItem22, Me.MenuItem23, Me.GridToggleItem, Me.MenuItem24, Me.DeleteItem, Me.MenuItem25, Me.Separator03, Me.MenuItem26, Me.MenuItem27, Me.MenuItem28, Me.MenuItem29, Me.MenuItem30, Me.MenuItem31, Me.MenuItem32})
        Me.MenuItem08.Name = "バージョン情報ToolStripMenuItem"
        Me.MenuItem08.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem08.Text = "バージョン情報"
        '
        'MenuItem09
        '
        Me.MenuItem09.Enabled = False
        Me.MenuItem09.Name = "ソフト名ToolStripMenuItem"
        Me.MenuItem09.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem09.Text = "ソフト名"
        '
        'MenuItem10
        '
        Me.MenuItem10.Enabled = False
        Me.MenuItem10.Name = "ファイル名ToolStripMenuItem"
        Me.MenuItem10.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem10.Text = "ファイル名"
        '
        'MenuItem11
        '
        Me.MenuItem11.Enabled = False
        Me.MenuItem11.Name = "インストーラ版ToolStripMenuItem"
        Me.MenuItem11.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem11.Text = "インストーラ版 まだ"
        '
        'MenuItem12
        '
        Me.MenuItem12.Enabled = False
        Me.MenuItem12.ForeColor = System.Drawing.Color.Red
        Me.MenuItem12.Name = "VersionToolStripMenuItem"
        Me.MenuItem12.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem12.Text = "Version"
        '
        'MenuItem13
        '
        Me.MenuItem13.Enabled = False
        Me.MenuItem13.ForeColor = System.Drawing.Color.Red
        Me.MenuItem13.Name = "作成日時ToolStripMenuItem"
        Me.MenuItem13.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem13.Text = "作成日時"
        '
        'MenuItem14
        '
        Me.MenuItem14.Enabled = False
        Me.MenuItem14.Name = "インストール日ToolStripMenuItem"
        Me.MenuItem14.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem14.Text = "インストール日"
        '
        'MenuItem15
        '
        Me.MenuItem15.Enabled = False
        Me.MenuItem15.Name = "著作権ToolStripMenuItem"
        Me.MenuItem15.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem15.Text = "著作権"
        '
        'Separator01
        '
        Me.Separator01.Name = "ToolStripSeparator20"
        Me.Separator01.Size = New System.Drawing.Size(301, 6)
        '
        'MenuItem16
        '
        Me.MenuItem16.Name = "画像File名ToolStripMenuItem"
        Me.MenuItem16.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem16.Text = "画像File名"
        '
        'MenuItem17
        '
        Me.MenuItem17.Name = "格納Folda名ToolStripMenuItem"
        Me.MenuItem17.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem17.Text = "格納Folda名"
        '
        'MenuItem18
        '
        Me.MenuItem18.Name = "画像詳細情報ToolStripMenuItem"
        Me.MenuItem18.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem18.Text = "画像詳細情報"
        '
        'MenuItem19
        '
        Me.MenuItem19.Name = "ファイル名を変更するToolStripMenuItem"
        Me.MenuItem19.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem19.Text = "ファイル名を変更する"
        '
        'MenuItem20
        '
        Me.MenuItem20.Name = "別の画像読込2ToolStripMenuItem"
        Me.MenuItem20.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem20.Text = "別の画像の読み込み"
        '
        'MenuItem21
        '
        Me.MenuItem21.Name = "フォルダの画像全部読み込みToolStripMenuItem"
        Me.MenuItem21.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem21.Text = "フォルダの画像 全部読み込み"
        '
        'Separator02
        '
        Me.Separator02.Name = "ToolStripSeparator12"
        Me.Separator02.Size = New System.Drawing.Size(301, 6)
        '
        'MoveLayerUpItem
        '
        Me.MoveLayerUpItem.Name = "簡易アイコン生成ToolStripMenuItem"
        Me.MoveLayerUpItem.Size = New System.Drawing.Size(304, 22)
        Me.MoveLayerUpItem.Text = "簡易アイコン生成"
        '
        'CopyItem
        '
        Me.CopyItem.ForeColor = System.Drawing.Color.Green
        Me.CopyItem.Name = "表示だけメニューに切替ToolStripMenuItem"
        Me.CopyItem.Size = New System.Drawing.Size(304, 22)
        Me.CopyItem.Text = "表示のみモードに切替"
        '
        'PasteItem
        '
        Me.PasteItem.ForeColor = System.Drawing.Color.Blue
        Me.PasteItem.Name = "シンプルバMenuItem7シンプルメニューに切替"
        Me.PasteItem.Size = New System.Drawing.Size(304, 22)
        Me.PasteItem.Text = "シンプルモードに切替"
        '
        'MenuItem22
        '
        Me.MenuItem22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MenuItem22.Name = "日付が浅いが操作メッセージ表示消したいToolStripMenuItem00"
        Me.MenuItem22.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem22.Text = "日付が浅いが操作メッセージ表示消したい"
        '
        'MenuItem23
        '
        Me.MenuItem23.ForeColor = System.Drawing.Color.Green
        Me.MenuItem23.Name = "ヘルプToolStripMenuItem"
        Me.MenuItem23.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem23.Text = "標準ヘルプを表示"
        '
        'GridToggleItem
        '
        Me.GridToggleItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GridToggleItem.Name = "簡易ヘルプToolStripMenuItem"
        Me.GridToggleItem.Size = New System.Drawing.Size(304, 22)
        Me.GridToggleItem.Text = "簡易ヘルプを表示"
        '
        'MenuItem24
        '
        Me.MenuItem24.ForeColor = System.Drawing.Color.Navy
        Me.MenuItem24.Name = "説明書を表示ToolStripMenuItem"
        Me.MenuItem24.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem24.Text = "説明書を表示"
        '
        'DeleteItem
        '
        Me.DeleteItem.Name = "コマンド一覧を表示ToolStripMenuItem7"
        Me.DeleteItem.Size = New System.Drawing.Size(304, 22)
        Me.DeleteItem.Text = "コマンド一覧を表示"
        '
        'MenuItem25
        '
        Me.MenuItem25.Name = "大きさtestToolStripMenuItem"
        Me.MenuItem25.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem25.Text = "大きさtestiいらない"
        Me.MenuItem25.Visible = False
        '
        'Separator03
        '
        Me.Separator03.Name = "ToolStripSeparator14"
        Me.Separator03.Size = New System.Drawing.Size(301, 6)
        '
        'MenuItem26
        '
        Me.MenuItem26.Name = "ApplicationStartupPathToolStripMenuItem"
        Me.MenuItem26.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem26.Text = "ApplicationStartupPath"
        Me.MenuItem26.Visible = False
        '
        'MenuItem27
        '
        Me.MenuItem27.Name = "ErrorLOG作成開始ToolStripMenuItem"
        Me.MenuItem27.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem27.Text = "ErrorLOG作成開始"
        Me.MenuItem27.Visible = False
        '
        'MenuItem28
        '
        Me.MenuItem28.Name = "ErrorLOG削除ToolStripMenuItem"
        Me.MenuItem28.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem28.Text = "ErrorLOG削除"
        Me.MenuItem28.Visible = False
        '
        'MenuItem29
        '
        Me.MenuItem29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MenuItem29.Name = "表示設定の初期化ToolStripMenuItem"
        Me.MenuItem29.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem29.Text = "表示設定の初期化"
        '
        'MenuItem30
        '
        Me.MenuItem30.BackColor = System.Drawing.Color.Yellow
        Me.MenuItem30.Name = "画像表示試験ToolStripMenuItem"
        Me.MenuItem30.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem30.Text = "画像表示試験　後で消す"
        Me.MenuItem30.Visible = False
        '
        'MenuItem31
        '
        Me.MenuItem31.Name = "ContDummy後で消すToolStripMenuItem"
        Me.MenuItem31.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem31.Text = "ContDummy後で消す"
        Me.MenuItem31.Visible = False
        '
        'MenuItem32
        '
        Me.MenuItem32.ForeColor = System.Drawing.Color.Red
        Me.MenuItem32.Name = "終了バージョンからToolStripMenuItem"
        Me.MenuItem32.Size = New System.Drawing.Size(304, 22)
        Me.MenuItem32.Text = "閉じる（Viewer終了）"
        '
        'Separator04
        '
        Me.Separator04.Name = "ToolStripSeparator6"
        Me.Separator04.Size = New System.Drawing.Size(241, 6)
        '
        'MenuItem33
        '
        Me.MenuItem33.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MenuItem33.Name = "一覧円ToolStripMenuItem"
        Me.MenuItem33.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem33.Text = "一覧円陣表示"
        '
        'MenuItem34
        '
        Me.MenuItem34.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem35, Me.MenuItem36, Me.MenuItem37, Me.MenuItem38, Me.MenuItem39, Me.MenuItem40, Me.MenuItem46, Me.MenuItem51, Me.ThirdSeparator, Me.FlipVerticalItem, Me.FlipHorizontalItem})
        Me.MenuItem34.Name = "一覧円陣7ToolStripMenuItem"
        Me.MenuItem34.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem34.Text = "一覧円陣設定"
        '
        'MenuItem35
        '
        Me.MenuItem35.Checked = True
        Me.MenuItem35.CheckOnClick = True
        Me.MenuItem35.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem35.Name = "一覧にファイル名を表示するToolStripMenuItem"
        Me.MenuItem35.Size = New System.Drawing.Size(268, 22)
        Me.MenuItem35.Text = "各円陣の下にファイル名を表示する"
        '
        'MenuItem36
        '
        Me.MenuItem36.Checked = True
        Me.MenuItem36.CheckOnClick = True
        Me.MenuItem36.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem36.Name = "一覧ゆっくり表示ToolStripMenuItem"
        Me.MenuItem36.Size = New System.Drawing.Size(268, 22)
        Me.MenuItem36.Text = "円陣回転をゆっくり表示"
        '
        'MenuItem37
        '
        Me.MenuItem37.CheckOnClick = True
        Me.MenuItem37.Name = "円陣中央に情報表示ToolStripMenuItem"
        Me.MenuItem37.Size = New System.Drawing.Size(268, 22)
        Me.MenuItem37.Text = "円陣中央に情報表示"
        '
        'MenuItem38
        '
        Me.MenuItem38.CheckOnClick = True
        Me.MenuItem38.Name = "円陣表示時に画像にファイル名を表示ToolStripMenuItem"
        Me.MenuItem38.Size = New System.Drawing.Size(268, 22)
        Me.MenuItem38.Text = "円陣で画像にファイル名を表示"
        '
        'MenuItem39
        '
        Me.MenuItem39.CheckOnClick = True
        Me.MenuItem39.Name = "左右表示時元型サイズ表示ToolStripMenuItem"
        Me.MenuItem39.Size = New System.Drawing.Size(268, 22)
        Me.MenuItem39.Text = "円陣左右表示時元型サイズ表示"
        '
        'MenuItem40
        '
        Me.MenuItem40.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem41, Me.MenuItem42, Me.MenuItem43, Me.MenuItem44, Me.MenuItem45})
        Me.MenuItem40.Name = "S表示順番ToolStripMenuItem"
        Me.MenuItem40.Size = New System.Drawing.Size(268, 22)
        Me.MenuItem40.Text = "表示順番"
        '
        'MenuItem41
        '
        Me.MenuItem41.Name = "ファイル名順ToolStripMenuItem"
        Me.MenuItem41.Size = New System.Drawing.Size(148, 22)
        Me.MenuItem41.Text = "ファイル名順"
        '
        'MenuItem42
        '
        Me.MenuItem42.Name = "大きさ順ToolStripMenuItem"
        Me.MenuItem42.Size = New System.Drawing.Size(148, 22)
        Me.MenuItem42.Text = "大きさ順"
        '
        'MenuItem43
        '
        Me.MenuItem43.Name = "作成日時順ToolStripMenuItem"
        Me.MenuItem43.Size = New System.Drawing.Size(148, 22)
        Me.MenuItem43.Text = "作成日時順"
        '
        'MenuItem44
        '
        Me.MenuItem44.Name = "更新日時順ToolStripMenuItem"
        Me.MenuItem44.Size = New System.Drawing.Size(148, 22)
        Me.MenuItem44.Text = "更新日時順"
        '
        'MenuItem45
        '
        Me.MenuItem45.Name = "ランダム順ToolStripMenuItem"
        Me.MenuItem45.Size = New System.Drawing.Size(148, 22)
        Me.MenuItem45.Text = "ランダム順"
        '
        'MenuItem46
        '
        Me.MenuItem46.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem47, Me.MenuItem48, Me.MenuItem49, Me.MenuItem50})
        Me.MenuItem46.Name = "増分ToolStripMenuItem"
        Me.MenuItem46.Size = New System.Drawing.Size(268, 22)
        Me.MenuItem46.Text = "<< >>移動枚数"
        '
        'MenuItem47
        '
        Me.MenuItem47.Name = "個12ToolStripMenuItem"
        Me.MenuItem47.Size = New System.Drawing.Size(154, 22)
        Me.MenuItem47.Text = "12枚 ( 360°)"
        '
        'MenuItem48
        '
        Me.MenuItem48.Name = "個10ToolStripMenuItem"
        Me.MenuItem48.Size = New System.Drawing.Size(154, 22)
        Me.MenuItem48.Text = "10枚 ( 300°）"
        '
        'MenuItem49
        '
        Me.MenuItem49.Name = "個6ToolStripMenuItem"
        Me.MenuItem49.Size = New System.Drawing.Size(154, 22)
        Me.MenuItem49.Text = "6枚  ( 180°)"
        '
        'MenuItem50
        '
        Me.MenuItem50.Name = "個5ToolStripMenuItem"
        Me.MenuItem50.Size = New System.Drawing.Size(154, 22)
        Me.MenuItem50.Text = "5枚  ( 150°）"
        '
        'MenuItem51
        '
        Me.MenuItem51.Checked = True
        Me.MenuItem51.CheckOnClick = True
        Me.MenuItem51.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem51.Name = "ちょうどい大きさToolStripMenuItem"
        Me.MenuItem51.Size = New System.Drawing.Size(268, 22)
        Me.MenuItem51.Text = "円陣をちょうどいい大きさにする"
        Me.MenuItem51.Visible = False
        '
        'ThirdSeparator
        '
        Me.ThirdSeparator.Name = "ToolStripSeparator24"
        Me.ThirdSeparator.Size = New System.Drawing.Size(265, 6)
        '
        'FlipVerticalItem
        '
        Me.FlipVerticalItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FlipVerticalItem.Name = "一覧円陣表示にするToolStripMenuItem"
        Me.FlipVerticalItem.Size = New System.Drawing.Size(268, 22)
        Me.FlipVerticalItem.Text = "一覧円陣表示にする"
        '
        'FlipHorizontalItem
        '
        Me.FlipHorizontalItem.ForeColor = System.Drawing.Color.Green
        Me.FlipHorizontalItem.Name = "一覧36陣表示にするToolStripMenuItem"
        Me.FlipHorizontalItem.Size = New System.Drawing.Size(268, 22)
        Me.FlipHorizontalItem.Text = "一覧36陣表示にする"
        '
        'Separator05
        '
        Me.Separator05.Name = "ToolStripSeparator4"
        Me.Separator05.Size = New System.Drawing.Size(241, 6)
        '
        'MenuItem52
        '
        Me.MenuItem52.Name = "画像読み込みToolStripMenuItem"
        Me.MenuItem52.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem52.Text = "別の画像の読み込み使わず"
        Me.MenuItem52.Visible = False
        '
        'MenuItem53
        '
        Me.MenuItem53.CheckOnClick = True
        Me.MenuItem53.Name = "コンテキストを大きくToolStripMenuItem"
        Me.MenuItem53.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem53.Text = "コンテキスト文字を大きく"
        '
        'MenuItem54
        '
        Me.MenuItem54.CheckOnClick = True
        Me.MenuItem54.Name = "デスクトップはみだし拡大許可ToolStripMenuItem"
        Me.MenuItem54.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem54.Text = "ﾃﾞｽｸﾄｯﾌﾟはみだし拡大許可"
        '
        'MenuItem55
        '
        Me.MenuItem55.CheckOnClick = True
        Me.MenuItem55.Name = "最前面ToolStripMenuItem"
        Me.MenuItem55.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem55.Text = "最前面に表示 (非透過時のみ)"
        '
        'MenuItem56
        '
        Me.MenuItem56.Checked = True
        Me.MenuItem56.CheckOnClick = True
        Me.MenuItem56.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem56.Name = "確認音ToolStripMenuItem"
        Me.MenuItem56.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem56.Text = "確認音"
        '
        'Separator06
        '
        Me.Separator06.Name = "ToolStripSeparator16"
        Me.Separator06.Size = New System.Drawing.Size(241, 6)
        '
        'MenuItem57
        '
        Me.MenuItem57.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem58, Me.MenuItem59, Me.MenuItem60, Me.MenuItem61, Me.MenuItem622, Me.ExportItem, Me.MoveLayerDownItem, Me.MenuItem63, Me.MenuItem64, Me.MenuItem65, Me.Separator07, Me.MenuItem012, Me.MenuItem022, Me.MenuItem032, Me.MenuSeparator04, Me.MenuItem052, Me.MenuSeparator06, Me.MenuSeparator07, Me.MenuItem082, Me.MenuSeparator09, Me.MenuSeparator10, Me.MenuItem112, Me.MenuItem122})
        Me.MenuItem57.Name = "切り抜きと保存ToolStripMenuItem"
        Me.MenuItem57.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem57.Text = "切り抜きと保存"
        '
        'MenuItem58
        '
        Me.MenuItem58.Name = "_文字合成するにはToolStripMenuItem1"
        Me.MenuItem58.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem58.Text = "文字合成するには"
        Me.MenuItem58.Visible = False
        '
        'MenuItem59
        '
        Me.MenuItem59.Name = "_はみだし許可のチェックを外す_文字ToolStripMenuItem2"
        Me.MenuItem59.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem59.Text = "はみだし許可のチェックを外す"
        '
        'MenuItem60
        '
        Me.MenuItem60.Name = "文字合成２にするにはToolStripMenuItem"
        Me.MenuItem60.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem60.Text = "文字合成するには加工前に戻してから"
        '
        'MenuItem61
        '
        Me.MenuItem61.Name = "文字合成ToolStripMenuItem"
        Me.MenuItem61.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem61.Text = "文字合成"
        '
        'MenuItem622
        '
        Me.MenuItem622.Name = "切り抜きToolStripMenuItem1"
        Me.MenuItem622.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem622.Text = "切り抜き"
        '
        'ExportItem
        '
        Me.ExportItem.ForeColor = System.Drawing.Color.Blue
        Me.ExportItem.Name = "半透明貼付ToolStripMenuItem"
        Me.ExportItem.Size = New System.Drawing.Size(292, 22)
        Me.ExportItem.Text = "半透明貼付開く"
        '
        'MenuItem63
        '
        Me.MenuItem63.Name = "キャプチャするにはToolStripMenuItem"
        Me.MenuItem63.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem63.Text = "キャプチャするには加工前に戻してから"
        '
        'MenuItem64
        '
        Me.MenuItem64.Name = "画面キャプチャToolStripMenuItem1"
        Me.MenuItem64.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem64.Text = "デスクトップ画面キャプチャ"
        '
        'MenuItem65
        '
        Me.MenuItem65.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem66, Me.MenuItem67, Me.MenuItem68})
        Me.MenuItem65.Name = "連続キャプチャToolStripMenuItem"
        Me.MenuItem65.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem65.Text = "デスクトップ画面連続キャプチャ"
        '
        'MenuItem66
        '
        Me.MenuItem66.Name = "秒１毎ToolStripMenuItem"
        Me.MenuItem66.Size = New System.Drawing.Size(167, 22)
        Me.MenuItem66.Text = "1秒毎キャプチャ"
        '
        'MenuItem67
        '
        Me.MenuItem67.Name = "秒２毎ToolStripMenuItem"
        Me.MenuItem67.Size = New System.Drawing.Size(167, 22)
        Me.MenuItem67.Text = "2秒毎キャプチャ"
        '
        'MenuItem68
        '
        Me.MenuItem68.Name = "秒５毎ToolStripMenuItem"
        Me.MenuItem68.Size = New System.Drawing.Size(167, 22)
        Me.MenuItem68.Text = "5秒毎キャプチャ"
        '
        'Separator07
        '
        Me.Separator07.Name = "ToolStripSeparator15"
        Me.Separator07.Size = New System.Drawing.Size(289, 6)
        '
        'MenuItem012
        '
        Me.MenuItem012.Name = "この形状と大きさで保存ToolStripMenuItem1"
        Me.MenuItem012.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem012.Text = "この形状と大きさで即保存"
        '
        'MenuItem022
        '
        Me.MenuItem022.Name = "ファイル名を付けて保存ToolStripMenuItem"
        Me.MenuItem022.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem022.Text = "名前と拡張子を付けて保存"
        '
        'MenuItem032
        '
        Me.MenuItem032.Name = "File名の変更ToolStripMenuItem"
        Me.MenuItem032.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem032.Text = "ファイル名を変更する"
        '
        'MenuSeparator04
        '
        Me.MenuSeparator04.Name = "ToolStripSeparator21"
        Me.MenuSeparator04.Size = New System.Drawing.Size(289, 6)
        '
        'MenuItem052
        '
        Me.MenuItem052.Name = "加工前に戻すToolStripMenuItem"
        Me.MenuItem052.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem052.Text = "加工前に戻す"
        '
        'MenuSeparator06
        '
        Me.MenuSeparator06.Name = "ToolStripMenuItem3"
        Me.MenuSeparator06.Size = New System.Drawing.Size(289, 6)
        Me.MenuSeparator06.Visible = False
        '
        'MenuSeparator07
        '
        Me.MenuSeparator07.Name = "ToolStripMenuItem4"
        Me.MenuSeparator07.Size = New System.Drawing.Size(289, 6)
        Me.MenuSeparator07.Visible = False
        '
        'MenuItem082
        '
        Me.MenuItem082.Name = "ああああToolStripMenuItem"
        Me.MenuItem082.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem082.Text = "_"
        Me.MenuItem082.Visible = False
        '
        'MenuSeparator09
        '
        Me.MenuSeparator09.Name = "ああああToolStripMenuItem1"
        Me.MenuSeparator09.Size = New System.Drawing.Size(289, 6)
        Me.MenuSeparator09.Visible = False
        '
        'MenuSeparator10
        '
        Me.MenuSeparator10.Name = "AToolStripMenuItem"
        Me.MenuSeparator10.Size = New System.Drawing.Size(289, 6)
        Me.MenuSeparator10.Visible = False
        '
        'MenuItem112
        '
        Me.MenuItem112.Name = "AToolStripMenuItem1"
        Me.MenuItem112.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem112.Text = "－"
        Me.MenuItem112.Visible = False
        '
        'MenuItem122
        '
        Me.MenuItem122.Name = "ToolStripMenuItem6"
        Me.MenuItem122.Size = New System.Drawing.Size(292, 22)
        Me.MenuItem122.Text = "－　"
        Me.MenuItem122.Visible = False
        '
        'MoveLayerDownItem
        '
        Me.MoveLayerDownItem.Name = "簡易アイコン生成ToolStripMenuItem1"
        Me.MoveLayerDownItem.Size = New System.Drawing.Size(292, 22)
        Me.MoveLayerDownItem.Text = "簡易アイコン生成"
        '
        'MenuItem132
        '
        Me.MenuItem132.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem142, Me.MenuItem152, Me.MenuItem162, Me.MenuItem172, Me.MenuItem182, Me.MenuItem192, Me.MenuItem202, Me.MenuItem212, Me.MenuItem222, Me.MenuItem232})
        Me.MenuItem132.Name = "表示品質ToolStripMenuItem"
        Me.MenuItem132.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem132.Text = "表示品質"
        '
        'MenuItem142
        '
        Me.MenuItem142.Name = "品質_おまかせToolStripMenuItem"
        Me.MenuItem142.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem142.Text = "おまかせ"
        '
        'MenuItem152
        '
        Me.MenuItem152.Name = "品質_通常ToolStripMenuItem"
        Me.MenuItem152.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem152.Text = "通常"
        '
        'MenuItem162
        '
        Me.MenuItem162.Name = "品質_モザイクToolStripMenuItem"
        Me.MenuItem162.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem162.Text = "モザイク"
        '
        'MenuItem172
        '
        Me.MenuItem172.Name = "品質_低品質ToolStripMenuItem"
        Me.MenuItem172.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem172.Text = "低品質"
        '
        'MenuItem182
        '
        Me.MenuItem182.Name = "品質_高品質ToolStripMenuItem"
        Me.MenuItem182.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem182.Text = "高品質"
        '
        'MenuItem192
        '
        Me.MenuItem192.Name = "品質_拡大用高品質1ToolStripMenuItem"
        Me.MenuItem192.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem192.Text = "拡大用高品質1"
        '
        'MenuItem202
        '
        Me.MenuItem202.Name = "品質_拡大用高品質2ToolStripMenuItem"
        Me.MenuItem202.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem202.Text = "拡大用高品質2"
        '
        'MenuItem212
        '
        Me.MenuItem212.Name = "品質_縮小用高品質1ToolStripMenuItem"
        Me.MenuItem212.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem212.Text = "縮小用高品質1"
        '
        'MenuItem222
        '
        Me.MenuItem222.Name = "品質_縮小用高品質2ToolStripMenuItem"
        Me.MenuItem222.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem222.Text = "縮小用高品質2"
        '
        'MenuItem232
        '
        Me.MenuItem232.Checked = True
        Me.MenuItem232.CheckOnClick = True
        Me.MenuItem232.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem232.Name = "極端時補正かけるToolStripMenuItem"
        Me.MenuItem232.Size = New System.Drawing.Size(172, 22)
        Me.MenuItem232.Text = "極端時補正かける"
        '
        'MenuItem242
        '
        Me.MenuItem242.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem252, Me.MenuItem262, Me.MenuItem272, Me.MenuItem282, Me.MenuItem292, Me.MenuItem302, Me.MenuItem312, Me.MenuItem322, Me.MenuItem352, Me.MenuItem482, Me.MenuItem492, Me.MenuSeparator52, Me.MenuItem532, Me.MenuItem652, Me.MenuItem062, Me.MenuItem113, Me.Separator012, Me.BrushSizeItem, Me.MenuItem102, Me.MenuItem123, Me.MenuItem133, Me.MenuItem143, Me.MenuItem153, Me.MenuItem163, Me.MenuItem173, Me.MenuItem183, Me.Separator022, Me.MenuItem193})
        Me.MenuItem242.Name = "形状ToolStripMenuItem"
        Me.MenuItem242.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem242.Text = "形状"
        '
        'MenuItem252
        '
        Me.MenuItem252.Name = "ぼかしMsgToolStripMenuItem"
        Me.MenuItem252.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem252.Text = "ぼかしをかけるには"
        Me.MenuItem252.Visible = False
        '
        'MenuItem262
        '
        Me.MenuItem262.Name = "ぼかしMsg2ToolStripMenuItem"
        Me.MenuItem262.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem262.Text = "はみだし許可のチェックを外す"
        '
        'MenuItem272
        '
        Me.MenuItem272.Name = "M型抜きも同様にToolStripMenuItem"
        Me.MenuItem272.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem272.Text = "型抜きも同様にチェックを外す"
        '
        'MenuItem282
        '
        Me.MenuItem282.Name = "長方形ToolStripMenuItem"
        Me.MenuItem282.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem282.Text = "長方形"
        '
        'MenuItem292
        '
        Me.MenuItem292.Name = "円状ToolStripMenuItem"
        Me.MenuItem292.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem292.Text = "楕円"
        '
        'MenuItem302
        '
        Me.MenuItem302.Name = "縁ぼかしToolStripMenuItem"
        Me.MenuItem302.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem302.Text = "縁ぼかし"
        '
        'MenuItem312
        '
        Me.MenuItem312.Name = "円状ぼかしToolStripMenuItem"
        Me.MenuItem312.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem312.Text = "円状ぼかし"
        '
        'MenuItem322
        '
        Me.MenuItem322.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem332, Me.MenuItem342})
        Me.MenuItem322.Name = "_dディスプレイあるかToolStripMenuItem"
        Me.MenuItem322.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem322.Text = "ディスプレイ選択"
        Me.MenuItem322.Visible = False
        '
        'MenuItem332
        '
        Me.MenuItem332.Name = "_d通常ディスプレイToolStripMenuItem"
        Me.MenuItem332.Size = New System.Drawing.Size(220, 22)
        Me.MenuItem332.Text = "メインディスプレイに表示"
        '
        'MenuItem342
        '
        Me.MenuItem342.Name = "_dマルチディスプレイToolStripMenuItem"
        Me.MenuItem342.Size = New System.Drawing.Size(220, 22)
        Me.MenuItem342.Text = "サブディスプレイに表示"
        '
        'MenuItem352
        '
        Me.MenuItem352.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem362, Me.MenuItem372, Me.MenuItem382, Me.MenuItem392, Me.MenuItem402, Me.MenuItem442, Me.MenuItem452, Me.MenuItem462, Me.MenuItem472})
        Me.MenuItem352.Name = "型抜きToolStripMenuItem"
        Me.MenuItem352.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem352.Text = "型抜き"
        '
        'MenuItem362
        '
        Me.MenuItem362.Name = "_形で切り抜きToolStripMenuItem"
        Me.MenuItem362.Size = New System.Drawing.Size(280, 22)
        Me.MenuItem362.Text = "型で切り抜き７８９０１２３４５"
        '
        'MenuItem372
        '
        Me.MenuItem372.Name = "_形で反転切り抜きToolStripMenuItem"
        Me.MenuItem372.Size = New System.Drawing.Size(280, 22)
        Me.MenuItem372.Text = "型で反転切り抜き７８９０１２３４５"
        '
        'MenuItem382
        '
        Me.MenuItem382.Name = "型の切り抜き最低透明度ToolStripMenuItem"
        Me.MenuItem382.Size = New System.Drawing.Size(280, 22)
        Me.MenuItem382.Text = "型の切り抜き最低透明度"
        '
        'MenuItem392
        '
        Me.MenuItem392.Name = "ドラッグドロップで型読み込みToolStripMenuItem"
        Me.MenuItem392.Size = New System.Drawing.Size(280, 22)
        Me.MenuItem392.Text = "ドラッグドロップで型読み込み"
        '
        'MenuItem402
        '
        Me.MenuItem402.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem412, Me.MenuItem422, Me.MenuItem432})
        Me.MenuItem402.Name = "型初期化ToolStripMenuItem"
        Me.MenuItem402.Size = New System.Drawing.Size(280, 22)
        Me.MenuItem402.Text = "型初期化"
        '
        'MenuItem412
        '
        Me.MenuItem412.Name = "トランプToolStripMenuItem"
        Me.MenuItem412.Size = New System.Drawing.Size(278, 22)
        Me.MenuItem412.Text = "型をトランプに初期化　　♠♥♣♦"
        '
        'MenuItem422
        '
        Me.MenuItem422.Name = "球技ToolStripMenuItem"
        Me.MenuItem422.Size = New System.Drawing.Size(278, 22)
        Me.MenuItem422.Text = "型を球技マスクに初期化　〇●◎θ"
        '
        'MenuItem432
        '
        Me.MenuItem432.Name = "型半透明ToolStripMenuItem7"
        Me.MenuItem432.Size = New System.Drawing.Size(278, 22)
        Me.MenuItem432.Text = "型を半透明マスクに初期化　※◎●×"
        '
        'MenuItem442
        '
        Me.MenuItem442.Name = "型設定を開いてゆっくり型抜きToolStripMenuItem"
        Me.MenuItem442.Size = New System.Drawing.Size(280, 22)
        Me.MenuItem442.Text = "型設定を開いてゆっくり型抜き"
        '
        'MenuItem452
        '
        Me.MenuItem452.Name = "いらないが一応ある削除禁止ToolStripMenuItem"
        Me.MenuItem452.Size = New System.Drawing.Size(280, 22)
        Me.MenuItem452.Text = "いらないが一応ある削除禁止"
        Me.MenuItem452.Visible = False
        '
        'MenuItem462
        '
        Me.MenuItem462.Name = "ToolStripMenuItem1"
        Me.MenuItem462.Size = New System.Drawing.Size(280, 22)
        Me.MenuItem462.Text = "いらないが一応ある削除禁止"
        Me.MenuItem462.Visible = False
        '
        'MenuItem472
        '
        Me.MenuItem472.Name = "ToolStripMenuItem2"
        Me.MenuItem472.Size = New System.Drawing.Size(280, 22)
        Me.MenuItem472.Text = "いらないが一応ある削除禁止"
        Me.MenuItem472.Visible = False
        '
        'MenuItem482
        '
        Me.MenuItem482.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MenuItem482.Name = "透け紙ToolStripMenuItem"
        Me.MenuItem482.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem482.Text = "かんたん 透け紙"
        '
        'MenuItem492
        '
        Me.MenuItem492.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem502, Me.MenuItem512})
        Me.MenuItem492.Name = "落書きToolStripMenuItem"
        Me.MenuItem492.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem492.Text = "落書き"
        '
        'MenuItem502
        '
        Me.MenuItem502.Name = "落書き画像読込ToolStripMenuItem"
        Me.MenuItem502.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem502.Text = "落書き読み込み"
        '
        'MenuItem512
        '
        Me.MenuItem512.Name = "落書き画面開くToolStripMenuItem"
        Me.MenuItem512.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem512.Text = "落書き画面開いて塗る"
        '
        'MenuSeparator52
        '
        Me.MenuSeparator52.Name = "ToolStripSeparator5"
        Me.MenuSeparator52.Size = New System.Drawing.Size(253, 6)
        '
        'MenuItem532
        '
        Me.MenuItem532.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem542, Me.MenuItem552, Me.MenuItem562, Me.MenuItem572, Me.MenuItem582, Me.MenuItem592, Me.MenuItem602, Me.MenuItem612, Me.MenuItem62, Me.MenuItem632, Me.MenuItem642})
        Me.MenuItem532.Name = "大きさToolStripMenuItem"
        Me.MenuItem532.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem532.Text = "大きさ"
        '
        'MenuItem542
        '
        Me.MenuItem542.Checked = True
        Me.MenuItem542.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem542.Name = "デスクトップサイズのToolStripMenuItem1"
        Me.MenuItem542.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem542.Text = "デスクトップサイズの"
        '
        'MenuItem552
        '
        Me.MenuItem552.Name = "元型サイズのToolStripMenuItem"
        Me.MenuItem552.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem552.Text = "画像元型サイズの"
        '
        'MenuItem562
        '
        Me.MenuItem562.Name = "ToolStripMenuItem400"
        Me.MenuItem562.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem562.Text = "   ４００％"
        '
        'MenuItem572
        '
        Me.MenuItem572.Name = "ToolStripMenuItem280"
        Me.MenuItem572.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem572.Text = "約２８０％"
        '
        'MenuItem582
        '
        Me.MenuItem582.Name = "ToolStripMenuItem200"
        Me.MenuItem582.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem582.Text = "   ２００％"
        '
        'MenuItem592
        '
        Me.MenuItem592.Name = "ToolStripMenuItem140"
        Me.MenuItem592.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem592.Text = "約１４０％"
        '
        'MenuItem602
        '
        Me.MenuItem602.Name = "ToolStripMenuItem100"
        Me.MenuItem602.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem602.Text = "   １００％"
        '
        'MenuItem612
        '
        Me.MenuItem612.Name = "ToolStripMenuItem70"
        Me.MenuItem612.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem612.Text = "約７０％"
        '
        'MenuItem62
        '
        Me.MenuItem62.Name = "ToolStripMenuItem50"
        Me.MenuItem62.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem62.Text = "   ５０％"
        '
        'MenuItem632
        '
        Me.MenuItem632.Name = "ToolStripMenuItem35"
        Me.MenuItem632.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem632.Text = "約３５％"
        '
        'MenuItem642
        '
        Me.MenuItem642.Name = "ToolStripMenuItem25"
        Me.MenuItem642.Size = New System.Drawing.Size(196, 22)
        Me.MenuItem642.Text = "   ２５％"
        '
        'MenuItem652
        '
        Me.MenuItem652.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem662, Me.MenuItem672, Me.MenuItem682, Me.MenuItem013, Me.MenuItem023, Me.MenuItem033, Me.MenuItem042, Me.MenuItem053})
        Me.MenuItem652.Name = "回転ToolStripMenuItem"
        Me.MenuItem652.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem652.Text = "回転"
        '
        'MenuItem662
        '
        Me.MenuItem662.Name = "_0度ToolStripMenuItem3"
        Me.MenuItem662.Size = New System.Drawing.Size(203, 22)
        Me.MenuItem662.Text = "0°回転"
        Me.MenuItem662.Visible = False
        '
        'MenuItem672
        '
        Me.MenuItem672.Name = "右90ToolStripMenuItem"
        Me.MenuItem672.Size = New System.Drawing.Size(203, 22)
        Me.MenuItem672.Text = "↷ 右90°回転"
        '
        'MenuItem682
        '
        Me.MenuItem682.Name = "_180度oolStripMenuItem2"
        Me.MenuItem682.Size = New System.Drawing.Size(203, 22)
        Me.MenuItem682.Text = "↻ 180°回転"
        '
        'MenuItem013
        '
        Me.MenuItem013.Name = "左90ToolStripMenuItem"
        Me.MenuItem013.Size = New System.Drawing.Size(203, 22)
        Me.MenuItem013.Text = "↶ 左90°回転"
        '
        'MenuItem023
        '
        Me.MenuItem023.Name = "鏡像反転ToolStripMenuItem"
        Me.MenuItem023.Size = New System.Drawing.Size(203, 22)
        Me.MenuItem023.Text = "⇔ 鏡像反転"
        '
        'MenuItem033
        '
        Me.MenuItem033.Name = "任意角度回転ToolStripMenuItem"
        Me.MenuItem033.Size = New System.Drawing.Size(203, 22)
        Me.MenuItem033.Text = "任意角度回転_後で消す"
        Me.MenuItem033.Visible = False
        '
        'MenuItem042
        '
        Me.MenuItem042.Name = "右回りToolStripMenuItem"
        Me.MenuItem042.Size = New System.Drawing.Size(203, 22)
        Me.MenuItem042.Text = "右回り"
        '
        'MenuItem053
        '
        Me.MenuItem053.Name = "左回りToolStripMenuItem"
        Me.MenuItem053.Size = New System.Drawing.Size(203, 22)
        Me.MenuItem053.Text = "左回り"
        '
        'MenuItem062
        '
        Me.MenuItem062.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem072, Me.MenuItem083, Me.MenuItem092})
        Me.MenuItem062.Name = "小さすぎる時ToolStripMenuItem"
        Me.MenuItem062.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem062.Text = "小さすぎる時"
        '
        'MenuItem072
        '
        Me.MenuItem072.Checked = True
        Me.MenuItem072.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem072.Name = "最小値を96ピクセルToolStripMenuItem"
        Me.MenuItem072.Size = New System.Drawing.Size(193, 22)
        Me.MenuItem072.Text = "最小値を100ピクセル"
        '
        'MenuItem083
        '
        Me.MenuItem083.Name = "最小値を200ピクセルToolStripMenuItem"
        Me.MenuItem083.Size = New System.Drawing.Size(193, 22)
        Me.MenuItem083.Text = "最小値を200ピクセル"
        '
        'MenuItem092
        '
        Me.MenuItem092.Name = "最小値を300ピクセルToolStripMenuItem"
        Me.MenuItem092.Size = New System.Drawing.Size(193, 22)
        Me.MenuItem092.Text = "最小値を300ピクセル"
        '
        'MenuItem113
        '
        Me.MenuItem113.Name = "_滅色保存ToolStripMenuItem"
        Me.MenuItem113.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem113.Text = "滅色して保存"
        '
        'Separator012
        '
        Me.Separator012.Name = "ToolStripSeparator11"
        Me.Separator012.Size = New System.Drawing.Size(253, 6)
        '
        'BrushSizeItem
        '
        Me.BrushSizeItem.Name = "ToolStripMenuIカーソル追いかけ"
        Me.BrushSizeItem.Size = New System.Drawing.Size(256, 22)
        Me.BrushSizeItem.Text = "カーソル追いかけ"
        '
        'MenuItem102
        '
        Me.MenuItem102.Name = "アニメGIF設定はToolStripMenuItem"
        Me.MenuItem102.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem102.Text = "GIFアニメ設定"
        '
        'MenuItem123
        '
        Me.MenuItem123.Name = "方眼紙表示ToolStripMenuItem"
        Me.MenuItem123.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem123.Text = "方眼紙表示"
        '
        'MenuItem133
        '
        Me.MenuItem133.CheckOnClick = True
        Me.MenuItem133.Name = "縦横サイズ大きくToolStripMenuItem"
        Me.MenuItem133.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem133.Text = "縦横向き大きい方に合わせる"
        '
        'MenuItem143
        '
        Me.MenuItem143.CheckOnClick = True
        Me.MenuItem143.Name = "上左右位置以外常に元型サイズ表示ToolStripMenuItem"
        Me.MenuItem143.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem143.Text = "|＜|＞|ボタン時元型サイズ表示"
        '
        'MenuItem153
        '
        Me.MenuItem153.CheckOnClick = True
        Me.MenuItem153.Name = "スライドショー設定で間引きToolStripMenuItem"
        Me.MenuItem153.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem153.Text = "スライドショー設定で画像間引き"
        '
        'MenuItem163
        '
        Me.MenuItem163.Checked = True
        Me.MenuItem163.CheckOnClick = True
        Me.MenuItem163.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem163.Name = "_3隅の三角ボタン表示ToolStripMenuItem"
        Me.MenuItem163.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem163.Text = "3隅の透過解除▲ボタン表示"
        '
        'MenuItem173
        '
        Me.MenuItem173.CheckOnClick = True
        Me.MenuItem173.Name = "画面からはみ出さないToolStripMenuItem"
        Me.MenuItem173.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem173.Text = "画面からはみ出さない"
        Me.MenuItem173.Visible = False
        '
        'MenuItem183
        '
        Me.MenuItem183.Checked = True
        Me.MenuItem183.CheckOnClick = True
        Me.MenuItem183.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem183.Name = "_マンガモードToolStripMenuItem7"
        Me.MenuItem183.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem183.Text = "縦読マンガモードを使う"
        '
        'Separator022
        '
        Me.Separator022.Name = "ToolStripSeparator23"
        Me.Separator022.Size = New System.Drawing.Size(253, 6)
        '
        'MenuItem193
        '
        Me.MenuItem193.Name = "Viewerトレイ開くToolStripMenuItem"
        Me.MenuItem193.Size = New System.Drawing.Size(256, 22)
        Me.MenuItem193.Text = "Viewerトレイ開く"
        '
        'MenuItem203
        '
        Me.MenuItem203.Enabled = False
        Me.MenuItem203.Name = "形状使えずToolStripMenuItem"
        Me.MenuItem203.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem203.Text = "形状 使えず"
        Me.MenuItem203.Visible = False
        '
        'MenuItem213
        '
        Me.MenuItem213.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem223, Me.MenuItem233, Me.MenuItem243, Me.MenuItem253, Me.MenuItem263, Me.MenuItem273, Me.Separator032})
        Me.MenuItem213.Name = "色変更ToolStripMenuItem1"
        Me.MenuItem213.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem213.Text = "色変更"
        '
        'MenuItem223
        '
        Me.MenuItem223.ForeColor = System.Drawing.Color.Green
        Me.MenuItem223.Name = "色変更開くToolStripMenuItem1"
        Me.MenuItem223.Size = New System.Drawing.Size(236, 22)
        Me.MenuItem223.Text = "色変更設定"
        '
        'MenuItem233
        '
        Me.MenuItem233.Checked = True
        Me.MenuItem233.CheckOnClick = True
        Me.MenuItem233.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem233.Name = "_色通常ToolStripMenuItem1"
        Me.MenuItem233.Size = New System.Drawing.Size(236, 22)
        Me.MenuItem233.Text = "通常色"
        '
        'MenuItem243
        '
        Me.MenuItem243.CheckOnClick = True
        Me.MenuItem243.Name = "_色白黒ToolStripMenuItem1"
        Me.MenuItem243.Size = New System.Drawing.Size(236, 22)
        Me.MenuItem243.Text = "白黒"
        '
        'MenuItem253
        '
        Me.MenuItem253.CheckOnClick = True
        Me.MenuItem253.Name = "_色セピアToolStripMenuItem1"
        Me.MenuItem253.Size = New System.Drawing.Size(236, 22)
        Me.MenuItem253.Text = "セピア"
        '
        'MenuItem263
        '
        Me.MenuItem263.CheckOnClick = True
        Me.MenuItem263.Name = "起動時常にこの色にするToolStripMenuItem"
        Me.MenuItem263.Size = New System.Drawing.Size(236, 22)
        Me.MenuItem263.Text = "起動時 常にこの色合いにする"
        '
        'MenuItem273
        '
        Me.MenuItem273.Name = "色を透明色に変換ToolStripMenuItem"
        Me.MenuItem273.Size = New System.Drawing.Size(236, 22)
        Me.MenuItem273.Text = "色を透明色に変換"
        '
        'Separator032
        '
        Me.Separator032.Name = "ToolStripMenuItem5"
        Me.Separator032.Size = New System.Drawing.Size(233, 6)
        '
        'MenuItem283
        '
        Me.MenuItem283.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem293, Me.MenuItem303, Me.Separator042, Me.MenuItem313, Me.MenuItem323, Me.MenuItem333, Me.MenuItem343, Me.MenuItem353, Me.Separator052, Me.MenuItem363})
        Me.MenuItem283.Name = "時計をToolStripMenuItem"
        Me.MenuItem283.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem283.Text = "時計"
        '
        'MenuItem293
        '
        Me.MenuItem293.CheckOnClick = True
        Me.MenuItem293.Name = "時計を表示ToolStripMenuItem"
        Me.MenuItem293.Size = New System.Drawing.Size(160, 22)
        Me.MenuItem293.Text = "時計を表示"
        '
        'MenuItem303
        '
        Me.MenuItem303.Name = "おすすめ時計ToolStripMenuItem1"
        Me.MenuItem303.Size = New System.Drawing.Size(160, 22)
        Me.MenuItem303.Text = "おすすめ時計"
        '
        'Separator042
        '
        Me.Separator042.Name = "ToolStripSeparator10"
        Me.Separator042.Size = New System.Drawing.Size(157, 6)
        '
        'MenuItem313
        '
        Me.MenuItem313.CheckOnClick = True
        Me.MenuItem313.Name = "目盛り表示ToolStripMenuItem"
        Me.MenuItem313.Size = New System.Drawing.Size(160, 22)
        Me.MenuItem313.Text = "目盛り表示"
        '
        'MenuItem323
        '
        Me.MenuItem323.CheckOnClick = True
        Me.MenuItem323.Name = "デジタル表示ToolStripMenuItem"
        Me.MenuItem323.Size = New System.Drawing.Size(160, 22)
        Me.MenuItem323.Text = "デジタル表示"
        '
        'MenuItem333
        '
        Me.MenuItem333.CheckOnClick = True
        Me.MenuItem333.Name = "秒針表示ToolStripMenuItem"
        Me.MenuItem333.Size = New System.Drawing.Size(160, 22)
        Me.MenuItem333.Text = "秒針を表示"
        '
        'MenuItem343
        '
        Me.MenuItem343.CheckOnClick = True
        Me.MenuItem343.Name = "日付表示ToolStripMenuItem"
        Me.MenuItem343.Size = New System.Drawing.Size(160, 22)
        Me.MenuItem343.Text = "日付表示"
        '
        'MenuItem353
        '
        Me.MenuItem353.CheckOnClick = True
        Me.MenuItem353.Name = "時計を粗く速くToolStripMenuItem"
        Me.MenuItem353.Size = New System.Drawing.Size(160, 22)
        Me.MenuItem353.Text = "時計を粗く速く"
        '
        'Separator052
        '
        Me.Separator052.Name = "ToolStripSeparator9"
        Me.Separator052.Size = New System.Drawing.Size(157, 6)
        '
        'MenuItem363
        '
        Me.MenuItem363.Name = "_SC時計短切を作るToolStripMenuItem"
        Me.MenuItem363.Size = New System.Drawing.Size(160, 22)
        Me.MenuItem363.Text = "時計短切を作る"
        '
        'MenuItem373
        '
        Me.MenuItem373.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem383, Me.MenuItem393, Me.MenuItem403, Me.MenuItem413, Me.MenuItem423, Me.MenuItem433, Me.MenuItem443, Me.MenuItem453, Me.Separator062, Me.MenuItem463, Me.MenuItem473, Me.MenuItem483, Me.Separator072, Me.MenuItem493, Me.MenuItem503, Me.MenuItem513, Me.MenuItem522})
        Me.MenuItem373.Name = "スライドショーConfigToolStripMenuItem"
        Me.MenuItem373.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem373.Text = "スライドショー"
        '
        'MenuItem383
        '
        Me.MenuItem383.Enabled = False
        Me.MenuItem383.Name = "スライドショーCONFIGToolStripMenuItem1"
        Me.MenuItem383.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem383.Text = "スライドショーを"
        '
        'MenuItem393
        '
        Me.MenuItem393.ForeColor = System.Drawing.Color.Green
        Me.MenuItem393.Name = "タグ設定して開始ToolStripMenuItem"
        Me.MenuItem393.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem393.Text = "詳細設定して開始"
        '
        'MenuItem403
        '
        Me.MenuItem403.ForeColor = System.Drawing.Color.Navy
        Me.MenuItem403.Name = "星全て表示ToolStripMenuItem"
        Me.MenuItem403.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem403.Text = "全て表示で開始"
        '
        'MenuItem413
        '
        Me.MenuItem413.Name = "星1つ以上表示ToolStripMenuItem"
        Me.MenuItem413.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem413.Text = "★1つ以上表示で開始"
        '
        'MenuItem423
        '
        Me.MenuItem423.Name = "星2つ以上表示ToolStripMenuItem"
        Me.MenuItem423.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem423.Text = "★2つ以上表示で開始"
        '
        'MenuItem433
        '
        Me.MenuItem433.Name = "星3つ以上表示ToolStripMenuItem"
        Me.MenuItem433.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem433.Text = "★3つ以上表示で開始"
        '
        'MenuItem443
        '
        Me.MenuItem443.Name = "星4つ以上表示ToolStripMenuItem"
        Me.MenuItem443.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem443.Text = "★4つ以上表示で開始"
        '
        'MenuItem453
        '
        Me.MenuItem453.Name = "星5つ以上表示ToolStripMenuItem"
        Me.MenuItem453.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem453.Text = "★5つ以上表示で開始"
        '
        'Separator062
        '
        Me.Separator062.Name = "ToolStripSeparator7"
        Me.Separator062.Size = New System.Drawing.Size(188, 6)
        '
        'MenuItem463
        '
        Me.MenuItem463.Name = "正順番ToolStripMenuItem"
        Me.MenuItem463.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem463.Text = "正順番"
        '
        'MenuItem473
        '
        Me.MenuItem473.Name = "逆順番ToolStripMenuItem"
        Me.MenuItem473.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem473.Text = "逆順番"
        '
        'MenuItem483
        '
        Me.MenuItem483.Checked = True
        Me.MenuItem483.CheckOnClick = True
        Me.MenuItem483.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem483.Name = "_一巡のみToolStripMenuItem1"
        Me.MenuItem483.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem483.Text = "一巡のみ"
        '
        'Separator072
        '
        Me.Separator072.Name = "ToolStripSeparator8"
        Me.Separator072.Size = New System.Drawing.Size(188, 6)
        '
        'MenuItem493
        '
        Me.MenuItem493.Checked = True
        Me.MenuItem493.CheckOnClick = True
        Me.MenuItem493.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem493.Name = "_番号表示ToolStripMenuItem1"
        Me.MenuItem493.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem493.Text = "番号表示"
        '
        'MenuItem503
        '
        Me.MenuItem503.Checked = True
        Me.MenuItem503.CheckOnClick = True
        Me.MenuItem503.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuItem503.Name = "_番号を中央へMenuItem1"
        Me.MenuItem503.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem503.Text = "番号を中央へ"
        '
        'MenuItem513
        '
        Me.MenuItem513.CheckOnClick = True
        Me.MenuItem513.Name = "_番号を右下へToolStripMenuItem2"
        Me.MenuItem513.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem513.Text = "番号を右下へ"
        '
        'MenuItem522
        '
        Me.MenuItem522.CheckOnClick = True
        Me.MenuItem522.Name = "_画面全体ToolStripMenuItem3"
        Me.MenuItem522.Size = New System.Drawing.Size(191, 22)
        Me.MenuItem522.Text = "画面全体"
        '
        'MenuItem533
        '
        Me.MenuItem533.Enabled = False
        Me.MenuItem533.Name = "スライドショー使えずToolStripMenuItem"
        Me.MenuItem533.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem533.Text = "スライドショー使えず"
        '
        'Separator08
        '
        Me.Separator08.Name = "ToolStripSeparator2"
        Me.Separator08.Size = New System.Drawing.Size(241, 6)
        '
        'MenuItem543
        '
        Me.MenuItem543.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem553, Me.MenuItem563, Me.MenuItem573, Me.MenuItem583, Me.Separator09, Me.MenuItem623, Me.MenuItem633, Me.MenuItem643, Me.MenuItem653})
        Me.MenuItem543.ForeColor = System.Drawing.Color.Blue
        Me.MenuItem543.Name = "透明度ToolStripMenuItem"
        Me.MenuItem543.Size = New System.Drawing.Size(244, 22)
        Me.MenuItem543.Text = "透明度"
        '
        'MenuItem553
        '
        Me.MenuItem553.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MenuItem553.Name = "薄くToolStripMenuItem"
        Me.MenuItem553.Size = New System.Drawing.Size(184, 22)
        Me.MenuItem553.Text = "画像を薄く"
        '
        'MenuItem563
        '
        Me.MenuItem563.ForeColor = System.Drawing.Color.Maroon
        Me.MenuItem563.Name = "濃くToolStripMenuItem"
        Me.MenuItem563.Size = New System.Drawing.Size(184, 22)
        Me.MenuItem563.Text = "画像を濃く"
        '
        'MenuItem573
        '
        Me.MenuItem573.CheckOnClick = True
        Me.MenuItem573.ForeColor = System.Drawing.Color.Blue
        Me.MenuItem573.Name = "不透明にToolStripMenuItemNormal"
        Me.MenuItem573.Size = New System.Drawing.Size(184, 22)
        Me.MenuItem573.Text = "透明部分を不透明に"
        '
        'MenuItem583
        '
        Me.MenuItem583.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem593, Me.MenuItem603, Me.MenuItem613})
        Me.MenuItem583.Name = "不透明色はToolStripMenuItem"
        Me.MenuItem583.Size = New System.Drawing.Size(184, 22)
        Me.MenuItem583.Text = "不透明色は"
        '
        'MenuItem593
        '
        Me.MenuItem593.Name = "不透明白ToolStripMenuItem"
        Me.MenuItem593.Size = New System.Drawing.Size(136, 22)
        Me.MenuItem593.Text = "不透明白"
        '
        'MenuItem603
        '
        Me.MenuItem603.Name = "不透明黒ToolStripMenuItem"
        Me.MenuItem603.Size = New System.Drawing.Size(136, 22)
        Me.MenuItem603.Text = "不透明黒"
        '
        'MenuItem613
        '
        Me.MenuItem613.Name = "不透明灰色ToolStripMenuItem"
        Me.MenuItem613.Size = New System.Drawing.Size(136, 22)
        Me.MenuItem613.Text = "不透明灰色"
        '
        'Separator09
        '
        Me.Separator09.Name = "ToolStripSeparator22"
        Me.Separator09.Size = New System.Drawing.Size(181, 6)
        '
        'MenuItem623
        '
        Me.MenuItem623.ForeColor = System.Drawing.Color.Red
        Me.MenuItem623.Name = "ぴったり最大化透過ToolStripMenuItem"
        Me.MenuItem623.Size = New System.Drawing.Size(184, 22)
        Me.MenuItem623.Text = "ぴったり最大化透過"
        '
        'MenuItem633
        '
        Me.MenuItem633.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MenuItem633.Name = "ここにも透け紙ToolStripMenuItem"
        Me.MenuItem633.Size = New System.Drawing.Size(184, 22)
        Me.MenuItem633.Text = "かんたん 透け紙"
        '
        'MenuItem643
        '
        Me.MenuItem643.Name = "落書き読み込み透明度からToolStripMenuItem"
        Me.MenuItem643.Size = New System.Drawing.Size(184, 22)
        Me.MenuItem643.Text = "落書き読み込み"
        Me.MenuItem643.Visible = False
        '
        'MenuItem653
        '
        Me.MenuItem653.Name = "ToolStripMenuItem8"
        Me.MenuItem653.Size = New System.Drawing.Size(184, 22)
        Me.MenuItem653.Text = "－"
        Me.MenuItem653.Visible = False
        '
        'ZoomFitItem
        '
        Me.ZoomFitItem.ForeColor = System.Drawing.Color.Red
        Me.ZoomFitItem.Name = "透過ToolStripMenuItem"
        Me.ZoomFitItem.Size = New System.Drawing.Size(244, 22)
        Me.ZoomFitItem.Text = "透過表示"
        '
        'FirstSeparator
        '
        Me.FirstSeparator.Name = "ToolStripSeparator3"
        Me.FirstSeparator.Size = New System.Drawing.Size(241, 6)
        '
        'ZoomActualItem
        '
        Me.ZoomActualItem.Name = "画像をフォルダから削除してゴミ箱へ送るToolStripMenuItem"
        Me.ZoomActualItem.Size = New System.Drawing.Size(244, 22)
        Me.ZoomActualItem.Text = "画像を削除してゴミ箱へ送る"
        '
        'ZoomInItem
        '
        Me.ZoomInItem.Name = "画像をデスクトップへコピーToolStripMenuItem"
        Me.ZoomInItem.Size = New System.Drawing.Size(244, 22)
        Me.ZoomInItem.Text = "元画像をデスクトップへコピー"
        '
        'ZoomOutItem
        '
        Me.ZoomOutItem.Name = "印刷ToolStripMenuItem"
        Me.ZoomOutItem.Size = New System.Drawing.Size(244, 22)
        Me.ZoomOutItem.Text = "簡易印刷"
        '
        'SecondSeparator
        '
        Me.SecondSeparator.Name = "ToolStripSeparator17"
        Me.SecondSeparator.Size = New System.Drawing.Size(241, 6)
        '
        'RotateLeftItem
        '
        Me.RotateLeftItem.Name = "画面を隠すToolStripMenuItem"
        Me.RotateLeftItem.Size = New System.Drawing.Size(244, 22)
        Me.RotateLeftItem.Text = "画面を隠す"
        Me.RotateLeftItem.Visible = False
        '
        'RotateRightItem
        '
        Me.RotateRightItem.ForeColor = System.Drawing.Color.Red
        Me.RotateRightItem.Name = "閉じるToolStripMenuItem"
        Me.RotateRightItem.Size = New System.Drawing.Size(244, 22)
        Me.RotateRightItem.Text = "閉じる  (Viewer終了)"
        '
        'LayerContextMenu
        '
        Me.LayerContextMenu.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LayerContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.元型サイズ表示ToolStripMenuItem, Me.大きく表示ToolStripMenuItem, Me.右に表示ToolStripMenuItem, Me.左に表示ToolStripMenuItem, Me.中央に表示ToolStripMenuItem, Me._別ディスプレイToolStripMenuItem7, Me.ToolStripSeparator1, Me.ディスプレイ設定ToolStripMenuItem7, Me.MenuItem05, Me.MenuItem06, Me.MenuItem07, Me.MenuItem08, Me.Separator04, Me.MenuItem33, Me.ResetViewItem, Me.MenuItem34, Me.Separator05, Me.MenuItem52, Me.MenuItem53, Me.MenuItem54, Me.MenuItem55, Me.MenuItem56, Me.Separator06, Me.MenuItem57, Me.MenuItem132, Me.MenuItem242, Me.MenuItem203, Me.MenuItem213, Me.MenuItem283, Me.MenuItem373, Me.MenuItem533, Me.Separator08, Me.MenuItem543, Me.ZoomFitItem, Me.FirstSeparator, Me.ZoomActualItem, Me.ZoomInItem, Me.HideLayerItem, Me.ZoomOutItem, Me.SecondSeparator, Me.RotateLeftItem, Me.RotateRightItem})
        Me.LayerContextMenu.Name = "ContextMenuStrip1"
        Me.LayerContextMenu.Size = New System.Drawing.Size(245, 816)
        '
        'ResetViewItem
        '
        Me.ResetViewItem.ForeColor = System.Drawing.Color.Green
        Me.ResetViewItem.Name = "一覧36表示ToolStripMenuItem7"
        Me.ResetViewItem.Size = New System.Drawing.Size(244, 22)
        Me.ResetViewItem.Text = "一覧36陣表示"
        '
        'HideLayerItem
        '
        Me.HideLayerItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HideLayerItem.Name = "このサイズで位置保存ToolStripMenuItem7"
        Me.HideLayerItem.Size = New System.Drawing.Size(244, 22)
        Me.HideLayerItem.Text = "短切出力で位置保存"
        '
        'ToolContextMenu
        '
        Me.ToolContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FourthSeparator, Me.UndoItem, Me.DuplicateItem, Me.SelectAllItem, Me.ShowGuidesItem, Me.ClearSelectionItem, Me.EraserSizeItem})
        Me.ToolContextMenu.Name = "ContextMenuStripシンプルモード"
        Me.ToolContextMenu.Size = New System.Drawing.Size(197, 158)
        '
        'FourthSeparator
        '
        Me.FourthSeparator.Enabled = False
        Me.FourthSeparator.Name = "表示のみモードToolStripMenuItem"
        Me.FourthSeparator.Size = New System.Drawing.Size(196, 22)
        Me.FourthSeparator.Text = "現在表示のみモード"
        '
        'UndoItem
        '
        Me.UndoItem.ForeColor = System.Drawing.Color.Blue
        Me.UndoItem.Name = "シンプルだモードにするToolStripMenuItem"
        Me.UndoItem.Size = New System.Drawing.Size(196, 22)
        Me.UndoItem.Text = "シンプルモードに切替"
        '
        'DuplicateItem
        '
        Me.DuplicateItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DuplicateItem.Name = "全機能モードに切替ToolStripMenuItem"
        Me.DuplicateItem.Size = New System.Drawing.Size(196, 22)
        Me.DuplicateItem.Text = "全機能モードに切替"
        '
        'SelectAllItem
        '
        Me.SelectAllItem.Name = "別ディスプレイに表示＿表示のみMenuToolStripMenuItem"
        Me.SelectAllItem.Size = New System.Drawing.Size(196, 22)
        Me.SelectAllItem.Text = "別ディスプレイに表示"
        '
        'ShowGuidesItem
        '
        Me.ShowGuidesItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ShowGuidesItem.Name = "このサイズで位置保存DToolStripMenuItem"
        Me.ShowGuidesItem.Size = New System.Drawing.Size(196, 22)
        Me.ShowGuidesItem.Text = "短切出力で位置保存"
        '
        'ClearSelectionItem
        '
        Me.ClearSelectionItem.ForeColor = System.Drawing.Color.Red
        Me.ClearSelectionItem.Name = "閉じるToolStripMenuItem表示のみ"
        Me.ClearSelectionItem.Size = New System.Drawing.Size(196, 22)
        Me.ClearSelectionItem.Text = "閉じる  (Viewer終了)"
        '
        'EraserSizeItem
        '
        Me.EraserSizeItem.Name = "カーソル追いかけToolStripMenuItem"
        Me.EraserSizeItem.Size = New System.Drawing.Size(196, 22)
        Me.EraserSizeItem.Text = "カーソル追いかけ"
        Me.EraserSizeItem.Visible = False
        '
        'MainForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(109, 115)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBoxBarT矢印含む)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.PictureBoxScreen)
        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLayer"
        Me.ShowInTaskbar = False
        Me.Text = "半表示"
        Me.TopMost = True
        CType(Me.PictureBoxScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuWait.ResumeLayout(False)
        Me.cms.ResumeLayout(False)
        Me.cm.ResumeLayout(False)
        Me.ContextMenuStripDumy.ResumeLayout(False)
        Me.ContextMenuStripEasy.ResumeLayout(False)
        CType(Me.PictureBoxBarT矢印含む, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayerContextMenu.ResumeLayout(False)
        Me.ToolContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBoxScreen As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuWait As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 画像情報読込中ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 右クリックメニューはToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 準備中につきToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents しばらくお待ちくださいToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents 不透明ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents cms As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents T一巡のみToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T番号表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Ｔ番号を中央へToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Ｔ番号を右下へToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T画面全体ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _日付が浅いが操作メッセージ表示消したいToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tスライドショー終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents K切り抜きToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents K切り抜いて保存ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents キャプチャ後印刷4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents K元の画像に戻すToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents K切り抜きをやめるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _切り抜き閉じるToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripDumy As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 右クリックToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 準備中ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents しばらくお待ちくださいToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripEasy As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 元型サイズ表示ToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 大きく表示ToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 別ディスプレイに表示2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 画像読み込みToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 印刷ToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 説明書を表示ToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全機能シメニューToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 設定画面を開くToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 画面を隠すToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 閉じるToolStripMenuItemEasy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 何かするToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripなし As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PictureBoxBarT矢印含む As System.Windows.Forms.PictureBox
    Friend WithEvents 元型サイズ表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 大きく表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 右に表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 左に表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 中央に表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _別ディスプレイToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ディスプレイ設定ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メインディスプレイに画像表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サブディスプレイに画像表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ダイアログを画像の画面に表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ダイアログを画像と別画面に表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サブ2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サブ3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents サブ４ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem09 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator02 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator03 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem26 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator04 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem35 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem44 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem46 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem47 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem48 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem49 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem51 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator05 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem52 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem53 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem54 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem55 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem56 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator06 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem57 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem58 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem59 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem60 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem61 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem622 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem63 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem64 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem65 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem66 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem67 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem68 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator07 As System.Windows.Forms.ToolStripSeparator

End Class
