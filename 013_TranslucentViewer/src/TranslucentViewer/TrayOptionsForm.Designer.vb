Namespace TranslucentViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrayOptionsForm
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

    'Windows Form デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TrayOptionsForm))
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckBox選択時即確定 = New System.Windows.Forms.CheckBox()
        Me.Button確定 = New System.Windows.Forms.Button()
        Me.CheckBox9離時確定 = New System.Windows.Forms.CheckBox()
        Me.Button初期値 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button一覧リセット = New System.Windows.Forms.Button()
        Me.Button一覧から除外 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBoxオプション = New System.Windows.Forms.TextBox()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Button整列 = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.半透明ViewerトレイToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メニューToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Check1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Check2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Check3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Check4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Check5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Check6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Check7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Check8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem終了 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.CheckBox自動起動 = New System.Windows.Forms.CheckBox()
        Me.Button終了 = New System.Windows.Forms.Button()
        Me.Button説明 = New System.Windows.Forms.Button()
        Me.Timer5秒 = New System.Windows.Forms.Timer(Me.components)
        Me.Label_CheckEnter領域 = New System.Windows.Forms.Label()
        Me.Button消しtest = New System.Windows.Forms.Button()
        Me.Label一覧表示スイッチ = New System.Windows.Forms.Label()
        Me.Panel一覧 = New System.Windows.Forms.Panel()
        Me.Labelopt8 = New System.Windows.Forms.Label()
        Me.Labelopt7 = New System.Windows.Forms.Label()
        Me.Labelopt6 = New System.Windows.Forms.Label()
        Me.Labelopt5 = New System.Windows.Forms.Label()
        Me.Labelopt4 = New System.Windows.Forms.Label()
        Me.Labelopt3 = New System.Windows.Forms.Label()
        Me.Labelopt2 = New System.Windows.Forms.Label()
        Me.Labelopt1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel一覧.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(16, 16)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(82, 16)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(82, 16)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(16, 64)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(82, 16)
        Me.CheckBox3.TabIndex = 3
        Me.CheckBox3.Text = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(16, 88)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(82, 16)
        Me.CheckBox4.TabIndex = 2
        Me.CheckBox4.Text = "CheckBox4"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(16, 112)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(82, 16)
        Me.CheckBox5.TabIndex = 5
        Me.CheckBox5.Text = "CheckBox5"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(16, 136)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(82, 16)
        Me.CheckBox6.TabIndex = 4
        Me.CheckBox6.Text = "CheckBox6"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(16, 160)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(82, 16)
        Me.CheckBox7.TabIndex = 7
        Me.CheckBox7.Text = "CheckBox7"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(16, 184)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(168, 16)
        Me.CheckBox8.TabIndex = 6
        Me.CheckBox8.Text = "壱弐参四伍六七八九拾壱弐"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AllowDrop = True
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.CheckBox選択時即確定)
        Me.Panel1.Controls.Add(Me.Button確定)
        Me.Panel1.Controls.Add(Me.CheckBox9離時確定)
        Me.Panel1.Controls.Add(Me.Button初期値)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Button一覧リセット)
        Me.Panel1.Controls.Add(Me.Button一覧から除外)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.TextBoxオプション)
        Me.Panel1.Controls.Add(Me.TextBoxName)
        Me.Panel1.Location = New System.Drawing.Point(176, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(328, 248)
        Me.Panel1.TabIndex = 8
        '
        'CheckBox選択時即確定
        '
        Me.CheckBox選択時即確定.AutoSize = True
        Me.CheckBox選択時即確定.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox選択時即確定.Location = New System.Drawing.Point(216, 184)
        Me.CheckBox選択時即確定.Name = "CheckBox選択時即確定"
        Me.CheckBox選択時即確定.Size = New System.Drawing.Size(110, 18)
        Me.CheckBox選択時即確定.TabIndex = 17
        Me.CheckBox選択時即確定.Text = "選択時即確定"
        Me.CheckBox選択時即確定.UseVisualStyleBackColor = True
        '
        'Button確定
        '
        Me.Button確定.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button確定.Location = New System.Drawing.Point(224, 32)
        Me.Button確定.Name = "Button確定"
        Me.Button確定.Size = New System.Drawing.Size(88, 40)
        Me.Button確定.TabIndex = 2
        Me.Button確定.Text = "確定"
        Me.Button確定.UseVisualStyleBackColor = True
        '
        'CheckBox9離時確定
        '
        Me.CheckBox9離時確定.AutoSize = True
        Me.CheckBox9離時確定.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox9離時確定.Location = New System.Drawing.Point(224, 8)
        Me.CheckBox9離時確定.Name = "CheckBox9離時確定"
        Me.CheckBox9離時確定.Size = New System.Drawing.Size(96, 18)
        Me.CheckBox9離時確定.TabIndex = 9
        Me.CheckBox9離時確定.Text = "離時確定？"
        Me.CheckBox9離時確定.UseVisualStyleBackColor = True
        '
        'Button初期値
        '
        Me.Button初期値.Location = New System.Drawing.Point(224, 208)
        Me.Button初期値.Name = "Button初期値"
        Me.Button初期値.Size = New System.Drawing.Size(88, 32)
        Me.Button初期値.TabIndex = 8
        Me.Button初期値.Text = "初期値"
        Me.Button初期値.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(203, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "オプション　(変更して確定ボタンで登録可)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "名前　（変更可）"
        '
        'Button一覧リセット
        '
        Me.Button一覧リセット.Location = New System.Drawing.Point(120, 208)
        Me.Button一覧リセット.Name = "Button一覧リセット"
        Me.Button一覧リセット.Size = New System.Drawing.Size(88, 32)
        Me.Button一覧リセット.TabIndex = 5
        Me.Button一覧リセット.Text = "一覧リセット"
        Me.Button一覧リセット.UseVisualStyleBackColor = True
        '
        'Button一覧から除外
        '
        Me.Button一覧から除外.Location = New System.Drawing.Point(8, 208)
        Me.Button一覧から除外.Name = "Button一覧から除外"
        Me.Button一覧から除外.Size = New System.Drawing.Size(96, 32)
        Me.Button一覧から除外.TabIndex = 4
        Me.Button一覧から除外.Text = "一覧から除外"
        Me.Button一覧から除外.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(8, 160)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(544, 20)
        Me.ComboBox1.TabIndex = 3
        '
        'TextBoxオプション
        '
        Me.TextBoxオプション.AllowDrop = True
        Me.TextBoxオプション.Location = New System.Drawing.Point(8, 80)
        Me.TextBoxオプション.Multiline = True
        Me.TextBoxオプション.Name = "TextBoxオプション"
        Me.TextBoxオプション.Size = New System.Drawing.Size(312, 72)
        Me.TextBoxオプション.TabIndex = 1
        Me.TextBoxオプション.Text = "1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "4"
        '
        'TextBoxName
        '
        Me.TextBoxName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxName.Location = New System.Drawing.Point(8, 32)
        Me.TextBoxName.MaxLength = 16
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(208, 23)
        Me.TextBoxName.TabIndex = 0
        Me.TextBoxName.Text = "壱弐参四伍六七八九拾壱弐"
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Location = New System.Drawing.Point(8, 264)
        Me.TrackBar1.Maximum = 8
        Me.TrackBar1.Minimum = 3
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(104, 32)
        Me.TrackBar1.TabIndex = 3
        Me.TrackBar1.Value = 3
        '
        'Button整列
        '
        Me.Button整列.Location = New System.Drawing.Point(16, 208)
        Me.Button整列.Name = "Button整列"
        Me.Button整列.Size = New System.Drawing.Size(72, 32)
        Me.Button整列.TabIndex = 9
        Me.Button整列.Text = "整列"
        Me.Button整列.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("メイリオ", 15.0!)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.半透明ViewerトレイToolStripMenuItem, Me.メニューToolStripMenuItem, Me.設定開くToolStripMenuItem, Me.Check1ToolStripMenuItem, Me.Check2ToolStripMenuItem, Me.Check3ToolStripMenuItem, Me.Check4ToolStripMenuItem, Me.Check5ToolStripMenuItem, Me.Check6ToolStripMenuItem, Me.Check7ToolStripMenuItem, Me.Check8ToolStripMenuItem, Me.ToolStripMenuItem終了})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(275, 412)
        '
        '半透明ViewerトレイToolStripMenuItem
        '
        Me.半透明ViewerトレイToolStripMenuItem.Enabled = False
        Me.半透明ViewerトレイToolStripMenuItem.Name = "半透明ViewerトレイToolStripMenuItem"
        Me.半透明ViewerトレイToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.半透明ViewerトレイToolStripMenuItem.Text = "半透明Viewerトレイ"
        '
        'メニューToolStripMenuItem
        '
        Me.メニューToolStripMenuItem.Enabled = False
        Me.メニューToolStripMenuItem.Name = "メニューToolStripMenuItem"
        Me.メニューToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.メニューToolStripMenuItem.Text = "メニュー"
        Me.メニューToolStripMenuItem.Visible = False
        '
        '設定開くToolStripMenuItem
        '
        Me.設定開くToolStripMenuItem.ForeColor = System.Drawing.Color.Blue
        Me.設定開くToolStripMenuItem.Name = "設定開くToolStripMenuItem"
        Me.設定開くToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.設定開くToolStripMenuItem.Text = "設定開く"
        '
        'Check1ToolStripMenuItem
        '
        Me.Check1ToolStripMenuItem.Name = "Check1ToolStripMenuItem"
        Me.Check1ToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.Check1ToolStripMenuItem.Text = "check1"
        '
        'Check2ToolStripMenuItem
        '
        Me.Check2ToolStripMenuItem.Name = "Check2ToolStripMenuItem"
        Me.Check2ToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.Check2ToolStripMenuItem.Text = "check2"
        '
        'Check3ToolStripMenuItem
        '
        Me.Check3ToolStripMenuItem.Name = "Check3ToolStripMenuItem"
        Me.Check3ToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.Check3ToolStripMenuItem.Text = "check3"
        '
        'Check4ToolStripMenuItem
        '
        Me.Check4ToolStripMenuItem.Name = "Check4ToolStripMenuItem"
        Me.Check4ToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.Check4ToolStripMenuItem.Text = "check4"
        '
        'Check5ToolStripMenuItem
        '
        Me.Check5ToolStripMenuItem.Name = "Check5ToolStripMenuItem"
        Me.Check5ToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.Check5ToolStripMenuItem.Text = "check5"
        '
        'Check6ToolStripMenuItem
        '
        Me.Check6ToolStripMenuItem.Name = "Check6ToolStripMenuItem"
        Me.Check6ToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.Check6ToolStripMenuItem.Text = "check6"
        '
        'Check7ToolStripMenuItem
        '
        Me.Check7ToolStripMenuItem.Name = "Check7ToolStripMenuItem"
        Me.Check7ToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.Check7ToolStripMenuItem.Text = "check7"
        '
        'Check8ToolStripMenuItem
        '
        Me.Check8ToolStripMenuItem.Name = "Check8ToolStripMenuItem"
        Me.Check8ToolStripMenuItem.Size = New System.Drawing.Size(274, 34)
        Me.Check8ToolStripMenuItem.Text = "check8"
        '
        'ToolStripMenuItem終了
        '
        Me.ToolStripMenuItem終了.ForeColor = System.Drawing.Color.Red
        Me.ToolStripMenuItem終了.Name = "ToolStripMenuItem終了"
        Me.ToolStripMenuItem終了.Size = New System.Drawing.Size(274, 34)
        Me.ToolStripMenuItem終了.Text = "終了"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Text = "半透明Viewerトレイ"
        Me.NotifyIcon1.Visible = True
        '
        'CheckBox自動起動
        '
        Me.CheckBox自動起動.AutoSize = True
        Me.CheckBox自動起動.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox自動起動.Location = New System.Drawing.Point(184, 264)
        Me.CheckBox自動起動.Name = "CheckBox自動起動"
        Me.CheckBox自動起動.Size = New System.Drawing.Size(162, 23)
        Me.CheckBox自動起動.TabIndex = 10
        Me.CheckBox自動起動.Text = "スタートアップ登録" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox自動起動.UseVisualStyleBackColor = True
        '
        'Button終了
        '
        Me.Button終了.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button終了.ForeColor = System.Drawing.Color.Red
        Me.Button終了.Location = New System.Drawing.Point(400, 256)
        Me.Button終了.Name = "Button終了"
        Me.Button終了.Size = New System.Drawing.Size(88, 40)
        Me.Button終了.TabIndex = 11
        Me.Button終了.Text = "終了"
        Me.Button終了.UseVisualStyleBackColor = True
        '
        'Button説明
        '
        Me.Button説明.Location = New System.Drawing.Point(96, 208)
        Me.Button説明.Name = "Button説明"
        Me.Button説明.Size = New System.Drawing.Size(64, 32)
        Me.Button説明.TabIndex = 12
        Me.Button説明.Text = "説明"
        Me.Button説明.UseVisualStyleBackColor = True
        '
        'Timer5秒
        '
        Me.Timer5秒.Enabled = True
        Me.Timer5秒.Interval = 5000
        '
        'Label_CheckEnter領域
        '
        Me.Label_CheckEnter領域.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label_CheckEnter領域.Location = New System.Drawing.Point(104, 0)
        Me.Label_CheckEnter領域.Name = "Label_CheckEnter領域"
        Me.Label_CheckEnter領域.Size = New System.Drawing.Size(64, 208)
        Me.Label_CheckEnter領域.TabIndex = 13
        '
        'Button消しtest
        '
        Me.Button消しtest.BackColor = System.Drawing.Color.Yellow
        Me.Button消しtest.ForeColor = System.Drawing.Color.Red
        Me.Button消しtest.Location = New System.Drawing.Point(136, 256)
        Me.Button消しtest.Name = "Button消しtest"
        Me.Button消しtest.Size = New System.Drawing.Size(32, 32)
        Me.Button消しtest.TabIndex = 14
        Me.Button消しtest.Text = "消"
        Me.Button消しtest.UseVisualStyleBackColor = False
        Me.Button消しtest.Visible = False
        '
        'Label一覧表示スイッチ
        '
        Me.Label一覧表示スイッチ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label一覧表示スイッチ.Location = New System.Drawing.Point(0, 0)
        Me.Label一覧表示スイッチ.Name = "Label一覧表示スイッチ"
        Me.Label一覧表示スイッチ.Size = New System.Drawing.Size(16, 208)
        Me.Label一覧表示スイッチ.TabIndex = 15
        '
        'Panel一覧
        '
        Me.Panel一覧.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel一覧.Controls.Add(Me.Labelopt8)
        Me.Panel一覧.Controls.Add(Me.Labelopt7)
        Me.Panel一覧.Controls.Add(Me.Labelopt6)
        Me.Panel一覧.Controls.Add(Me.Labelopt5)
        Me.Panel一覧.Controls.Add(Me.Labelopt4)
        Me.Panel一覧.Controls.Add(Me.Labelopt3)
        Me.Panel一覧.Controls.Add(Me.Labelopt2)
        Me.Panel一覧.Controls.Add(Me.Labelopt1)
        Me.Panel一覧.Location = New System.Drawing.Point(520, 8)
        Me.Panel一覧.Name = "Panel一覧"
        Me.Panel一覧.Size = New System.Drawing.Size(456, 200)
        Me.Panel一覧.TabIndex = 16
        '
        'Labelopt8
        '
        Me.Labelopt8.Location = New System.Drawing.Point(0, 176)
        Me.Labelopt8.Name = "Labelopt8"
        Me.Labelopt8.Size = New System.Drawing.Size(328, 24)
        Me.Labelopt8.TabIndex = 7
        Me.Labelopt8.Text = "Label11"
        '
        'Labelopt7
        '
        Me.Labelopt7.Location = New System.Drawing.Point(0, 152)
        Me.Labelopt7.Name = "Labelopt7"
        Me.Labelopt7.Size = New System.Drawing.Size(328, 24)
        Me.Labelopt7.TabIndex = 6
        Me.Labelopt7.Text = "Label10"
        '
        'Labelopt6
        '
        Me.Labelopt6.Location = New System.Drawing.Point(0, 128)
        Me.Labelopt6.Name = "Labelopt6"
        Me.Labelopt6.Size = New System.Drawing.Size(328, 24)
        Me.Labelopt6.TabIndex = 5
        Me.Labelopt6.Text = "Label9"
        '
        'Labelopt5
        '
        Me.Labelopt5.Location = New System.Drawing.Point(0, 104)
        Me.Labelopt5.Name = "Labelopt5"
        Me.Labelopt5.Size = New System.Drawing.Size(328, 24)
        Me.Labelopt5.TabIndex = 4
        Me.Labelopt5.Text = "Label8"
        '
        'Labelopt4
        '
        Me.Labelopt4.Location = New System.Drawing.Point(0, 80)
        Me.Labelopt4.Name = "Labelopt4"
        Me.Labelopt4.Size = New System.Drawing.Size(328, 24)
        Me.Labelopt4.TabIndex = 3
        Me.Labelopt4.Text = "Label7"
        '
        'Labelopt3
        '
        Me.Labelopt3.Location = New System.Drawing.Point(0, 56)
        Me.Labelopt3.Name = "Labelopt3"
        Me.Labelopt3.Size = New System.Drawing.Size(328, 24)
        Me.Labelopt3.TabIndex = 2
        Me.Labelopt3.Text = "Label6"
        '
        'Labelopt2
        '
        Me.Labelopt2.Location = New System.Drawing.Point(0, 32)
        Me.Labelopt2.Name = "Labelopt2"
        Me.Labelopt2.Size = New System.Drawing.Size(328, 24)
        Me.Labelopt2.TabIndex = 1
        Me.Labelopt2.Text = "Label5"
        '
        'Labelopt1
        '
        Me.Labelopt1.Location = New System.Drawing.Point(0, 8)
        Me.Labelopt1.Name = "Labelopt1"
        Me.Labelopt1.Size = New System.Drawing.Size(328, 24)
        Me.Labelopt1.TabIndex = 0
        Me.Labelopt1.Text = "Label44"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(513, 303)
        Me.Controls.Add(Me.Panel一覧)
        Me.Controls.Add(Me.Button説明)
        Me.Controls.Add(Me.Button消しtest)
        Me.Controls.Add(Me.Button整列)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button終了)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.CheckBox自動起動)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox8)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Label_CheckEnter領域)
        Me.Controls.Add(Me.Label一覧表示スイッチ)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMain"
        Me.Opacity = 0.01R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Viewerトレイ設定"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel一覧.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxオプション As System.Windows.Forms.TextBox
    Friend WithEvents Button確定 As System.Windows.Forms.Button
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Button整列 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button一覧リセット As System.Windows.Forms.Button
    Friend WithEvents Button一覧から除外 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 半透明ViewerトレイToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メニューToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents 設定開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Check1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Check2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Check3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Check4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Check5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Check6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Check7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Check8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem終了 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBox自動起動 As System.Windows.Forms.CheckBox
    Friend WithEvents Button終了 As System.Windows.Forms.Button
    Friend WithEvents Button初期値 As System.Windows.Forms.Button
    Friend WithEvents Button説明 As System.Windows.Forms.Button
    Friend WithEvents Timer5秒 As System.Windows.Forms.Timer
    Friend WithEvents Label_CheckEnter領域 As System.Windows.Forms.Label
    Friend WithEvents Button消しtest As System.Windows.Forms.Button
    Friend WithEvents Label一覧表示スイッチ As System.Windows.Forms.Label
    Friend WithEvents Panel一覧 As System.Windows.Forms.Panel
    Friend WithEvents Labelopt8 As System.Windows.Forms.Label
    Friend WithEvents Labelopt7 As System.Windows.Forms.Label
    Friend WithEvents Labelopt6 As System.Windows.Forms.Label
    Friend WithEvents Labelopt5 As System.Windows.Forms.Label
    Friend WithEvents Labelopt4 As System.Windows.Forms.Label
    Friend WithEvents Labelopt3 As System.Windows.Forms.Label
    Friend WithEvents Labelopt2 As System.Windows.Forms.Label
    Friend WithEvents Labelopt1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox9離時確定 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox選択時即確定 As System.Windows.Forms.CheckBox
End Class
End Namespace
