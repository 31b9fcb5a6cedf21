Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.Buttonトレイ開く = New System.Windows.Forms.Button()
        Me.PictureBoxAll = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStripDummy = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.なしToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.Fフォルダ名ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemファイル名表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.この画像をViewerで表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.選択非選択を反転ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.完全一致画像を除外ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ダブりファイルのみ残すToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.画像のフォルダを選択ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像のフォルダを比選択ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像と同じファイル名を選択ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像と内容の同じ画像を選択ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.画像をデスクトップにコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.この画像を一覧から除外ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.この画像をゴミ箱へ送るToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.選択画像全てをデスクトップにコピーToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.選択画像全てを一覧から除外ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.選択画像全てをゴミ箱に送るToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.選択画像以外を一覧から除外ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GIF動画以外を一覧から除外ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.読み込み不能画像を一覧から除外ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.指定フォルダの画像をToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.指定フォルダの画像を全て除外ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox指定フォルダ = New System.Windows.Forms.ToolStripTextBox()
        Me.PictureBoxCG = New System.Windows.Forms.PictureBox()
        Me.LabelFolda = New System.Windows.Forms.Label()
        Me.LabelFileName = New System.Windows.Forms.Label()
        Me.LabelSize = New System.Windows.Forms.Label()
        Me.CheckBox全選択 = New System.Windows.Forms.CheckBox()
        Me.CheckBox全解除 = New System.Windows.Forms.CheckBox()
        Me.Label選択数 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ComboBoxMD = New System.Windows.Forms.ComboBox()
        Me.ButtonSort3 = New System.Windows.Forms.Button()
        Me.Label上下 = New System.Windows.Forms.Label()
        Me.Label該当Gifアニメ = New System.Windows.Forms.Label()
        Me.CheckBoxGIFアニメ = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownY最大 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownY最小 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownX最大 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownX最小 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxY最大 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxY最小 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxX最大 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxX最小 = New System.Windows.Forms.CheckBox()
        Me.Label該当評価 = New System.Windows.Forms.Label()
        Me.CheckBox星5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox星4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox星3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox星2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox星1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox星なし = New System.Windows.Forms.CheckBox()
        Me.CheckBox星評価 = New System.Windows.Forms.CheckBox()
        Me.CheckBox大きくする = New System.Windows.Forms.CheckBox()
        Me.Button選択のみ = New System.Windows.Forms.Button()
        Me.Button除外のみ = New System.Windows.Forms.Button()
        Me.Button追加のみ = New System.Windows.Forms.Button()
        Me.DateTimePicker更新前 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker作成後 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker作成前 = New System.Windows.Forms.DateTimePicker()
        Me.Label該当Y = New System.Windows.Forms.Label()
        Me.Label該当X = New System.Windows.Forms.Label()
        Me.Label該当更新 = New System.Windows.Forms.Label()
        Me.Label該当作成 = New System.Windows.Forms.Label()
        Me.CheckBox更新日時 = New System.Windows.Forms.CheckBox()
        Me.CheckBox作成日時 = New System.Windows.Forms.CheckBox()
        Me.Label作成_ = New System.Windows.Forms.Label()
        Me.Button条件で選択 = New System.Windows.Forms.Button()
        Me.Label選択予定 = New System.Windows.Forms.Label()
        Me.CheckBox日付 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxY範囲 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxX範囲 = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker更新後 = New System.Windows.Forms.DateTimePicker()
        Me.LabelY範囲_ = New System.Windows.Forms.Label()
        Me.LabelX範囲_ = New System.Windows.Forms.Label()
        Me.Label更新_ = New System.Windows.Forms.Label()
        Me.CheckBox元型サイズ表示 = New System.Windows.Forms.CheckBox()
        Me.Tick = New System.Windows.Forms.Timer(Me._components)
        Me.Label作成日時 = New System.Windows.Forms.Label()
        Me.Label更新日時 = New System.Windows.Forms.Label()
        Me.Buttonリスト読込 = New System.Windows.Forms.Button()
        Me.Buttonリスト保存 = New System.Windows.Forms.Button()
        Me.Buttonフォルダ読込 = New System.Windows.Forms.Button()
        Me.Buttonファイル読込 = New System.Windows.Forms.Button()
        Me.OpenFileDialogリスト = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog表示 = New System.Windows.Forms.FolderBrowserDialog()
        Me.BackgroundWorker更新 = New System.ComponentModel.BackgroundWorker()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.OpenFileDialog単一ファイル = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog保存 = New System.Windows.Forms.SaveFileDialog()
        Me.PictureBoxVbar = New System.Windows.Forms.PictureBox()
        Me.CheckBox全反転 = New System.Windows.Forms.CheckBox()
        Me.Button削除 = New System.Windows.Forms.Button()
        Me.Tick5 = New System.Windows.Forms.Timer(Me._components)
        Me.Label評価 = New System.Windows.Forms.Label()
        Me.CheckBox選択Dummy表示のみ = New System.Windows.Forms.CheckBox()
        Me.CheckBox削除禁止 = New System.Windows.Forms.CheckBox()
        Me.CheckBox移動だけで表示 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxファイルサイズ表示 = New System.Windows.Forms.CheckBox()
        Me.CheckBox画像サイズ表示 = New System.Windows.Forms.CheckBox()
        Me.CheckBox評価表示 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxダブり除外 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxマルチディスプレイ = New System.Windows.Forms.CheckBox()
        Me.CheckBoxViewer起動 = New System.Windows.Forms.CheckBox()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me._components)
        Me.ContextMenuStripIcon = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.画像集めToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBoxAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripDummy.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.PictureBoxCG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.NumericUpDownY最大, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownY最小, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownX最大, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownX最小, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxVbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripIcon.SuspendLayout()
        Me.SuspendLayout()
        '
        'Buttonトレイ開く
        '
        Me.Buttonトレイ開く.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonトレイ開く.Location = New System.Drawing.Point(16, 56)
        Me.Buttonトレイ開く.Name = "Buttonトレイ開く"
        Me.Buttonトレイ開く.Size = New System.Drawing.Size(80, 32)
        Me.Buttonトレイ開く.TabIndex = 0
        Me.Buttonトレイ開く.Text = "トレイ開く"
        Me.Buttonトレイ開く.UseVisualStyleBackColor = True
        '
        'PictureBoxAll
        '
        Me.PictureBoxAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PictureBoxAll.ContextMenuStrip = Me.ContextMenuStripDummy
        Me.PictureBoxAll.Location = New System.Drawing.Point(0, 216)
        Me.PictureBoxAll.Name = "PictureBoxAll"
        Me.PictureBoxAll.Size = New System.Drawing.Size(720, 488)
        Me.PictureBoxAll.TabIndex = 2
        Me.PictureBoxAll.TabStop = False
        '
        'ContextMenuStripDummy
        '
        Me.ContextMenuStripDummy.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.ContextMenuStripDummy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.なしToolStripMenuItem})
        Me.ContextMenuStripDummy.Name = "ContextMenuStripDummy"
        Me.ContextMenuStripDummy.Size = New System.Drawing.Size(167, 38)
        '
        'なしToolStripMenuItem
        '
        Me.なしToolStripMenuItem.Enabled = False
        Me.なしToolStripMenuItem.Name = "なしToolStripMenuItem"
        Me.なしToolStripMenuItem.Size = New System.Drawing.Size(166, 34)
        Me.なしToolStripMenuItem.Text = "画像なし"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Fフォルダ名ToolStripMenuItem, Me.ToolStripMenuItemファイル名表示, Me.この画像をViewerで表示ToolStripMenuItem, Me.選択非選択を反転ToolStripMenuItem, Me.ToolStripSeparator4, Me.完全一致画像を除外ToolStripMenuItem, Me.ダブりファイルのみ残すToolStripMenuItem, Me.ToolStripSeparator1, Me.画像のフォルダを選択ToolStripMenuItem, Me.画像のフォルダを比選択ToolStripMenuItem, Me.画像と同じファイル名を選択ToolStripMenuItem, Me.画像と内容の同じ画像を選択ToolStripMenuItem, Me.ToolStripSeparator2, Me.画像をデスクトップにコピーToolStripMenuItem, Me.この画像を一覧から除外ToolStripMenuItem, Me.この画像をゴミ箱へ送るToolStripMenuItem, Me.ToolStripSeparator3, Me.選択画像全てをデスクトップにコピーToolStripMenuItem1, Me.選択画像全てを一覧から除外ToolStripMenuItem, Me.選択画像全てをゴミ箱に送るToolStripMenuItem, Me.ToolStripSeparator5, Me.選択画像以外を一覧から除外ToolStripMenuItem, Me.GIF動画以外を一覧から除外ToolStripMenuItem, Me.読み込み不能画像を一覧から除外ToolStripMenuItem, Me.指定フォルダの画像をToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(281, 474)
        '
        'Fフォルダ名ToolStripMenuItem
        '
        Me.Fフォルダ名ToolStripMenuItem.Enabled = False
        Me.Fフォルダ名ToolStripMenuItem.Name = "Fフォルダ名ToolStripMenuItem"
        Me.Fフォルダ名ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.Fフォルダ名ToolStripMenuItem.Text = "Fフォルダ名"
        '
        'ToolStripMenuItemファイル名表示
        '
        Me.ToolStripMenuItemファイル名表示.Enabled = False
        Me.ToolStripMenuItemファイル名表示.Name = "ToolStripMenuItemファイル名表示"
        Me.ToolStripMenuItemファイル名表示.Size = New System.Drawing.Size(280, 22)
        Me.ToolStripMenuItemファイル名表示.Text = "ファイル名"
        '
        'この画像をViewerで表示ToolStripMenuItem
        '
        Me.この画像をViewerで表示ToolStripMenuItem.Name = "この画像をViewerで表示ToolStripMenuItem"
        Me.この画像をViewerで表示ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.この画像をViewerで表示ToolStripMenuItem.Text = "この画像をViewerで表示"
        '
        '選択非選択を反転ToolStripMenuItem
        '
        Me.選択非選択を反転ToolStripMenuItem.Name = "選択非選択を反転ToolStripMenuItem"
        Me.選択非選択を反転ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.選択非選択を反転ToolStripMenuItem.Text = "選択・非選択を反転"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(277, 6)
        '
        '完全一致画像を除外ToolStripMenuItem
        '
        Me.完全一致画像を除外ToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.完全一致画像を除外ToolStripMenuItem.Name = "完全一致画像を除外ToolStripMenuItem"
        Me.完全一致画像を除外ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.完全一致画像を除外ToolStripMenuItem.Text = "重複したファイルを全て除外"
        '
        'ダブりファイルのみ残すToolStripMenuItem
        '
        Me.ダブりファイルのみ残すToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ダブりファイルのみ残すToolStripMenuItem.Name = "ダブりファイルのみ残すToolStripMenuItem"
        Me.ダブりファイルのみ残すToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ダブりファイルのみ残すToolStripMenuItem.Text = "重複したファイルのみ残す"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(277, 6)
        '
        '画像のフォルダを選択ToolStripMenuItem
        '
        Me.画像のフォルダを選択ToolStripMenuItem.Name = "画像のフォルダを選択ToolStripMenuItem"
        Me.画像のフォルダを選択ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.画像のフォルダを選択ToolStripMenuItem.Text = "画像のフォルダを全選択"
        '
        '画像のフォルダを比選択ToolStripMenuItem
        '
        Me.画像のフォルダを比選択ToolStripMenuItem.Name = "画像のフォルダを比選択ToolStripMenuItem"
        Me.画像のフォルダを比選択ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.画像のフォルダを比選択ToolStripMenuItem.Text = "画像のフォルダを全非選択"
        '
        '画像と同じファイル名を選択ToolStripMenuItem
        '
        Me.画像と同じファイル名を選択ToolStripMenuItem.Name = "画像と同じファイル名を選択ToolStripMenuItem"
        Me.画像と同じファイル名を選択ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.画像と同じファイル名を選択ToolStripMenuItem.Text = "画像と同じファイル名を全選択"
        '
        '画像と内容の同じ画像を選択ToolStripMenuItem
        '
        Me.画像と内容の同じ画像を選択ToolStripMenuItem.Name = "画像と内容の同じ画像を選択ToolStripMenuItem"
        Me.画像と内容の同じ画像を選択ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.画像と内容の同じ画像を選択ToolStripMenuItem.Text = "画像と同じ内容の画像を全選択"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(277, 6)
        '
        '画像をデスクトップにコピーToolStripMenuItem
        '
        Me.画像をデスクトップにコピーToolStripMenuItem.Name = "画像をデスクトップにコピーToolStripMenuItem"
        Me.画像をデスクトップにコピーToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.画像をデスクトップにコピーToolStripMenuItem.Text = "この画像をデスクトップにコピー"
        '
        'この画像を一覧から除外ToolStripMenuItem
        '
        Me.この画像を一覧から除外ToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.この画像を一覧から除外ToolStripMenuItem.Name = "この画像を一覧から除外ToolStripMenuItem"
        Me.この画像を一覧から除外ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.この画像を一覧から除外ToolStripMenuItem.Text = "この画像を一覧から除外"
        '
        'この画像をゴミ箱へ送るToolStripMenuItem
        '
        Me.この画像をゴミ箱へ送るToolStripMenuItem.ForeColor = System.Drawing.Color.Red
        Me.この画像をゴミ箱へ送るToolStripMenuItem.Name = "この画像をゴミ箱へ送るToolStripMenuItem"
        Me.この画像をゴミ箱へ送るToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.この画像をゴミ箱へ送るToolStripMenuItem.Text = "この画像をゴミ箱へ送る"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(277, 6)
        '
        '選択画像全てをデスクトップにコピーToolStripMenuItem1
        '
        Me.選択画像全てをデスクトップにコピーToolStripMenuItem1.Name = "選択画像全てをデスクトップにコピーToolStripMenuItem1"
        Me.選択画像全てをデスクトップにコピーToolStripMenuItem1.Size = New System.Drawing.Size(280, 22)
        Me.選択画像全てをデスクトップにコピーToolStripMenuItem1.Text = "選択画像全てをデスクトップにコピー"
        '
        '選択画像全てを一覧から除外ToolStripMenuItem
        '
        Me.選択画像全てを一覧から除外ToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.選択画像全てを一覧から除外ToolStripMenuItem.Name = "選択画像全てを一覧から除外ToolStripMenuItem"
        Me.選択画像全てを一覧から除外ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.選択画像全てを一覧から除外ToolStripMenuItem.Text = "選択画像全てを一覧から除外"
        '
        '選択画像全てをゴミ箱に送るToolStripMenuItem
        '
        Me.選択画像全てをゴミ箱に送るToolStripMenuItem.ForeColor = System.Drawing.Color.Red
        Me.選択画像全てをゴミ箱に送るToolStripMenuItem.Name = "選択画像全てをゴミ箱に送るToolStripMenuItem"
        Me.選択画像全てをゴミ箱に送るToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.選択画像全てをゴミ箱に送るToolStripMenuItem.Text = "選択画像全てをゴミ箱に送る"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(277, 6)
        '
        '選択画像以外を一覧から除外ToolStripMenuItem
        '
        Me.選択画像以外を一覧から除外ToolStripMenuItem.Name = "選択画像以外を一覧から除外ToolStripMenuItem"
        Me.選択画像以外を一覧から除外ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.選択画像以外を一覧から除外ToolStripMenuItem.Text = "選択画像以外を一覧から全て除外"
        '
        'GIF動画以外を一覧から除外ToolStripMenuItem
        '
        Me.GIF動画以外を一覧から除外ToolStripMenuItem.Name = "GIF動画以外を一覧から除外ToolStripMenuItem"
        Me.GIF動画以外を一覧から除外ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.GIF動画以外を一覧から除外ToolStripMenuItem.Text = "GIF動画以外を一覧から全て除外"
        '
        '読み込み不能画像を一覧から除外ToolStripMenuItem
        '
        Me.読み込み不能画像を一覧から除外ToolStripMenuItem.Name = "読み込み不能画像を一覧から除外ToolStripMenuItem"
        Me.読み込み不能画像を一覧から除外ToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.読み込み不能画像を一覧から除外ToolStripMenuItem.Text = "読み込み不能画像を一覧から全て除外"
        '
        '指定フォルダの画像をToolStripMenuItem
        '
        Me.指定フォルダの画像をToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.指定フォルダの画像を全て除外ToolStripMenuItem, Me.ToolStripTextBox指定フォルダ})
        Me.指定フォルダの画像をToolStripMenuItem.Name = "指定フォルダの画像をToolStripMenuItem"
        Me.指定フォルダの画像をToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.指定フォルダの画像をToolStripMenuItem.Text = "指定フォルダの画像を"
        '
        '指定フォルダの画像を全て除外ToolStripMenuItem
        '
        Me.指定フォルダの画像を全て除外ToolStripMenuItem.Name = "指定フォルダの画像を全て除外ToolStripMenuItem"
        Me.指定フォルダの画像を全て除外ToolStripMenuItem.Size = New System.Drawing.Size(410, 22)
        Me.指定フォルダの画像を全て除外ToolStripMenuItem.Text = "指定フォルダの画像を全て除外"
        '
        'ToolStripTextBox指定フォルダ
        '
        Me.ToolStripTextBox指定フォルダ.Name = "ToolStripTextBox指定フォルダ"
        Me.ToolStripTextBox指定フォルダ.Size = New System.Drawing.Size(350, 25)
        '
        'PictureBoxCG
        '
        Me.PictureBoxCG.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PictureBoxCG.Location = New System.Drawing.Point(232, 32)
        Me.PictureBoxCG.Name = "PictureBoxCG"
        Me.PictureBoxCG.Size = New System.Drawing.Size(96, 96)
        Me.PictureBoxCG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxCG.TabIndex = 4
        Me.PictureBoxCG.TabStop = False
        '
        'LabelFolda
        '
        Me.LabelFolda.Location = New System.Drawing.Point(344, 24)
        Me.LabelFolda.Name = "LabelFolda"
        Me.LabelFolda.Size = New System.Drawing.Size(400, 40)
        Me.LabelFolda.TabIndex = 5
        Me.LabelFolda.Text = "Label1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3"
        '
        'LabelFileName
        '
        Me.LabelFileName.Location = New System.Drawing.Point(360, 64)
        Me.LabelFileName.Name = "LabelFileName"
        Me.LabelFileName.Size = New System.Drawing.Size(400, 32)
        Me.LabelFileName.TabIndex = 6
        Me.LabelFileName.Text = "Label1"
        '
        'LabelSize
        '
        Me.LabelSize.Location = New System.Drawing.Point(344, 96)
        Me.LabelSize.Name = "LabelSize"
        Me.LabelSize.Size = New System.Drawing.Size(224, 24)
        Me.LabelSize.TabIndex = 7
        Me.LabelSize.Text = "Label1"
        '
        'CheckBox全選択
        '
        Me.CheckBox全選択.AutoSize = True
        Me.CheckBox全選択.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox全選択.Location = New System.Drawing.Point(16, 96)
        Me.CheckBox全選択.Name = "CheckBox全選択"
        Me.CheckBox全選択.Size = New System.Drawing.Size(75, 20)
        Me.CheckBox全選択.TabIndex = 8
        Me.CheckBox全選択.Text = "全選択"
        Me.CheckBox全選択.UseVisualStyleBackColor = True
        '
        'CheckBox全解除
        '
        Me.CheckBox全解除.AutoSize = True
        Me.CheckBox全解除.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox全解除.Location = New System.Drawing.Point(16, 120)
        Me.CheckBox全解除.Name = "CheckBox全解除"
        Me.CheckBox全解除.Size = New System.Drawing.Size(75, 20)
        Me.CheckBox全解除.TabIndex = 9
        Me.CheckBox全解除.Text = "全解除"
        Me.CheckBox全解除.UseVisualStyleBackColor = True
        '
        'Label選択数
        '
        Me.Label選択数.AutoSize = True
        Me.Label選択数.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label選択数.Location = New System.Drawing.Point(16, 24)
        Me.Label選択数.Name = "Label選択数"
        Me.Label選択数.Size = New System.Drawing.Size(149, 16)
        Me.Label選択数.TabIndex = 10
        Me.Label選択数.Text = "選択 100000/100000"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.ComboBoxMD)
        Me.Panel1.Controls.Add(Me.ButtonSort3)
        Me.Panel1.Controls.Add(Me.Label上下)
        Me.Panel1.Controls.Add(Me.Label該当Gifアニメ)
        Me.Panel1.Controls.Add(Me.CheckBoxGIFアニメ)
        Me.Panel1.Controls.Add(Me.NumericUpDownY最大)
        Me.Panel1.Controls.Add(Me.NumericUpDownY最小)
        Me.Panel1.Controls.Add(Me.NumericUpDownX最大)
        Me.Panel1.Controls.Add(Me.NumericUpDownX最小)
        Me.Panel1.Controls.Add(Me.CheckBoxY最大)
        Me.Panel1.Controls.Add(Me.CheckBoxY最小)
        Me.Panel1.Controls.Add(Me.CheckBoxX最大)
        Me.Panel1.Controls.Add(Me.CheckBoxX最小)
        Me.Panel1.Controls.Add(Me.Label該当評価)
        Me.Panel1.Controls.Add(Me.CheckBox星5)
        Me.Panel1.Controls.Add(Me.CheckBox星4)
        Me.Panel1.Controls.Add(Me.CheckBox星3)
        Me.Panel1.Controls.Add(Me.CheckBox星2)
        Me.Panel1.Controls.Add(Me.CheckBox星1)
        Me.Panel1.Controls.Add(Me.CheckBox星なし)
        Me.Panel1.Controls.Add(Me.CheckBox星評価)
        Me.Panel1.Controls.Add(Me.CheckBox大きくする)
        Me.Panel1.Controls.Add(Me.Button選択のみ)
        Me.Panel1.Controls.Add(Me.Button除外のみ)
        Me.Panel1.Controls.Add(Me.Button追加のみ)
        Me.Panel1.Controls.Add(Me.DateTimePicker更新前)
        Me.Panel1.Controls.Add(Me.DateTimePicker作成後)
        Me.Panel1.Controls.Add(Me.DateTimePicker作成前)
        Me.Panel1.Controls.Add(Me.Label該当Y)
        Me.Panel1.Controls.Add(Me.Label該当X)
        Me.Panel1.Controls.Add(Me.Label該当更新)
        Me.Panel1.Controls.Add(Me.Label該当作成)
        Me.Panel1.Controls.Add(Me.CheckBox更新日時)
        Me.Panel1.Controls.Add(Me.CheckBox作成日時)
        Me.Panel1.Controls.Add(Me.Label作成_)
        Me.Panel1.Controls.Add(Me.Button条件で選択)
        Me.Panel1.Controls.Add(Me.Label選択予定)
        Me.Panel1.Controls.Add(Me.CheckBox日付)
        Me.Panel1.Controls.Add(Me.CheckBoxY範囲)
        Me.Panel1.Controls.Add(Me.CheckBoxX範囲)
        Me.Panel1.Controls.Add(Me.DateTimePicker更新後)
        Me.Panel1.Controls.Add(Me.LabelY範囲_)
        Me.Panel1.Controls.Add(Me.LabelX範囲_)
        Me.Panel1.Controls.Add(Me.Label更新_)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(112, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(640, 296)
        Me.Panel1.TabIndex = 11
        '
        'ComboBoxMD
        '
        Me.ComboBoxMD.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBoxMD.FormattingEnabled = True
        Me.ComboBoxMD.Location = New System.Drawing.Point(512, 0)
        Me.ComboBoxMD.Name = "ComboBoxMD"
        Me.ComboBoxMD.Size = New System.Drawing.Size(128, 20)
        Me.ComboBoxMD.TabIndex = 50
        '
        'ButtonSort3
        '
        Me.ButtonSort3.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonSort3.Location = New System.Drawing.Point(520, 256)
        Me.ButtonSort3.Name = "ButtonSort3"
        Me.ButtonSort3.Size = New System.Drawing.Size(120, 40)
        Me.ButtonSort3.TabIndex = 49
        Me.ButtonSort3.Text = "Sort3"
        Me.ButtonSort3.UseVisualStyleBackColor = True
        Me.ButtonSort3.Visible = False
        '
        'Label上下
        '
        Me.Label上下.BackColor = System.Drawing.Color.Red
        Me.Label上下.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label上下.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label上下.Location = New System.Drawing.Point(0, 272)
        Me.Label上下.Name = "Label上下"
        Me.Label上下.Size = New System.Drawing.Size(24, 24)
        Me.Label上下.TabIndex = 0
        Me.Label上下.Text = "⇅"
        Me.Label上下.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label該当Gifアニメ
        '
        Me.Label該当Gifアニメ.Location = New System.Drawing.Point(528, 64)
        Me.Label該当Gifアニメ.Name = "Label該当Gifアニメ"
        Me.Label該当Gifアニメ.Size = New System.Drawing.Size(120, 28)
        Me.Label該当Gifアニメ.TabIndex = 48
        Me.Label該当Gifアニメ.Text = "該当 100007"
        Me.Label該当Gifアニメ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxGIFアニメ
        '
        Me.CheckBoxGIFアニメ.AutoSize = True
        Me.CheckBoxGIFアニメ.Enabled = False
        Me.CheckBoxGIFアニメ.Location = New System.Drawing.Point(376, 64)
        Me.CheckBoxGIFアニメ.Name = "CheckBoxGIFアニメ"
        Me.CheckBoxGIFアニメ.Size = New System.Drawing.Size(136, 24)
        Me.CheckBoxGIFアニメ.TabIndex = 47
        Me.CheckBoxGIFアニメ.Text = "GIFアニメのみ"
        Me.CheckBoxGIFアニメ.UseVisualStyleBackColor = True
        '
        'NumericUpDownY最大
        '
        Me.NumericUpDownY最大.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDownY最大.Location = New System.Drawing.Point(361, 193)
        Me.NumericUpDownY最大.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.NumericUpDownY最大.Name = "NumericUpDownY最大"
        Me.NumericUpDownY最大.Size = New System.Drawing.Size(72, 27)
        Me.NumericUpDownY最大.TabIndex = 7
        Me.NumericUpDownY最大.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownY最大.Value = New Decimal(New Integer() {1080, 0, 0, 0})
        '
        'NumericUpDownY最小
        '
        Me.NumericUpDownY最小.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDownY最小.Location = New System.Drawing.Point(192, 192)
        Me.NumericUpDownY最小.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.NumericUpDownY最小.Name = "NumericUpDownY最小"
        Me.NumericUpDownY最小.Size = New System.Drawing.Size(72, 27)
        Me.NumericUpDownY最小.TabIndex = 6
        Me.NumericUpDownY最小.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownY最小.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDownX最大
        '
        Me.NumericUpDownX最大.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDownX最大.Location = New System.Drawing.Point(361, 161)
        Me.NumericUpDownX最大.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.NumericUpDownX最大.Name = "NumericUpDownX最大"
        Me.NumericUpDownX最大.Size = New System.Drawing.Size(72, 27)
        Me.NumericUpDownX最大.TabIndex = 2
        Me.NumericUpDownX最大.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownX最大.Value = New Decimal(New Integer() {1920, 0, 0, 0})
        '
        'NumericUpDownX最小
        '
        Me.NumericUpDownX最小.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDownX最小.Location = New System.Drawing.Point(192, 160)
        Me.NumericUpDownX最小.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.NumericUpDownX最小.Name = "NumericUpDownX最小"
        Me.NumericUpDownX最小.Size = New System.Drawing.Size(72, 27)
        Me.NumericUpDownX最小.TabIndex = 1
        Me.NumericUpDownX最小.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownX最小.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBoxY最大
        '
        Me.CheckBoxY最大.AutoSize = True
        Me.CheckBoxY最大.Checked = True
        Me.CheckBoxY最大.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxY最大.Location = New System.Drawing.Point(297, 193)
        Me.CheckBoxY最大.Name = "CheckBoxY最大"
        Me.CheckBoxY最大.Size = New System.Drawing.Size(68, 24)
        Me.CheckBoxY最大.TabIndex = 9
        Me.CheckBoxY最大.Text = "最大"
        Me.CheckBoxY最大.UseVisualStyleBackColor = True
        '
        'CheckBoxY最小
        '
        Me.CheckBoxY最小.AutoSize = True
        Me.CheckBoxY最小.Checked = True
        Me.CheckBoxY最小.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxY最小.Location = New System.Drawing.Point(128, 192)
        Me.CheckBoxY最小.Name = "CheckBoxY最小"
        Me.CheckBoxY最小.Size = New System.Drawing.Size(68, 24)
        Me.CheckBoxY最小.TabIndex = 8
        Me.CheckBoxY最小.Text = "最小"
        Me.CheckBoxY最小.UseVisualStyleBackColor = True
        '
        'CheckBoxX最大
        '
        Me.CheckBoxX最大.AutoSize = True
        Me.CheckBoxX最大.Checked = True
        Me.CheckBoxX最大.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxX最大.Location = New System.Drawing.Point(296, 160)
        Me.CheckBoxX最大.Name = "CheckBoxX最大"
        Me.CheckBoxX最大.Size = New System.Drawing.Size(68, 24)
        Me.CheckBoxX最大.TabIndex = 4
        Me.CheckBoxX最大.Text = "最大"
        Me.CheckBoxX最大.UseVisualStyleBackColor = True
        '
        'CheckBoxX最小
        '
        Me.CheckBoxX最小.AutoSize = True
        Me.CheckBoxX最小.Checked = True
        Me.CheckBoxX最小.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxX最小.Location = New System.Drawing.Point(128, 160)
        Me.CheckBoxX最小.Name = "CheckBoxX最小"
        Me.CheckBoxX最小.Size = New System.Drawing.Size(68, 24)
        Me.CheckBoxX最小.TabIndex = 3
        Me.CheckBoxX最小.Text = "最小"
        Me.CheckBoxX最小.UseVisualStyleBackColor = True
        '
        'Label該当評価
        '
        Me.Label該当評価.Location = New System.Drawing.Point(528, 224)
        Me.Label該当評価.Name = "Label該当評価"
        Me.Label該当評価.Size = New System.Drawing.Size(120, 28)
        Me.Label該当評価.TabIndex = 46
        Me.Label該当評価.Text = "該当 10000"
        Me.Label該当評価.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox星5
        '
        Me.CheckBox星5.AutoSize = True
        Me.CheckBox星5.Checked = True
        Me.CheckBox星5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox星5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox星5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox星5.Location = New System.Drawing.Point(416, 224)
        Me.CheckBox星5.Name = "CheckBox星5"
        Me.CheckBox星5.Size = New System.Drawing.Size(107, 20)
        Me.CheckBox星5.TabIndex = 40
        Me.CheckBox星5.Text = "★★★★★"
        Me.CheckBox星5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.CheckBox星5.UseVisualStyleBackColor = True
        '
        'CheckBox星4
        '
        Me.CheckBox星4.AutoSize = True
        Me.CheckBox星4.Checked = True
        Me.CheckBox星4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox星4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox星4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox星4.Location = New System.Drawing.Point(328, 224)
        Me.CheckBox星4.Name = "CheckBox星4"
        Me.CheckBox星4.Size = New System.Drawing.Size(91, 20)
        Me.CheckBox星4.TabIndex = 44
        Me.CheckBox星4.Text = "★★★★"
        Me.CheckBox星4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.CheckBox星4.UseVisualStyleBackColor = True
        '
        'CheckBox星3
        '
        Me.CheckBox星3.AutoSize = True
        Me.CheckBox星3.Checked = True
        Me.CheckBox星3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox星3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox星3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox星3.Location = New System.Drawing.Point(256, 224)
        Me.CheckBox星3.Name = "CheckBox星3"
        Me.CheckBox星3.Size = New System.Drawing.Size(75, 20)
        Me.CheckBox星3.TabIndex = 43
        Me.CheckBox星3.Text = "★★★"
        Me.CheckBox星3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.CheckBox星3.UseVisualStyleBackColor = True
        '
        'CheckBox星2
        '
        Me.CheckBox星2.AutoSize = True
        Me.CheckBox星2.Checked = True
        Me.CheckBox星2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox星2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox星2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox星2.Location = New System.Drawing.Point(200, 224)
        Me.CheckBox星2.Name = "CheckBox星2"
        Me.CheckBox星2.Size = New System.Drawing.Size(59, 20)
        Me.CheckBox星2.TabIndex = 41
        Me.CheckBox星2.Text = "★★"
        Me.CheckBox星2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.CheckBox星2.UseVisualStyleBackColor = True
        '
        'CheckBox星1
        '
        Me.CheckBox星1.AutoSize = True
        Me.CheckBox星1.Checked = True
        Me.CheckBox星1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox星1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox星1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox星1.Location = New System.Drawing.Point(160, 224)
        Me.CheckBox星1.Name = "CheckBox星1"
        Me.CheckBox星1.Size = New System.Drawing.Size(43, 20)
        Me.CheckBox星1.TabIndex = 42
        Me.CheckBox星1.Text = "★"
        Me.CheckBox星1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.CheckBox星1.UseVisualStyleBackColor = True
        '
        'CheckBox星なし
        '
        Me.CheckBox星なし.AutoSize = True
        Me.CheckBox星なし.Checked = True
        Me.CheckBox星なし.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox星なし.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox星なし.Location = New System.Drawing.Point(112, 224)
        Me.CheckBox星なし.Name = "CheckBox星なし"
        Me.CheckBox星なし.Size = New System.Drawing.Size(53, 20)
        Me.CheckBox星なし.TabIndex = 45
        Me.CheckBox星なし.Text = "なし"
        Me.CheckBox星なし.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.CheckBox星なし.UseVisualStyleBackColor = True
        '
        'CheckBox星評価
        '
        Me.CheckBox星評価.AutoSize = True
        Me.CheckBox星評価.Checked = True
        Me.CheckBox星評価.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox星評価.Location = New System.Drawing.Point(16, 224)
        Me.CheckBox星評価.Name = "CheckBox星評価"
        Me.CheckBox星評価.Size = New System.Drawing.Size(68, 24)
        Me.CheckBox星評価.TabIndex = 39
        Me.CheckBox星評価.Text = "評価"
        Me.CheckBox星評価.UseVisualStyleBackColor = True
        '
        'CheckBox大きくする
        '
        Me.CheckBox大きくする.AutoSize = True
        Me.CheckBox大きくする.Location = New System.Drawing.Point(120, 64)
        Me.CheckBox大きくする.Name = "CheckBox大きくする"
        Me.CheckBox大きくする.Size = New System.Drawing.Size(105, 24)
        Me.CheckBox大きくする.TabIndex = 38
        Me.CheckBox大きくする.Text = "大きくする"
        Me.CheckBox大きくする.UseVisualStyleBackColor = True
        '
        'Button選択のみ
        '
        Me.Button選択のみ.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button選択のみ.Location = New System.Drawing.Point(128, 16)
        Me.Button選択のみ.Name = "Button選択のみ"
        Me.Button選択のみ.Size = New System.Drawing.Size(40, 32)
        Me.Button選択のみ.TabIndex = 36
        Me.Button選択のみ.Text = "選択"
        Me.Button選択のみ.UseVisualStyleBackColor = True
        '
        'Button除外のみ
        '
        Me.Button除外のみ.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button除外のみ.Location = New System.Drawing.Point(208, 16)
        Me.Button除外のみ.Name = "Button除外のみ"
        Me.Button除外のみ.Size = New System.Drawing.Size(40, 32)
        Me.Button除外のみ.TabIndex = 35
        Me.Button除外のみ.Text = "除外"
        Me.Button除外のみ.UseVisualStyleBackColor = True
        '
        'Button追加のみ
        '
        Me.Button追加のみ.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button追加のみ.Location = New System.Drawing.Point(168, 16)
        Me.Button追加のみ.Name = "Button追加のみ"
        Me.Button追加のみ.Size = New System.Drawing.Size(40, 32)
        Me.Button追加のみ.TabIndex = 34
        Me.Button追加のみ.Text = "追加"
        Me.Button追加のみ.UseVisualStyleBackColor = True
        '
        'DateTimePicker更新前
        '
        Me.DateTimePicker更新前.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker更新前.Location = New System.Drawing.Point(120, 128)
        Me.DateTimePicker更新前.Name = "DateTimePicker更新前"
        Me.DateTimePicker更新前.ShowUpDown = True
        Me.DateTimePicker更新前.Size = New System.Drawing.Size(192, 27)
        Me.DateTimePicker更新前.TabIndex = 17
        Me.DateTimePicker更新前.Value = New Date(2015, 5, 5, 20, 51, 0, 0)
        '
        'DateTimePicker作成後
        '
        Me.DateTimePicker作成後.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker作成後.Location = New System.Drawing.Point(336, 96)
        Me.DateTimePicker作成後.Name = "DateTimePicker作成後"
        Me.DateTimePicker作成後.ShowUpDown = True
        Me.DateTimePicker作成後.Size = New System.Drawing.Size(192, 27)
        Me.DateTimePicker作成後.TabIndex = 26
        Me.DateTimePicker作成後.Value = New Date(2015, 5, 5, 20, 51, 0, 0)
        '
        'DateTimePicker作成前
        '
        Me.DateTimePicker作成前.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker作成前.Location = New System.Drawing.Point(120, 96)
        Me.DateTimePicker作成前.Name = "DateTimePicker作成前"
        Me.DateTimePicker作成前.ShowUpDown = True
        Me.DateTimePicker作成前.Size = New System.Drawing.Size(192, 27)
        Me.DateTimePicker作成前.TabIndex = 25
        Me.DateTimePicker作成前.Value = New Date(2015, 5, 5, 20, 51, 0, 0)
        '
        'Label該当Y
        '
        Me.Label該当Y.Location = New System.Drawing.Point(528, 192)
        Me.Label該当Y.Name = "Label該当Y"
        Me.Label該当Y.Size = New System.Drawing.Size(120, 28)
        Me.Label該当Y.TabIndex = 33
        Me.Label該当Y.Text = "該当 10000"
        Me.Label該当Y.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label該当X
        '
        Me.Label該当X.Location = New System.Drawing.Point(528, 160)
        Me.Label該当X.Name = "Label該当X"
        Me.Label該当X.Size = New System.Drawing.Size(120, 28)
        Me.Label該当X.TabIndex = 32
        Me.Label該当X.Text = "該当 10000"
        Me.Label該当X.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label該当更新
        '
        Me.Label該当更新.Location = New System.Drawing.Point(528, 128)
        Me.Label該当更新.Name = "Label該当更新"
        Me.Label該当更新.Size = New System.Drawing.Size(120, 28)
        Me.Label該当更新.TabIndex = 31
        Me.Label該当更新.Text = "該当 10000"
        Me.Label該当更新.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label該当作成
        '
        Me.Label該当作成.Location = New System.Drawing.Point(528, 96)
        Me.Label該当作成.Name = "Label該当作成"
        Me.Label該当作成.Size = New System.Drawing.Size(120, 28)
        Me.Label該当作成.TabIndex = 30
        Me.Label該当作成.Text = "該当 100007"
        Me.Label該当作成.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox更新日時
        '
        Me.CheckBox更新日時.AutoSize = True
        Me.CheckBox更新日時.Checked = True
        Me.CheckBox更新日時.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox更新日時.Location = New System.Drawing.Point(16, 128)
        Me.CheckBox更新日時.Name = "CheckBox更新日時"
        Me.CheckBox更新日時.Size = New System.Drawing.Size(108, 24)
        Me.CheckBox更新日時.TabIndex = 29
        Me.CheckBox更新日時.Text = "更新日時"
        Me.CheckBox更新日時.UseVisualStyleBackColor = True
        '
        'CheckBox作成日時
        '
        Me.CheckBox作成日時.AutoSize = True
        Me.CheckBox作成日時.Checked = True
        Me.CheckBox作成日時.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox作成日時.Location = New System.Drawing.Point(16, 96)
        Me.CheckBox作成日時.Name = "CheckBox作成日時"
        Me.CheckBox作成日時.Size = New System.Drawing.Size(108, 24)
        Me.CheckBox作成日時.TabIndex = 28
        Me.CheckBox作成日時.Text = "作成日時"
        Me.CheckBox作成日時.UseVisualStyleBackColor = True
        '
        'Label作成_
        '
        Me.Label作成_.Location = New System.Drawing.Point(312, 96)
        Me.Label作成_.Name = "Label作成_"
        Me.Label作成_.Size = New System.Drawing.Size(24, 24)
        Me.Label作成_.TabIndex = 27
        Me.Label作成_.Text = "～"
        Me.Label作成_.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button条件で選択
        '
        Me.Button条件で選択.Location = New System.Drawing.Point(16, 8)
        Me.Button条件で選択.Name = "Button条件で選択"
        Me.Button条件で選択.Size = New System.Drawing.Size(240, 48)
        Me.Button条件で選択.TabIndex = 24
        Me.Button条件で選択.Text = "この条件で　　　　　　　　　　"
        Me.Button条件で選択.UseVisualStyleBackColor = True
        '
        'Label選択予定
        '
        Me.Label選択予定.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label選択予定.Location = New System.Drawing.Point(264, 16)
        Me.Label選択予定.Name = "Label選択予定"
        Me.Label選択予定.Size = New System.Drawing.Size(224, 24)
        Me.Label選択予定.TabIndex = 23
        Me.Label選択予定.Text = "選択予定　10000/10000"
        Me.Label選択予定.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox日付
        '
        Me.CheckBox日付.AutoSize = True
        Me.CheckBox日付.Checked = True
        Me.CheckBox日付.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox日付.Location = New System.Drawing.Point(16, 64)
        Me.CheckBox日付.Name = "CheckBox日付"
        Me.CheckBox日付.Size = New System.Drawing.Size(68, 24)
        Me.CheckBox日付.TabIndex = 22
        Me.CheckBox日付.Text = "日付"
        Me.CheckBox日付.UseVisualStyleBackColor = True
        '
        'CheckBoxY範囲
        '
        Me.CheckBoxY範囲.AutoSize = True
        Me.CheckBoxY範囲.Checked = True
        Me.CheckBoxY範囲.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxY範囲.Location = New System.Drawing.Point(16, 192)
        Me.CheckBoxY範囲.Name = "CheckBoxY範囲"
        Me.CheckBoxY範囲.Size = New System.Drawing.Size(100, 24)
        Me.CheckBoxY範囲.TabIndex = 12
        Me.CheckBoxY範囲.Text = "縦Y範囲"
        Me.CheckBoxY範囲.UseVisualStyleBackColor = True
        '
        'CheckBoxX範囲
        '
        Me.CheckBoxX範囲.AutoSize = True
        Me.CheckBoxX範囲.Checked = True
        Me.CheckBoxX範囲.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxX範囲.Location = New System.Drawing.Point(16, 160)
        Me.CheckBoxX範囲.Name = "CheckBoxX範囲"
        Me.CheckBoxX範囲.Size = New System.Drawing.Size(100, 24)
        Me.CheckBoxX範囲.TabIndex = 11
        Me.CheckBoxX範囲.Text = "横X範囲"
        Me.CheckBoxX範囲.UseVisualStyleBackColor = True
        '
        'DateTimePicker更新後
        '
        Me.DateTimePicker更新後.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker更新後.Location = New System.Drawing.Point(336, 128)
        Me.DateTimePicker更新後.Name = "DateTimePicker更新後"
        Me.DateTimePicker更新後.ShowUpDown = True
        Me.DateTimePicker更新後.Size = New System.Drawing.Size(192, 27)
        Me.DateTimePicker更新後.TabIndex = 18
        Me.DateTimePicker更新後.Value = New Date(2015, 5, 5, 20, 51, 0, 0)
        '
        'LabelY範囲_
        '
        Me.LabelY範囲_.Location = New System.Drawing.Point(272, 192)
        Me.LabelY範囲_.Name = "LabelY範囲_"
        Me.LabelY範囲_.Size = New System.Drawing.Size(24, 24)
        Me.LabelY範囲_.TabIndex = 10
        Me.LabelY範囲_.Text = "～"
        Me.LabelY範囲_.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelX範囲_
        '
        Me.LabelX範囲_.Location = New System.Drawing.Point(272, 160)
        Me.LabelX範囲_.Name = "LabelX範囲_"
        Me.LabelX範囲_.Size = New System.Drawing.Size(24, 24)
        Me.LabelX範囲_.TabIndex = 5
        Me.LabelX範囲_.Text = "～"
        Me.LabelX範囲_.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label更新_
        '
        Me.Label更新_.Location = New System.Drawing.Point(312, 128)
        Me.Label更新_.Name = "Label更新_"
        Me.Label更新_.Size = New System.Drawing.Size(24, 24)
        Me.Label更新_.TabIndex = 19
        Me.Label更新_.Text = "～"
        Me.Label更新_.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox元型サイズ表示
        '
        Me.CheckBox元型サイズ表示.AutoSize = True
        Me.CheckBox元型サイズ表示.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox元型サイズ表示.Location = New System.Drawing.Point(584, 192)
        Me.CheckBox元型サイズ表示.Name = "CheckBox元型サイズ表示"
        Me.CheckBox元型サイズ表示.Size = New System.Drawing.Size(129, 20)
        Me.CheckBox元型サイズ表示.TabIndex = 51
        Me.CheckBox元型サイズ表示.Text = "元型サイズ表示"
        Me.CheckBox元型サイズ表示.UseVisualStyleBackColor = True
        '
        'Tick
        '
        Me.Tick.Enabled = True
        Me.Tick.Interval = 10
        '
        'Label作成日時
        '
        Me.Label作成日時.AutoSize = True
        Me.Label作成日時.Location = New System.Drawing.Point(344, 120)
        Me.Label作成日時.Name = "Label作成日時"
        Me.Label作成日時.Size = New System.Drawing.Size(38, 12)
        Me.Label作成日時.TabIndex = 12
        Me.Label作成日時.Text = "Label1"
        '
        'Label更新日時
        '
        Me.Label更新日時.AutoSize = True
        Me.Label更新日時.Location = New System.Drawing.Point(344, 144)
        Me.Label更新日時.Name = "Label更新日時"
        Me.Label更新日時.Size = New System.Drawing.Size(38, 12)
        Me.Label更新日時.TabIndex = 13
        Me.Label更新日時.Text = "Label2"
        '
        'Buttonリスト読込
        '
        Me.Buttonリスト読込.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonリスト読込.Location = New System.Drawing.Point(120, 40)
        Me.Buttonリスト読込.Name = "Buttonリスト読込"
        Me.Buttonリスト読込.Size = New System.Drawing.Size(96, 32)
        Me.Buttonリスト読込.TabIndex = 14
        Me.Buttonリスト読込.Text = "リスト読込"
        Me.Buttonリスト読込.UseVisualStyleBackColor = True
        '
        'Buttonリスト保存
        '
        Me.Buttonリスト保存.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonリスト保存.Location = New System.Drawing.Point(120, 72)
        Me.Buttonリスト保存.Name = "Buttonリスト保存"
        Me.Buttonリスト保存.Size = New System.Drawing.Size(96, 32)
        Me.Buttonリスト保存.TabIndex = 15
        Me.Buttonリスト保存.Text = "リスト保存"
        Me.Buttonリスト保存.UseVisualStyleBackColor = True
        '
        'Buttonフォルダ読込
        '
        Me.Buttonフォルダ読込.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonフォルダ読込.Location = New System.Drawing.Point(120, 104)
        Me.Buttonフォルダ読込.Name = "Buttonフォルダ読込"
        Me.Buttonフォルダ読込.Size = New System.Drawing.Size(96, 32)
        Me.Buttonフォルダ読込.TabIndex = 16
        Me.Buttonフォルダ読込.Text = "フォルダ読込"
        Me.Buttonフォルダ読込.UseVisualStyleBackColor = True
        '
        'Buttonファイル読込
        '
        Me.Buttonファイル読込.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonファイル読込.Location = New System.Drawing.Point(120, 136)
        Me.Buttonファイル読込.Name = "Buttonファイル読込"
        Me.Buttonファイル読込.Size = New System.Drawing.Size(96, 32)
        Me.Buttonファイル読込.TabIndex = 17
        Me.Buttonファイル読込.Text = "ファイル読込"
        Me.Buttonファイル読込.UseVisualStyleBackColor = True
        '
        'OpenFileDialogリスト
        '
        Me.OpenFileDialogリスト.FileName = "OpenFileDialog1"
        Me.OpenFileDialogリスト.RestoreDirectory = True
        '
        'VScrollBar1
        '
        Me.VScrollBar1.LargeChange = 120
        Me.VScrollBar1.Location = New System.Drawing.Point(720, 160)
        Me.VScrollBar1.Maximum = 120
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(32, 488)
        Me.VScrollBar1.TabIndex = 3
        Me.VScrollBar1.Visible = False
        '
        'OpenFileDialog単一ファイル
        '
        Me.OpenFileDialog単一ファイル.FileName = "OpenFileDialog2"
        '
        'PictureBoxVbar
        '
        Me.PictureBoxVbar.BackColor = System.Drawing.Color.White
        Me.PictureBoxVbar.Location = New System.Drawing.Point(712, 192)
        Me.PictureBoxVbar.Name = "PictureBoxVbar"
        Me.PictureBoxVbar.Size = New System.Drawing.Size(40, 480)
        Me.PictureBoxVbar.TabIndex = 37
        Me.PictureBoxVbar.TabStop = False
        '
        'CheckBox全反転
        '
        Me.CheckBox全反転.AutoSize = True
        Me.CheckBox全反転.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox全反転.Location = New System.Drawing.Point(16, 144)
        Me.CheckBox全反転.Name = "CheckBox全反転"
        Me.CheckBox全反転.Size = New System.Drawing.Size(75, 20)
        Me.CheckBox全反転.TabIndex = 38
        Me.CheckBox全反転.Text = "全反転"
        Me.CheckBox全反転.UseVisualStyleBackColor = True
        '
        'Button削除
        '
        Me.Button削除.Font = New System.Drawing.Font("MS UI Gothic", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button削除.Location = New System.Drawing.Point(232, 136)
        Me.Button削除.Name = "Button削除"
        Me.Button削除.Size = New System.Drawing.Size(96, 32)
        Me.Button削除.TabIndex = 39
        Me.Button削除.Text = "該当画像削除"
        Me.Button削除.UseVisualStyleBackColor = True
        '
        'Tick5
        '
        Me.Tick5.Interval = 5000
        '
        'Label評価
        '
        Me.Label評価.AutoSize = True
        Me.Label評価.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label評価.Location = New System.Drawing.Point(344, 168)
        Me.Label評価.Name = "Label評価"
        Me.Label評価.Size = New System.Drawing.Size(38, 12)
        Me.Label評価.TabIndex = 40
        Me.Label評価.Text = "Label2"
        '
        'CheckBox選択Dummy表示のみ
        '
        Me.CheckBox選択Dummy表示のみ.AutoSize = True
        Me.CheckBox選択Dummy表示のみ.Enabled = False
        Me.CheckBox選択Dummy表示のみ.Location = New System.Drawing.Point(344, 64)
        Me.CheckBox選択Dummy表示のみ.Name = "CheckBox選択Dummy表示のみ"
        Me.CheckBox選択Dummy表示のみ.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox選択Dummy表示のみ.TabIndex = 41
        Me.CheckBox選択Dummy表示のみ.UseVisualStyleBackColor = True
        '
        'CheckBox削除禁止
        '
        Me.CheckBox削除禁止.AutoSize = True
        Me.CheckBox削除禁止.Checked = True
        Me.CheckBox削除禁止.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox削除禁止.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox削除禁止.Location = New System.Drawing.Point(232, 168)
        Me.CheckBox削除禁止.Name = "CheckBox削除禁止"
        Me.CheckBox削除禁止.Size = New System.Drawing.Size(91, 20)
        Me.CheckBox削除禁止.TabIndex = 42
        Me.CheckBox削除禁止.Text = "削除禁止"
        Me.CheckBox削除禁止.UseVisualStyleBackColor = True
        '
        'CheckBox移動だけで表示
        '
        Me.CheckBox移動だけで表示.AutoSize = True
        Me.CheckBox移動だけで表示.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox移動だけで表示.Location = New System.Drawing.Point(16, 168)
        Me.CheckBox移動だけで表示.Name = "CheckBox移動だけで表示"
        Me.CheckBox移動だけで表示.Size = New System.Drawing.Size(130, 20)
        Me.CheckBox移動だけで表示.TabIndex = 43
        Me.CheckBox移動だけで表示.Text = "移動だけで表示"
        Me.CheckBox移動だけで表示.UseVisualStyleBackColor = True
        '
        'CheckBoxファイルサイズ表示
        '
        Me.CheckBoxファイルサイズ表示.AutoSize = True
        Me.CheckBoxファイルサイズ表示.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxファイルサイズ表示.Location = New System.Drawing.Point(584, 120)
        Me.CheckBoxファイルサイズ表示.Name = "CheckBoxファイルサイズ表示"
        Me.CheckBoxファイルサイズ表示.Size = New System.Drawing.Size(142, 20)
        Me.CheckBoxファイルサイズ表示.TabIndex = 44
        Me.CheckBoxファイルサイズ表示.Text = "ファイルサイズ表示"
        Me.CheckBoxファイルサイズ表示.UseVisualStyleBackColor = True
        '
        'CheckBox画像サイズ表示
        '
        Me.CheckBox画像サイズ表示.AutoSize = True
        Me.CheckBox画像サイズ表示.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox画像サイズ表示.Location = New System.Drawing.Point(584, 168)
        Me.CheckBox画像サイズ表示.Name = "CheckBox画像サイズ表示"
        Me.CheckBox画像サイズ表示.Size = New System.Drawing.Size(129, 20)
        Me.CheckBox画像サイズ表示.TabIndex = 45
        Me.CheckBox画像サイズ表示.Text = "画像サイズ表示"
        Me.CheckBox画像サイズ表示.UseVisualStyleBackColor = True
        '
        'CheckBox評価表示
        '
        Me.CheckBox評価表示.AutoSize = True
        Me.CheckBox評価表示.Checked = True
        Me.CheckBox評価表示.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox評価表示.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox評価表示.Location = New System.Drawing.Point(584, 144)
        Me.CheckBox評価表示.Name = "CheckBox評価表示"
        Me.CheckBox評価表示.Size = New System.Drawing.Size(121, 20)
        Me.CheckBox評価表示.TabIndex = 46
        Me.CheckBox評価表示.Text = "JPG評価表示"
        Me.CheckBox評価表示.UseVisualStyleBackColor = True
        '
        'CheckBoxダブり除外
        '
        Me.CheckBoxダブり除外.AutoSize = True
        Me.CheckBoxダブり除外.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxダブり除外.Location = New System.Drawing.Point(584, 96)
        Me.CheckBoxダブり除外.Name = "CheckBoxダブり除外"
        Me.CheckBoxダブり除外.Size = New System.Drawing.Size(136, 20)
        Me.CheckBoxダブり除外.TabIndex = 47
        Me.CheckBoxダブり除外.Text = "重複ファイル除外"
        Me.CheckBoxダブり除外.UseVisualStyleBackColor = True
        '
        'CheckBoxマルチディスプレイ
        '
        Me.CheckBoxマルチディスプレイ.AutoSize = True
        Me.CheckBoxマルチディスプレイ.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxマルチディスプレイ.Location = New System.Drawing.Point(16, 192)
        Me.CheckBoxマルチディスプレイ.Name = "CheckBoxマルチディスプレイ"
        Me.CheckBoxマルチディスプレイ.Size = New System.Drawing.Size(135, 20)
        Me.CheckBoxマルチディスプレイ.TabIndex = 48
        Me.CheckBoxマルチディスプレイ.Text = "マルチディスプレイ"
        Me.CheckBoxマルチディスプレイ.UseVisualStyleBackColor = False
        '
        'CheckBoxViewer起動
        '
        Me.CheckBoxViewer起動.AutoSize = True
        Me.CheckBoxViewer起動.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxViewer起動.Location = New System.Drawing.Point(232, 192)
        Me.CheckBoxViewer起動.Name = "CheckBoxViewer起動"
        Me.CheckBoxViewer起動.Size = New System.Drawing.Size(110, 20)
        Me.CheckBoxViewer起動.TabIndex = 49
        Me.CheckBoxViewer起動.Text = "Ｖｉｅｗｅｒ起動"
        Me.CheckBoxViewer起動.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStripIcon
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "画像集め"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStripIcon
        '
        Me.ContextMenuStripIcon.Font = New System.Drawing.Font("メイリオ", 30.0!)
        Me.ContextMenuStripIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.画像集めToolStripMenuItem, Me.終了ToolStripMenuItem})
        Me.ContextMenuStripIcon.Name = "ContextMenuStripIcon"
        Me.ContextMenuStripIcon.Size = New System.Drawing.Size(271, 132)
        '
        '画像集めToolStripMenuItem
        '
        Me.画像集めToolStripMenuItem.Enabled = False
        Me.画像集めToolStripMenuItem.Name = "画像集めToolStripMenuItem"
        Me.画像集めToolStripMenuItem.Size = New System.Drawing.Size(270, 64)
        Me.画像集めToolStripMenuItem.Text = "画像集め"
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(270, 64)
        Me.終了ToolStripMenuItem.Text = "終了"
        '
        'FormMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 600)
        Me.Controls.Add(Me.CheckBox全反転)
        Me.Controls.Add(Me.CheckBox全解除)
        Me.Controls.Add(Me.CheckBox全選択)
        Me.Controls.Add(Me.Buttonトレイ開く)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Buttonリスト保存)
        Me.Controls.Add(Me.Buttonリスト読込)
        Me.Controls.Add(Me.Button削除)
        Me.Controls.Add(Me.CheckBox選択Dummy表示のみ)
        Me.Controls.Add(Me.Label選択数)
        Me.Controls.Add(Me.CheckBox削除禁止)
        Me.Controls.Add(Me.CheckBox移動だけで表示)
        Me.Controls.Add(Me.LabelFolda)
        Me.Controls.Add(Me.CheckBox評価表示)
        Me.Controls.Add(Me.CheckBox画像サイズ表示)
        Me.Controls.Add(Me.CheckBoxファイルサイズ表示)
        Me.Controls.Add(Me.CheckBoxダブり除外)
        Me.Controls.Add(Me.Label作成日時)
        Me.Controls.Add(Me.Label更新日時)
        Me.Controls.Add(Me.Label評価)
        Me.Controls.Add(Me.LabelSize)
        Me.Controls.Add(Me.CheckBoxマルチディスプレイ)
        Me.Controls.Add(Me.CheckBoxViewer起動)
        Me.Controls.Add(Me.PictureBoxCG)
        Me.Controls.Add(Me.CheckBox元型サイズ表示)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.PictureBoxVbar)
        Me.Controls.Add(Me.PictureBoxAll)
        Me.Controls.Add(Me.LabelFileName)
        Me.Controls.Add(Me.Buttonフォルダ読込)
        Me.Controls.Add(Me.Buttonファイル読込)
        Me.MinimumSize = New System.Drawing.Size(550, 637)
        Me.Name = "FormMenu"
        Me.Opacity = 0.01R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "画像集め"
        CType(Me.PictureBoxAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripDummy.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.PictureBoxCG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.NumericUpDownY最大, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownY最小, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownX最大, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownX最小, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxVbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripIcon.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
