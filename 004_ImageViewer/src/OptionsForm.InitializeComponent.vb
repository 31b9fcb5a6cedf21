Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.PrimaryImageCombo = New System.Windows.Forms.ComboBox()
        Me.MainTabs = New System.Windows.Forms.TabControl()
        Me.Tab03 = New System.Windows.Forms.TabPage()
        Me.Section13 = New System.Windows.Forms.GroupBox()
        Me.LayoutCombo = New System.Windows.Forms.ComboBox()
        Me.ManualCheck = New System.Windows.Forms.CheckBox()
        Me.EnableHotkeyCheck = New System.Windows.Forms.CheckBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.OptionCheckBox02 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox03 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox04 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck36 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox01 = New System.Windows.Forms.CheckBox()
        Me.Section08 = New System.Windows.Forms.GroupBox()
        Me.ShowCaptionCheck = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox31 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox24 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox22 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox21 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck19 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck20 = New System.Windows.Forms.CheckBox()
        Me.Section07 = New System.Windows.Forms.GroupBox()
        Me.ClickThroughCheck = New System.Windows.Forms.CheckBox()
        Me.AlwaysVisibleCheck = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox30 = New System.Windows.Forms.CheckBox()
        Me.AutoHideCheck = New System.Windows.Forms.CheckBox()
        Me.FirstPanel = New System.Windows.Forms.Panel()
        Me.StartupCheck = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox23 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck15 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck16 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck18 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck17 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck35 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck21 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck22 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck24 = New System.Windows.Forms.CheckBox()
        Me.Tab01 = New System.Windows.Forms.TabPage()
        Me.SecondaryImageCombo = New System.Windows.Forms.ComboBox()
        Me.ShowGridCheck = New System.Windows.Forms.CheckBox()
        Me.ShowBorderCheck = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox36 = New System.Windows.Forms.CheckBox()
        Me.Section04 = New System.Windows.Forms.GroupBox()
        Me.OptionRadio01 = New System.Windows.Forms.RadioButton()
        Me.OptionRadio02 = New System.Windows.Forms.RadioButton()
        Me.OptionRadio03 = New System.Windows.Forms.RadioButton()
        Me.Section03 = New System.Windows.Forms.GroupBox()
        Me.OptionCheckBox20 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox19 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox17 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox18 = New System.Windows.Forms.CheckBox()
        Me.Section02 = New System.Windows.Forms.GroupBox()
        Me.OptionCheckBox26 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox14 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox16 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox15 = New System.Windows.Forms.CheckBox()
        Me.Section01 = New System.Windows.Forms.GroupBox()
        Me.SaveOnExitCheck = New System.Windows.Forms.CheckBox()
        Me.ShowTrayIconCheck = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox35 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox13 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox05 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox06 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox07 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox08 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox09 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox10 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox11 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox12 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck01 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck02 = New System.Windows.Forms.CheckBox()
        Me.Tab02 = New System.Windows.Forms.TabPage()
        Me.Section06 = New System.Windows.Forms.GroupBox()
        Me.ShowShadowCheck = New System.Windows.Forms.CheckBox()
        Me.ValueScrollBar2 = New System.Windows.Forms.HScrollBar()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.SubtitleLabel = New System.Windows.Forms.Label()
        Me.ActionButton = New System.Windows.Forms.Button()
        Me.OptionCheck10 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck11 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck12 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck13 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck14 = New System.Windows.Forms.CheckBox()
        Me.Section05 = New System.Windows.Forms.GroupBox()
        Me.OptionCheck03 = New System.Windows.Forms.CheckBox()
        Me.SecondPanel = New System.Windows.Forms.Panel()
        Me.OptionCheckBox29 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck06 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck08 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck05 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck09 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck07 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck04 = New System.Windows.Forms.CheckBox()
        Me.Tab04 = New System.Windows.Forms.TabPage()
        Me.OptionsGroup = New System.Windows.Forms.GroupBox()
        Me.SecondaryButton = New System.Windows.Forms.Button()
        Me.Section12 = New System.Windows.Forms.GroupBox()
        Me.HelpCheck = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox34 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox33 = New System.Windows.Forms.CheckBox()
        Me.ChoiceComboBox01 = New System.Windows.Forms.ComboBox()
        Me.OptionCheckBox32 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox28 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck31 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck32 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck33 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck34 = New System.Windows.Forms.CheckBox()
        Me.Section11 = New System.Windows.Forms.GroupBox()
        Me.ApplyButton2 = New System.Windows.Forms.Button()
        Me.ChoiceComboBox02 = New System.Windows.Forms.ComboBox()
        Me.OptionCheckBox27 = New System.Windows.Forms.CheckBox()
        Me.OptionCheckBox25 = New System.Windows.Forms.CheckBox()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.OptionCheck28 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck29 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck30 = New System.Windows.Forms.CheckBox()
        Me.Section10 = New System.Windows.Forms.GroupBox()
        Me.OptionRadio04 = New System.Windows.Forms.RadioButton()
        Me.OptionRadio05 = New System.Windows.Forms.RadioButton()
        Me.OptionRadio06 = New System.Windows.Forms.RadioButton()
        Me.OptionRadio07 = New System.Windows.Forms.RadioButton()
        Me.OptionRadio08 = New System.Windows.Forms.RadioButton()
        Me.Section09 = New System.Windows.Forms.GroupBox()
        Me.OverallPercentLabel = New System.Windows.Forms.Label()
        Me.OptionCheck27 = New System.Windows.Forms.CheckBox()
        Me.DisplayModeLabel = New System.Windows.Forms.Label()
        Me.ValueScrollBar = New System.Windows.Forms.HScrollBar()
        Me.StatusLabel01 = New System.Windows.Forms.Label()
        Me.StatusLabel02 = New System.Windows.Forms.Label()
        Me.OptionCheck25 = New System.Windows.Forms.CheckBox()
        Me.OptionCheck26 = New System.Windows.Forms.CheckBox()
        Me.DisplayModeCombo = New System.Windows.Forms.ComboBox()
        Me.AdvancedTab = New System.Windows.Forms.TabPage()
        Me.PreviewPanel = New System.Windows.Forms.Panel()
        Me.DesktopNoticeLabel = New System.Windows.Forms.Label()
        Me.ShowOnTopCheck = New System.Windows.Forms.CheckBox()
        Me.OverallOpacityLabel = New System.Windows.Forms.Label()
        Me.IconPictureBox = New System.Windows.Forms.PictureBox()
        Me.MinOpacityScroll = New System.Windows.Forms.HScrollBar()
        Me.MinOpacityLabel = New System.Windows.Forms.Label()
        Me.PreviewPictureBox = New System.Windows.Forms.PictureBox()
        Me.HintLabel11 = New System.Windows.Forms.Label()
        Me.ScrollHintLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ResetButton2 = New System.Windows.Forms.Button()
        Me.ValueLabelB = New System.Windows.Forms.Label()
        Me.OverallOpacityScroll = New System.Windows.Forms.HScrollBar()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.HelpButton = New System.Windows.Forms.Button()
        Me.ValueLabelA = New System.Windows.Forms.Label()
        Me.DisplayTab = New System.Windows.Forms.TabPage()
        Me.TitleTextBox = New System.Windows.Forms.TextBox()
        Me.GeneralTab = New System.Windows.Forms.TabPage()
        Me.HintLabel09 = New System.Windows.Forms.Label()
        Me.HintLabel10 = New System.Windows.Forms.Label()
        Me.HintLabel08 = New System.Windows.Forms.Label()
        Me.HintLabel07 = New System.Windows.Forms.Label()
        Me.HintLabel05 = New System.Windows.Forms.Label()
        Me.HintLabel06 = New System.Windows.Forms.Label()
        Me.HintLabel01 = New System.Windows.Forms.Label()
        Me.HintLabel02 = New System.Windows.Forms.Label()
        Me.HintLabel03 = New System.Windows.Forms.Label()
        Me.OptionCheck23 = New System.Windows.Forms.CheckBox()
        Me.HintLabel04 = New System.Windows.Forms.Label()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.MainPanel.SuspendLayout()
        Me.MainTabs.SuspendLayout()
        Me.Tab03.SuspendLayout()
        Me.Section13.SuspendLayout()
        Me.Section08.SuspendLayout()
        Me.Section07.SuspendLayout()
        Me.FirstPanel.SuspendLayout()
        Me.Tab01.SuspendLayout()
        Me.Section04.SuspendLayout()
        Me.Section03.SuspendLayout()
        Me.Section02.SuspendLayout()
        Me.Section01.SuspendLayout()
        Me.Tab02.SuspendLayout()
        Me.Section06.SuspendLayout()
        Me.Section05.SuspendLayout()
        Me.SecondPanel.SuspendLayout()
        Me.Tab04.SuspendLayout()
        Me.OptionsGroup.SuspendLayout()
        Me.Section12.SuspendLayout()
        Me.Section11.SuspendLayout()
        Me.Section10.SuspendLayout()
        Me.Section09.SuspendLayout()
        Me.AdvancedTab.SuspendLayout()
        Me.PreviewPanel.SuspendLayout()
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DisplayTab.SuspendLayout()
        Me.GeneralTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.White
        Me.MainPanel.Controls.Add(Me.CloseButton)
        Me.MainPanel.Controls.Add(Me.PrimaryImageCombo)
        Me.MainPanel.Controls.Add(Me.MainTabs)
        Me.MainPanel.Controls.Add(Me.OptionCheck23)
        Me.MainPanel.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPanel.Name = "Panel1"
        Me.MainPanel.Size = New System.Drawing.Size(672, 456)
        Me.MainPanel.TabIndex = 0
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.Yellow
        Me.CloseButton.Location = New System.Drawing.Point(8, 400)
        Me.CloseButton.Name = "Button上下"
        Me.CloseButton.Size = New System.Drawing.Size(36, 38)
        Me.CloseButton.TabIndex = 99
        Me.CloseButton.Text = "↕"
        Me.CloseButton.UseVisualStyleBackColor = False
        '
        'PrimaryImageCombo
        '
        Me.PrimaryImageCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PrimaryImageCombo.FormattingEnabled = True
        Me.PrimaryImageCombo.Items.AddRange(New Object() {"メイン ディスプレイに画像表示", "サブ　ディスプレイに画像表示"})
        Me.PrimaryImageCombo.Location = New System.Drawing.Point(368, 408)
        Me.PrimaryImageCombo.Name = "Comboxマルチディスプレイ"
        Me.PrimaryImageCombo.Size = New System.Drawing.Size(288, 28)
        Me.PrimaryImageCombo.TabIndex = 98
        '
        'MainTabs
        '
        Me.MainTabs.Controls.Add(Me.Tab03)
        Me.MainTabs.Controls.Add(Me.Tab01)
        Me.MainTabs.Controls.Add(Me.Tab02)
        Me.MainTabs.Controls.Add(Me.Tab04)
        Me.MainTabs.Controls.Add(Me.AdvancedTab)
        Me.MainTabs.Controls.Add(Me.DisplayTab)
        Me.MainTabs.Controls.Add(Me.GeneralTab)
        Me.MainTabs.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainTabs.Location = New System.Drawing.Point(8, 8)
        Me.MainTabs.Name = "TabControl1"
        Me.MainTabs.SelectedIndex = 0
        Me.MainTabs.Size = New System.Drawing.Size(648, 392)
        Me.MainTabs.TabIndex = 0
        '
        'Tab03
        '
        Me.Tab03.Controls.Add(Me.Section13)
        Me.Tab03.Controls.Add(Me.Section08)
        Me.Tab03.Controls.Add(Me.Section07)
        Me.Tab03.Location = New System.Drawing.Point(4, 26)
        Me.Tab03.Name = "TabPage3画面設定"
        Me.Tab03.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab03.Size = New System.Drawing.Size(640, 362)
        Me.Tab03.TabIndex = 2
        Me.Tab03.Text = " 画面設定 "
        Me.Tab03.UseVisualStyleBackColor = True
        '
        'Section13
        '
        Me.Section13.Controls.Add(Me.LayoutCombo)
        Me.Section13.Controls.Add(Me.ManualCheck)
        Me.Section13.Controls.Add(Me.EnableHotkeyCheck)
        Me.Section13.Controls.Add(Me.BrowseButton)
        Me.Section13.Controls.Add(Me.ApplyButton)
        Me.Section13.Controls.Add(Me.OptionCheckBox02)
        Me.Section13.Controls.Add(Me.OptionCheckBox03)
        Me.Section13.Controls.Add(Me.OptionCheckBox04)
        Me.Section13.Controls.Add(Me.OptionCheck36)
        Me.Section13.Controls.Add(Me.OptionCheckBox01)
        Me.Section13.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section13.Location = New System.Drawing.Point(328, 184)
        Me.Section13.Name = "GroupBox表示位置"
        Me.Section13.Size = New System.Drawing.Size(304, 176)
        Me.Section13.TabIndex = 50
        Me.Section13.TabStop = False
        Me.Section13.Text = "表示位置"
        '
        'LayoutCombo
        '
        Me.LayoutCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LayoutCombo.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LayoutCombo.FormattingEnabled = True
        Me.LayoutCombo.Items.AddRange(New Object() {"表示/シンプル/全機能モード", "表示のみモード", "シンプルモード", "全機能モード"})
        Me.LayoutCombo.Location = New System.Drawing.Point(16, 148)
        Me.LayoutCombo.Margin = New System.Windows.Forms.Padding(7)
        Me.LayoutCombo.Name = "ComboBoxモード"
        Me.LayoutCombo.Size = New System.Drawing.Size(272, 28)
        Me.LayoutCombo.TabIndex = 96
        '
        'ManualCheck
        '
        Me.ManualCheck.AutoSize = True
        Me.ManualCheck.ForeColor = System.Drawing.Color.Green
        Me.ManualCheck.Location = New System.Drawing.Point(16, 152)
        Me.ManualCheck.Name = "CheckBox表示のみメニュー"
        Me.ManualCheck.Size = New System.Drawing.Size(216, 24)
        Me.ManualCheck.TabIndex = 45
        Me.ManualCheck.Text = "表示のみメニューに限定"
        Me.ManualCheck.UseVisualStyleBackColor = True
        Me.ManualCheck.Visible = False
        '
        'EnableHotkeyCheck
        '
        Me.EnableHotkeyCheck.AutoSize = True
        Me.EnableHotkeyCheck.Location = New System.Drawing.Point(160, 120)
        Me.EnableHotkeyCheck.Name = "CheckBox画像全読み込み"
        Me.EnableHotkeyCheck.Size = New System.Drawing.Size(136, 24)
        Me.EnableHotkeyCheck.TabIndex = 44
        Me.EnableHotkeyCheck.Text = "ﾌｫﾙﾀﾞ全読み"
        Me.EnableHotkeyCheck.UseVisualStyleBackColor = True
        '
        'BrowseButton
        '
        Me.BrowseButton.Location = New System.Drawing.Point(176, 72)
        Me.BrowseButton.Name = "Button画像読込"
        Me.BrowseButton.Size = New System.Drawing.Size(112, 40)
        Me.BrowseButton.TabIndex = 44
        Me.BrowseButton.Text = "画像読込"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.BackColor = System.Drawing.Color.Yellow
        Me.ApplyButton.ForeColor = System.Drawing.Color.Red
        Me.ApplyButton.Location = New System.Drawing.Point(176, 24)
        Me.ApplyButton.Name = "Button終了"
        Me.ApplyButton.Size = New System.Drawing.Size(112, 40)
        Me.ApplyButton.TabIndex = 43
        Me.ApplyButton.Text = "終了"
        Me.ApplyButton.UseVisualStyleBackColor = False
        '
        'OptionCheckBox02
        '
        Me.OptionCheckBox02.AutoSize = True
        Me.OptionCheckBox02.Location = New System.Drawing.Point(16, 72)
        Me.OptionCheckBox02.Name = "CheckBox中央に表示"
        Me.OptionCheckBox02.Size = New System.Drawing.Size(124, 24)
        Me.OptionCheckBox02.TabIndex = 42
        Me.OptionCheckBox02.Text = "中央に表示"
        Me.OptionCheckBox02.UseVisualStyleBackColor = True
        '
        'OptionCheckBox03
        '
        Me.OptionCheckBox03.AutoSize = True
        Me.OptionCheckBox03.Location = New System.Drawing.Point(16, 120)
        Me.OptionCheckBox03.Name = "CheckBox右に表示"
        Me.OptionCheckBox03.Size = New System.Drawing.Size(104, 24)
        Me.OptionCheckBox03.TabIndex = 40
        Me.OptionCheckBox03.Text = "右に表示"
        Me.OptionCheckBox03.UseVisualStyleBackColor = True
        '
        'OptionCheckBox04
        '
        Me.OptionCheckBox04.AutoSize = True
        Me.OptionCheckBox04.Location = New System.Drawing.Point(16, 96)
        Me.OptionCheckBox04.Name = "CheckBox左に表示"
        Me.OptionCheckBox04.Size = New System.Drawing.Size(104, 24)
        Me.OptionCheckBox04.TabIndex = 41
        Me.OptionCheckBox04.Text = "左に表示"
        Me.OptionCheckBox04.UseVisualStyleBackColor = True
        '
        'OptionCheck36
        '
        Me.OptionCheck36.AutoSize = True
        Me.OptionCheck36.Location = New System.Drawing.Point(16, 24)
        Me.OptionCheck36.Name = "CheckBox元型サイズ表示"
        Me.OptionCheck36.Size = New System.Drawing.Size(154, 24)
        Me.OptionCheck36.TabIndex = 38
        Me.OptionCheck36.Text = "元型サイズ表示"
        Me.OptionCheck36.UseVisualStyleBackColor = True
        '
        'OptionCheckBox01
        '
        Me.OptionCheckBox01.AutoSize = True
        Me.OptionCheckBox01.Location = New System.Drawing.Point(16, 48)
        Me.OptionCheckBox01.Name = "CheckBox大きく表示"
        Me.OptionCheckBox01.Size = New System.Drawing.Size(113, 24)
        Me.OptionCheckBox01.TabIndex = 39
        Me.OptionCheckBox01.Text = "大きく表示"
        Me.OptionCheckBox01.UseVisualStyleBackColor = True
        '
        'Section08
        '
        Me.Section08.Controls.Add(Me.ShowCaptionCheck)
        Me.Section08.Controls.Add(Me.OptionCheckBox31)
        Me.Section08.Controls.Add(Me.OptionCheckBox24)
        Me.Section08.Controls.Add(Me.OptionCheckBox22)
        Me.Section08.Controls.Add(Me.OptionCheckBox21)
        Me.Section08.Controls.Add(Me.OptionCheck19)
        Me.Section08.Controls.Add(Me.OptionCheck20)
        Me.Section08.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section08.Location = New System.Drawing.Point(328, 8)
        Me.Section08.Name = "GroupBox設定3"
        Me.Section08.Size = New System.Drawing.Size(304, 168)
        Me.Section08.TabIndex = 48
        Me.Section08.TabStop = False
        Me.Section08.Text = "初期化設定"
        '
        'ShowCaptionCheck
        '
        Me.ShowCaptionCheck.AutoSize = True
        Me.ShowCaptionCheck.Location = New System.Drawing.Point(152, 104)
        Me.ShowCaptionCheck.Name = "CheckBoxkコマンド"
        Me.ShowCaptionCheck.Size = New System.Drawing.Size(126, 24)
        Me.ShowCaptionCheck.TabIndex = 44
        Me.ShowCaptionCheck.Text = "コマンド一覧"
        Me.ShowCaptionCheck.UseVisualStyleBackColor = True
        '
        'OptionCheckBox31
        '
        Me.OptionCheckBox31.AutoSize = True
        Me.OptionCheckBox31.Location = New System.Drawing.Point(208, 72)
        Me.OptionCheckBox31.Name = "CheckBox簡易メニュー切替"
        Me.OptionCheckBox31.Size = New System.Drawing.Size(166, 24)
        Me.OptionCheckBox31.TabIndex = 43
        Me.OptionCheckBox31.Text = "簡易メニュー切替"
        Me.OptionCheckBox31.UseVisualStyleBackColor = True
        Me.OptionCheckBox31.Visible = False
        '
        'OptionCheckBox24
        '
        Me.OptionCheckBox24.AutoSize = True
        Me.OptionCheckBox24.Location = New System.Drawing.Point(152, 136)
        Me.OptionCheckBox24.Name = "CheckBox画像詳細情報"
        Me.OptionCheckBox24.Size = New System.Drawing.Size(148, 24)
        Me.OptionCheckBox24.TabIndex = 42
        Me.OptionCheckBox24.Text = "画像詳細情報"
        Me.OptionCheckBox24.UseVisualStyleBackColor = True
        '
        'OptionCheckBox22
        '
        Me.OptionCheckBox22.AutoSize = True
        Me.OptionCheckBox22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OptionCheckBox22.Location = New System.Drawing.Point(16, 136)
        Me.OptionCheckBox22.Name = "CheckBox説明書"
        Me.OptionCheckBox22.Size = New System.Drawing.Size(88, 24)
        Me.OptionCheckBox22.TabIndex = 41
        Me.OptionCheckBox22.Text = "説明書"
        Me.OptionCheckBox22.UseVisualStyleBackColor = True
        '
        'OptionCheckBox21
        '
        Me.OptionCheckBox21.AutoSize = True
        Me.OptionCheckBox21.ForeColor = System.Drawing.Color.Green
        Me.OptionCheckBox21.Location = New System.Drawing.Point(16, 104)
        Me.OptionCheckBox21.Name = "CheckBoxヘルプ"
        Me.OptionCheckBox21.Size = New System.Drawing.Size(139, 24)
        Me.OptionCheckBox21.TabIndex = 40
        Me.OptionCheckBox21.Text = "ﾍﾙﾌﾟ易/標準"
        Me.OptionCheckBox21.UseVisualStyleBackColor = True
        '
        'OptionCheck19
        '
        Me.OptionCheck19.AutoSize = True
        Me.OptionCheck19.Location = New System.Drawing.Point(16, 24)
        Me.OptionCheck19.Name = "CheckBox日付が浅いが操作メッセージ表示消したい"
        Me.OptionCheck19.Size = New System.Drawing.Size(249, 44)
        Me.OptionCheck19.TabIndex = 38
        Me.OptionCheck19.Text = "日付が浅いが" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "操作メッセージ表示消したい"
        Me.OptionCheck19.UseVisualStyleBackColor = True
        '
        'OptionCheck20
        '
        Me.OptionCheck20.AutoSize = True
        Me.OptionCheck20.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionCheck20.ForeColor = System.Drawing.Color.Red
        Me.OptionCheck20.Location = New System.Drawing.Point(16, 72)
        Me.OptionCheck20.Name = "CheckBox表示設定の初期化"
        Me.OptionCheck20.Size = New System.Drawing.Size(192, 24)
        Me.OptionCheck20.TabIndex = 39
        Me.OptionCheck20.Text = "表示設定の初期化"
        Me.OptionCheck20.UseVisualStyleBackColor = True
        '
        'Section07
        '
        Me.Section07.Controls.Add(Me.ClickThroughCheck)
        Me.Section07.Controls.Add(Me.AlwaysVisibleCheck)
        Me.Section07.Controls.Add(Me.OptionCheckBox30)
        Me.Section07.Controls.Add(Me.AutoHideCheck)
        Me.Section07.Controls.Add(Me.FirstPanel)
        Me.Section07.Controls.Add(Me.OptionCheck35)
        Me.Section07.Controls.Add(Me.OptionCheck21)
        Me.Section07.Controls.Add(Me.OptionCheck22)
        Me.Section07.Controls.Add(Me.OptionCheck24)
        Me.Section07.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section07.Location = New System.Drawing.Point(8, 8)
        Me.Section07.Name = "GroupBox設定1"
        Me.Section07.Size = New System.Drawing.Size(312, 352)
        Me.Section07.TabIndex = 47
        Me.Section07.TabStop = False
        Me.Section07.Text = "基本設定"
        '
        'ClickThroughCheck
        '
        Me.ClickThroughCheck.AutoSize = True
        Me.ClickThroughCheck.Location = New System.Drawing.Point(136, 320)
        Me.ClickThroughCheck.Name = "CheckBoxマンガモード使う"
        Me.ClickThroughCheck.Size = New System.Drawing.Size(173, 23)
        Me.ClickThroughCheck.TabIndex = 97
        Me.ClickThroughCheck.Text = "縦読ﾏﾝｶﾞﾓｰﾄﾞ使う"
        Me.ClickThroughCheck.UseVisualStyleBackColor = True
        '
        'AlwaysVisibleCheck
        '
        Me.AlwaysVisibleCheck.AutoSize = True
        Me.AlwaysVisibleCheck.Location = New System.Drawing.Point(16, 288)
        Me.AlwaysVisibleCheck.Name = "CheckBoxダイアログ同一画面"
        Me.AlwaysVisibleCheck.Size = New System.Drawing.Size(168, 23)
        Me.AlwaysVisibleCheck.TabIndex = 97
        Me.AlwaysVisibleCheck.Text = "ﾀﾞｲｱﾛｸﾞ同一画面"
        Me.AlwaysVisibleCheck.UseVisualStyleBackColor = True
        '
        'OptionCheckBox30
        '
        Me.OptionCheckBox30.AutoSize = True
        Me.OptionCheckBox30.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionCheckBox30.Location = New System.Drawing.Point(16, 256)
        Me.OptionCheckBox30.Name = "Check印刷"
        Me.OptionCheckBox30.Size = New System.Drawing.Size(246, 24)
        Me.OptionCheckBox30.TabIndex = 77
        Me.OptionCheckBox30.Text = "簡易印刷 (プリンタに送る)　"
        Me.OptionCheckBox30.UseVisualStyleBackColor = True
        '
        'AutoHideCheck
        '
        Me.AutoHideCheck.AutoSize = True
        Me.AutoHideCheck.Location = New System.Drawing.Point(192, 288)
        Me.AutoHideCheck.Name = "CheckBox名前変更"
        Me.AutoHideCheck.Size = New System.Drawing.Size(104, 23)
        Me.AutoHideCheck.TabIndex = 96
        Me.AutoHideCheck.Text = "名前変更"
        Me.AutoHideCheck.UseVisualStyleBackColor = True
        '
        'FirstPanel
        '
        Me.FirstPanel.Controls.Add(Me.StartupCheck)
        Me.FirstPanel.Controls.Add(Me.OptionCheckBox23)
        Me.FirstPanel.Controls.Add(Me.OptionCheck15)
        Me.FirstPanel.Controls.Add(Me.OptionCheck16)
        Me.FirstPanel.Controls.Add(Me.OptionCheck18)
        Me.FirstPanel.Controls.Add(Me.OptionCheck17)
        Me.FirstPanel.Location = New System.Drawing.Point(8, 24)
        Me.FirstPanel.Name = "Panel設定2"
        Me.FirstPanel.Size = New System.Drawing.Size(296, 152)
        Me.FirstPanel.TabIndex = 95
        '
        'StartupCheck
        '
        Me.StartupCheck.AutoSize = True
        Me.StartupCheck.Location = New System.Drawing.Point(144, 0)
        Me.StartupCheck.Name = "CheckBox簡易ボタン"
        Me.StartupCheck.Size = New System.Drawing.Size(142, 23)
        Me.StartupCheck.TabIndex = 95
        Me.StartupCheck.Text = "簡易ﾎﾞﾀﾝ表示"
        Me.StartupCheck.UseVisualStyleBackColor = True
        '
        'OptionCheckBox23
        '
        Me.OptionCheckBox23.AutoSize = True
        Me.OptionCheckBox23.Location = New System.Drawing.Point(8, 96)
        Me.OptionCheckBox23.Name = "CheckBoxスライド設定で画像間引き"
        Me.OptionCheckBox23.Size = New System.Drawing.Size(228, 23)
        Me.OptionCheckBox23.TabIndex = 94
        Me.OptionCheckBox23.Text = "スライド設定で画像間引き"
        Me.OptionCheckBox23.UseVisualStyleBackColor = True
        '
        'OptionCheck15
        '
        Me.OptionCheck15.AutoSize = True
        Me.OptionCheck15.Location = New System.Drawing.Point(8, 0)
        Me.OptionCheck15.Name = "CheckBox方眼紙表示"
        Me.OptionCheck15.Size = New System.Drawing.Size(123, 23)
        Me.OptionCheck15.TabIndex = 63
        Me.OptionCheck15.Text = "方眼紙表示"
        Me.OptionCheck15.UseVisualStyleBackColor = True
        '
        'OptionCheck16
        '
        Me.OptionCheck16.AutoSize = True
        Me.OptionCheck16.Location = New System.Drawing.Point(8, 32)
        Me.OptionCheck16.Name = "CheckBox縦横向き大きい方に合わせる"
        Me.OptionCheck16.Size = New System.Drawing.Size(247, 23)
        Me.OptionCheck16.TabIndex = 62
        Me.OptionCheck16.Text = "縦横向き大きい方に合わせる"
        Me.OptionCheck16.UseVisualStyleBackColor = True
        '
        'OptionCheck18
        '
        Me.OptionCheck18.AutoSize = True
        Me.OptionCheck18.Location = New System.Drawing.Point(8, 64)
        Me.OptionCheck18.Name = "CheckBox右左丸ボタン時元型サイズ表示"
        Me.OptionCheck18.Size = New System.Drawing.Size(262, 23)
        Me.OptionCheck18.TabIndex = 61
        Me.OptionCheck18.Text = "|＜|＞|ボタン時元型サイズ表示"
        Me.OptionCheck18.UseVisualStyleBackColor = True
        '
        'OptionCheck17
        '
        Me.OptionCheck17.AutoSize = True
        Me.OptionCheck17.Location = New System.Drawing.Point(8, 128)
        Me.OptionCheck17.Name = "CheckBox3隅の透過解除三角ボタン表示"
        Me.OptionCheck17.Size = New System.Drawing.Size(249, 23)
        Me.OptionCheck17.TabIndex = 60
        Me.OptionCheck17.Text = "3隅の透過解除▲ボタン表示"
        Me.OptionCheck17.UseVisualStyleBackColor = True
        '
        'OptionCheck35
        '
        Me.OptionCheck35.AutoSize = True
        Me.OptionCheck35.Location = New System.Drawing.Point(16, 232)
        Me.OptionCheck35.Name = "CheckBox元画像をデスクトップへコピー"
        Me.OptionCheck35.Size = New System.Drawing.Size(222, 23)
        Me.OptionCheck35.TabIndex = 94
        Me.OptionCheck35.Text = "元画像をﾃﾞｽｸﾄｯﾌﾟへｺﾋﾟｰ"
        Me.OptionCheck35.UseVisualStyleBackColor = True
        '
        'OptionCheck21
        '
        Me.OptionCheck21.AutoSize = True
        Me.OptionCheck21.Location = New System.Drawing.Point(16, 184)
        Me.OptionCheck21.Name = "CheckBoxコンテキスト文字を大きく"
        Me.OptionCheck21.Size = New System.Drawing.Size(193, 23)
        Me.OptionCheck21.TabIndex = 40
        Me.OptionCheck21.Text = "ｺﾝﾃﾞｷｽﾄ文字を大きく"
        Me.OptionCheck21.UseVisualStyleBackColor = True
        '
        'OptionCheck22
        '
        Me.OptionCheck22.AutoSize = True
        Me.OptionCheck22.Location = New System.Drawing.Point(16, 208)
        Me.OptionCheck22.Name = "CheckBox最前面に表示_非透過時のみ"
        Me.OptionCheck22.Size = New System.Drawing.Size(265, 23)
        Me.OptionCheck22.TabIndex = 42
        Me.OptionCheck22.Text = "最前面に表示 (非透過時のみ)"
        Me.OptionCheck22.UseVisualStyleBackColor = True
        '
        'OptionCheck24
        '
        Me.OptionCheck24.AutoSize = True
        Me.OptionCheck24.Location = New System.Drawing.Point(16, 320)
        Me.OptionCheck24.Name = "CheckBox確認音"
        Me.OptionCheck24.Size = New System.Drawing.Size(85, 23)
        Me.OptionCheck24.TabIndex = 43
        Me.OptionCheck24.Text = "確認音"
        Me.OptionCheck24.UseVisualStyleBackColor = True
        '
        'Tab01
        '
        Me.Tab01.Controls.Add(Me.SecondaryImageCombo)
        Me.Tab01.Controls.Add(Me.ShowGridCheck)
        Me.Tab01.Controls.Add(Me.ShowBorderCheck)
        Me.Tab01.Controls.Add(Me.OptionCheckBox36)
        Me.Tab01.Controls.Add(Me.Section04)
        Me.Tab01.Controls.Add(Me.Section03)
        Me.Tab01.Controls.Add(Me.Section02)
        Me.Tab01.Controls.Add(Me.Section01)
        Me.Tab01.Location = New System.Drawing.Point(4, 26)
        Me.Tab01.Name = "TabPage1大きさと形状"
        Me.Tab01.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab01.Size = New System.Drawing.Size(640, 362)
        Me.Tab01.TabIndex = 0
        Me.Tab01.Text = "大きさと形状"
        Me.Tab01.UseVisualStyleBackColor = True
        '
        'SecondaryImageCombo
        '
        Me.SecondaryImageCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecondaryImageCombo.FormattingEnabled = True
        Me.SecondaryImageCombo.Items.AddRange(New Object() {"おまかせ画像品質", "通常", "モザイク", "低品質", "高品質", "縮小用高品質1", "縮小用高品質2", "拡大用高品質1", "拡大用高品質2"})
        Me.SecondaryImageCombo.Location = New System.Drawing.Point(16, 328)
        Me.SecondaryImageCombo.Margin = New System.Windows.Forms.Padding(7)
        Me.SecondaryImageCombo.Name = "ComboBox品質"
        Me.SecondaryImageCombo.Size = New System.Drawing.Size(200, 24)
        Me.SecondaryImageCombo.TabIndex = 95
        '
        'ShowGridCheck
        '
        Me.ShowGridCheck.AutoSize = True
        Me.ShowGridCheck.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShowGridCheck.Location = New System.Drawing.Point(336, 304)
        Me.ShowGridCheck.Name = "CheckBoxトレイ"
        Me.ShowGridCheck.Size = New System.Drawing.Size(81, 28)
        Me.ShowGridCheck.TabIndex = 94
        Me.ShowGridCheck.Text = "トレイ"
        Me.ShowGridCheck.UseVisualStyleBackColor = True
        '
        'ShowBorderCheck
        '
        Me.ShowBorderCheck.AutoSize = True
        Me.ShowBorderCheck.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShowBorderCheck.Location = New System.Drawing.Point(232, 304)
        Me.ShowBorderCheck.Name = "CheckBox落書き"
        Me.ShowBorderCheck.Size = New System.Drawing.Size(95, 28)
        Me.ShowBorderCheck.TabIndex = 93
        Me.ShowBorderCheck.Text = "落書き"
        Me.ShowBorderCheck.UseVisualStyleBackColor = True
        '
        'OptionCheckBox36
        '
        Me.OptionCheckBox36.AutoSize = True
        Me.OptionCheckBox36.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionCheckBox36.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.OptionCheckBox36.Location = New System.Drawing.Point(448, 312)
        Me.OptionCheckBox36.Name = "CheckBox透け紙"
        Me.OptionCheckBox36.Size = New System.Drawing.Size(152, 28)
        Me.OptionCheckBox36.TabIndex = 92
        Me.OptionCheckBox36.Text = "簡単 透け紙"
        Me.OptionCheckBox36.UseVisualStyleBackColor = True
        '
        'Section04
        '
        Me.Section04.Controls.Add(Me.OptionRadio01)
        Me.Section04.Controls.Add(Me.OptionRadio02)
        Me.Section04.Controls.Add(Me.OptionRadio03)
        Me.Section04.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section04.Location = New System.Drawing.Point(232, 160)
        Me.Section04.Name = "GroupBox最小サイズ"
        Me.Section04.Size = New System.Drawing.Size(176, 136)
        Me.Section04.TabIndex = 60
        Me.Section04.TabStop = False
        Me.Section04.Text = "最小サイズ"
        '
        'OptionRadio01
        '
        Me.OptionRadio01.AutoSize = True
        Me.OptionRadio01.Location = New System.Drawing.Point(24, 96)
        Me.OptionRadio01.Name = "RadioButton300ピクセル"
        Me.OptionRadio01.Size = New System.Drawing.Size(139, 28)
        Me.OptionRadio01.TabIndex = 74
        Me.OptionRadio01.TabStop = True
        Me.OptionRadio01.Text = "300ピクセル"
        Me.OptionRadio01.UseVisualStyleBackColor = True
        '
        'OptionRadio02
        '
        Me.OptionRadio02.AutoSize = True
        Me.OptionRadio02.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OptionRadio02.Location = New System.Drawing.Point(24, 32)
        Me.OptionRadio02.Name = "RadioButton96ピクセル"
        Me.OptionRadio02.Size = New System.Drawing.Size(139, 28)
        Me.OptionRadio02.TabIndex = 72
        Me.OptionRadio02.TabStop = True
        Me.OptionRadio02.Text = "100ピクセル"
        Me.OptionRadio02.UseVisualStyleBackColor = True
        '
        'OptionRadio03
        '
        Me.OptionRadio03.AutoSize = True
        Me.OptionRadio03.Location = New System.Drawing.Point(24, 64)
        Me.OptionRadio03.Name = "RadioButton200ピクセル"
        Me.OptionRadio03.Size = New System.Drawing.Size(139, 28)
        Me.OptionRadio03.TabIndex = 73
        Me.OptionRadio03.TabStop = True
        Me.OptionRadio03.Text = "200ピクセル"
        Me.OptionRadio03.UseVisualStyleBackColor = True
        '
        'Section03
        '
        Me.Section03.Controls.Add(Me.OptionCheckBox20)
        Me.Section03.Controls.Add(Me.OptionCheckBox19)
        Me.Section03.Controls.Add(Me.OptionCheckBox17)
        Me.Section03.Controls.Add(Me.OptionCheckBox18)
        Me.Section03.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section03.Location = New System.Drawing.Point(424, 160)
        Me.Section03.Name = "GroupBox形状"
        Me.Section03.Size = New System.Drawing.Size(200, 184)
        Me.Section03.TabIndex = 59
        Me.Section03.TabStop = False
        Me.Section03.Text = "形状"
        '
        'OptionCheckBox20
        '
        Me.OptionCheckBox20.AutoSize = True
        Me.OptionCheckBox20.Location = New System.Drawing.Point(24, 24)
        Me.OptionCheckBox20.Name = "CheckBox長方形"
        Me.OptionCheckBox20.Size = New System.Drawing.Size(101, 28)
        Me.OptionCheckBox20.TabIndex = 88
        Me.OptionCheckBox20.Text = "長方形"
        Me.OptionCheckBox20.UseVisualStyleBackColor = True
        '
        'OptionCheckBox19
        '
        Me.OptionCheckBox19.AutoSize = True
        Me.OptionCheckBox19.Location = New System.Drawing.Point(24, 56)
        Me.OptionCheckBox19.Name = "CheckBox楕円"
        Me.OptionCheckBox19.Size = New System.Drawing.Size(77, 28)
        Me.OptionCheckBox19.TabIndex = 89
        Me.OptionCheckBox19.Text = "楕円"
        Me.OptionCheckBox19.UseVisualStyleBackColor = True
        '
        'OptionCheckBox17
        '
        Me.OptionCheckBox17.AutoSize = True
        Me.OptionCheckBox17.Location = New System.Drawing.Point(24, 120)
        Me.OptionCheckBox17.Name = "CheckBox円状ぼかし"
        Me.OptionCheckBox17.Size = New System.Drawing.Size(135, 28)
        Me.OptionCheckBox17.TabIndex = 91
        Me.OptionCheckBox17.Text = "円状ぼかし"
        Me.OptionCheckBox17.UseVisualStyleBackColor = True
        '
        'OptionCheckBox18
        '
        Me.OptionCheckBox18.AutoSize = True
        Me.OptionCheckBox18.Location = New System.Drawing.Point(24, 88)
        Me.OptionCheckBox18.Name = "CheckBox縁ぼかし"
        Me.OptionCheckBox18.Size = New System.Drawing.Size(111, 28)
        Me.OptionCheckBox18.TabIndex = 90
        Me.OptionCheckBox18.Text = "縁ぼかし"
        Me.OptionCheckBox18.UseVisualStyleBackColor = True
        '
        'Section02
        '
        Me.Section02.Controls.Add(Me.OptionCheckBox26)
        Me.Section02.Controls.Add(Me.OptionCheckBox14)
        Me.Section02.Controls.Add(Me.OptionCheckBox16)
        Me.Section02.Controls.Add(Me.OptionCheckBox15)
        Me.Section02.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section02.Location = New System.Drawing.Point(16, 160)
        Me.Section02.Name = "GroupBox回転"
        Me.Section02.Size = New System.Drawing.Size(200, 160)
        Me.Section02.TabIndex = 58
        Me.Section02.TabStop = False
        Me.Section02.Text = "回転"
        '
        'OptionCheckBox26
        '
        Me.OptionCheckBox26.AutoSize = True
        Me.OptionCheckBox26.Location = New System.Drawing.Point(24, 128)
        Me.OptionCheckBox26.Name = "CheckBox鏡像反転"
        Me.OptionCheckBox26.Size = New System.Drawing.Size(156, 28)
        Me.OptionCheckBox26.TabIndex = 91
        Me.OptionCheckBox26.Text = "⇔ 鏡像反転"
        Me.OptionCheckBox26.UseVisualStyleBackColor = True
        '
        'OptionCheckBox14
        '
        Me.OptionCheckBox14.AutoSize = True
        Me.OptionCheckBox14.Location = New System.Drawing.Point(24, 96)
        Me.OptionCheckBox14.Name = "CheckBox左90度"
        Me.OptionCheckBox14.Size = New System.Drawing.Size(172, 28)
        Me.OptionCheckBox14.TabIndex = 90
        Me.OptionCheckBox14.Text = "↶ 左90度回転"
        Me.OptionCheckBox14.UseVisualStyleBackColor = True
        '
        'OptionCheckBox16
        '
        Me.OptionCheckBox16.AutoSize = True
        Me.OptionCheckBox16.Location = New System.Drawing.Point(24, 32)
        Me.OptionCheckBox16.Name = "CheckBox右90度"
        Me.OptionCheckBox16.Size = New System.Drawing.Size(172, 28)
        Me.OptionCheckBox16.TabIndex = 88
        Me.OptionCheckBox16.Text = "↷ 右90度回転"
        Me.OptionCheckBox16.UseVisualStyleBackColor = True
        '
        'OptionCheckBox15
        '
        Me.OptionCheckBox15.AutoSize = True
        Me.OptionCheckBox15.Location = New System.Drawing.Point(24, 64)
        Me.OptionCheckBox15.Name = "CheckBox180度"
        Me.OptionCheckBox15.Size = New System.Drawing.Size(160, 28)
        Me.OptionCheckBox15.TabIndex = 89
        Me.OptionCheckBox15.Text = "↻ 180度回転"
        Me.OptionCheckBox15.UseVisualStyleBackColor = True
        '
        'Section01
        '
        Me.Section01.Controls.Add(Me.SaveOnExitCheck)
        Me.Section01.Controls.Add(Me.ShowTrayIconCheck)
        Me.Section01.Controls.Add(Me.OptionCheckBox35)
        Me.Section01.Controls.Add(Me.OptionCheckBox13)
        Me.Section01.Controls.Add(Me.OptionCheckBox05)
        Me.Section01.Controls.Add(Me.OptionCheckBox06)
        Me.Section01.Controls.Add(Me.OptionCheckBox07)
        Me.Section01.Controls.Add(Me.OptionCheckBox08)
        Me.Section01.Controls.Add(Me.OptionCheckBox09)
        Me.Section01.Controls.Add(Me.OptionCheckBox10)
        Me.Section01.Controls.Add(Me.OptionCheckBox11)
        Me.Section01.Controls.Add(Me.OptionCheckBox12)
        Me.Section01.Controls.Add(Me.OptionCheck01)
        Me.Section01.Controls.Add(Me.OptionCheck02)
        Me.Section01.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section01.Location = New System.Drawing.Point(16, 8)
        Me.Section01.Name = "GroupBox大きさ"
        Me.Section01.Size = New System.Drawing.Size(608, 144)
        Me.Section01.TabIndex = 57
        Me.Section01.TabStop = False
        Me.Section01.Text = "大きさ"
        '
        'SaveOnExitCheck
        '
        Me.SaveOnExitCheck.AutoSize = True
        Me.SaveOnExitCheck.Location = New System.Drawing.Point(280, 120)
        Me.SaveOnExitCheck.Name = "CheckBoxﾓﾆﾀ変更時に同じ見栄え大きさ"
        Me.SaveOnExitCheck.Size = New System.Drawing.Size(329, 28)
        Me.SaveOnExitCheck.TabIndex = 98
        Me.SaveOnExitCheck.Text = "ﾓﾆﾀ変更時に同じ見栄え大きさ"
        Me.SaveOnExitCheck.UseVisualStyleBackColor = True
        '
        'ShowTrayIconCheck
        '
        Me.ShowTrayIconCheck.AutoSize = True
        Me.ShowTrayIconCheck.Location = New System.Drawing.Point(24, 120)
        Me.ShowTrayIconCheck.Name = "CheckBoxカーソル追いかけ"
        Me.ShowTrayIconCheck.Size = New System.Drawing.Size(188, 28)
        Me.ShowTrayIconCheck.TabIndex = 97
        Me.ShowTrayIconCheck.Text = "カーソル追いかけ"
        Me.ShowTrayIconCheck.UseVisualStyleBackColor = True
        '
        'OptionCheckBox35
        '
        Me.OptionCheckBox35.AutoSize = True
        Me.OptionCheckBox35.Location = New System.Drawing.Point(24, 88)
        Me.OptionCheckBox35.Name = "CheckBoxアニメGIF設定"
        Me.OptionCheckBox35.Size = New System.Drawing.Size(165, 28)
        Me.OptionCheckBox35.TabIndex = 96
        Me.OptionCheckBox35.Text = "GIFアニメ設定"
        Me.OptionCheckBox35.UseVisualStyleBackColor = True
        '
        'OptionCheckBox13
        '
        Me.OptionCheckBox13.AutoSize = True
        Me.OptionCheckBox13.Location = New System.Drawing.Point(504, 88)
        Me.OptionCheckBox13.Name = "CheckBox25per"
        Me.OptionCheckBox13.Size = New System.Drawing.Size(65, 28)
        Me.OptionCheckBox13.TabIndex = 92
        Me.OptionCheckBox13.Text = "25%"
        Me.OptionCheckBox13.UseVisualStyleBackColor = True
        '
        'OptionCheckBox05
        '
        Me.OptionCheckBox05.AutoSize = True
        Me.OptionCheckBox05.Location = New System.Drawing.Point(392, 88)
        Me.OptionCheckBox05.Name = "CheckBox35per"
        Me.OptionCheckBox05.Size = New System.Drawing.Size(89, 28)
        Me.OptionCheckBox05.TabIndex = 95
        Me.OptionCheckBox05.Text = "約35%"
        Me.OptionCheckBox05.UseVisualStyleBackColor = True
        '
        'OptionCheckBox06
        '
        Me.OptionCheckBox06.AutoSize = True
        Me.OptionCheckBox06.Location = New System.Drawing.Point(504, 56)
        Me.OptionCheckBox06.Name = "CheckBox70per"
        Me.OptionCheckBox06.Size = New System.Drawing.Size(89, 28)
        Me.OptionCheckBox06.TabIndex = 94
        Me.OptionCheckBox06.Text = "約70%"
        Me.OptionCheckBox06.UseVisualStyleBackColor = True
        '
        'OptionCheckBox07
        '
        Me.OptionCheckBox07.AutoSize = True
        Me.OptionCheckBox07.Location = New System.Drawing.Point(280, 56)
        Me.OptionCheckBox07.Name = "CheckBox140per"
        Me.OptionCheckBox07.Size = New System.Drawing.Size(101, 28)
        Me.OptionCheckBox07.TabIndex = 93
        Me.OptionCheckBox07.Text = "約140%"
        Me.OptionCheckBox07.UseVisualStyleBackColor = True
        '
        'OptionCheckBox08
        '
        Me.OptionCheckBox08.AutoSize = True
        Me.OptionCheckBox08.Location = New System.Drawing.Point(392, 24)
        Me.OptionCheckBox08.Name = "CheckBox280per"
        Me.OptionCheckBox08.Size = New System.Drawing.Size(101, 28)
        Me.OptionCheckBox08.TabIndex = 92
        Me.OptionCheckBox08.Text = "約280%"
        Me.OptionCheckBox08.UseVisualStyleBackColor = True
        '
        'OptionCheckBox09
        '
        Me.OptionCheckBox09.AutoSize = True
        Me.OptionCheckBox09.Location = New System.Drawing.Point(280, 88)
        Me.OptionCheckBox09.Name = "CheckBox50per"
        Me.OptionCheckBox09.Size = New System.Drawing.Size(65, 28)
        Me.OptionCheckBox09.TabIndex = 91
        Me.OptionCheckBox09.Text = "50%"
        Me.OptionCheckBox09.UseVisualStyleBackColor = True
        '
        'OptionCheckBox10
        '
        Me.OptionCheckBox10.AutoSize = True
        Me.OptionCheckBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OptionCheckBox10.Location = New System.Drawing.Point(392, 56)
        Me.OptionCheckBox10.Name = "CheckBox100Per"
        Me.OptionCheckBox10.Size = New System.Drawing.Size(77, 28)
        Me.OptionCheckBox10.TabIndex = 90
        Me.OptionCheckBox10.Text = "100%"
        Me.OptionCheckBox10.UseVisualStyleBackColor = True
        '
        'OptionCheckBox11
        '
        Me.OptionCheckBox11.AutoSize = True
        Me.OptionCheckBox11.Location = New System.Drawing.Point(504, 24)
        Me.OptionCheckBox11.Name = "CheckBox200per"
        Me.OptionCheckBox11.Size = New System.Drawing.Size(77, 28)
        Me.OptionCheckBox11.TabIndex = 89
        Me.OptionCheckBox11.Text = "200%"
        Me.OptionCheckBox11.UseVisualStyleBackColor = True
        '
        'OptionCheckBox12
        '
        Me.OptionCheckBox12.AutoSize = True
        Me.OptionCheckBox12.Location = New System.Drawing.Point(280, 24)
        Me.OptionCheckBox12.Name = "CheckBox400per"
        Me.OptionCheckBox12.Size = New System.Drawing.Size(77, 28)
        Me.OptionCheckBox12.TabIndex = 88
        Me.OptionCheckBox12.Text = "400%"
        Me.OptionCheckBox12.UseVisualStyleBackColor = True
        '
        'OptionCheck01
        '
        Me.OptionCheck01.AutoSize = True
        Me.OptionCheck01.Location = New System.Drawing.Point(24, 24)
        Me.OptionCheck01.Name = "CheckBoxデスクトップサイズの"
        Me.OptionCheck01.Size = New System.Drawing.Size(210, 28)
        Me.OptionCheck01.TabIndex = 55
        Me.OptionCheck01.Text = "デスクトップサイズの"
        Me.OptionCheck01.UseVisualStyleBackColor = True
        '
        'OptionCheck02
        '
        Me.OptionCheck02.AutoSize = True
        Me.OptionCheck02.Location = New System.Drawing.Point(24, 56)
        Me.OptionCheck02.Name = "CheckBox画像元型サイズの"
        Me.OptionCheck02.Size = New System.Drawing.Size(202, 28)
        Me.OptionCheck02.TabIndex = 54
        Me.OptionCheck02.Text = "画像元型サイズの"
        Me.OptionCheck02.UseVisualStyleBackColor = True
        '
        'Tab02
        '
        Me.Tab02.Controls.Add(Me.Section06)
        Me.Tab02.Controls.Add(Me.Section05)
        Me.Tab02.Location = New System.Drawing.Point(4, 26)
        Me.Tab02.Name = "TabPage2時計と色変更"
        Me.Tab02.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab02.Size = New System.Drawing.Size(640, 362)
        Me.Tab02.TabIndex = 1
        Me.Tab02.Text = "時計と色変更"
        Me.Tab02.UseVisualStyleBackColor = True
        '
        'Section06
        '
        Me.Section06.Controls.Add(Me.ShowShadowCheck)
        Me.Section06.Controls.Add(Me.ValueScrollBar2)
        Me.Section06.Controls.Add(Me.TitleLabel)
        Me.Section06.Controls.Add(Me.SubtitleLabel)
        Me.Section06.Controls.Add(Me.ActionButton)
        Me.Section06.Controls.Add(Me.OptionCheck10)
        Me.Section06.Controls.Add(Me.OptionCheck11)
        Me.Section06.Controls.Add(Me.OptionCheck12)
        Me.Section06.Controls.Add(Me.OptionCheck13)
        Me.Section06.Controls.Add(Me.OptionCheck14)
        Me.Section06.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section06.Location = New System.Drawing.Point(264, 16)
        Me.Section06.Name = "GroupBox色変更"
        Me.Section06.Size = New System.Drawing.Size(360, 328)
        Me.Section06.TabIndex = 73
        Me.Section06.TabStop = False
        Me.Section06.Text = "色変更"
        '
        'ShowShadowCheck
        '
        Me.ShowShadowCheck.AutoSize = True
        Me.ShowShadowCheck.Location = New System.Drawing.Point(176, 120)
        Me.ShowShadowCheck.Name = "CheckBox滅色保存"
        Me.ShowShadowCheck.Size = New System.Drawing.Size(161, 28)
        Me.ShowShadowCheck.TabIndex = 83
        Me.ShowShadowCheck.Text = "滅色して保存"
        Me.ShowShadowCheck.UseVisualStyleBackColor = True
        '
        'ValueScrollBar2
        '
        Me.ValueScrollBar2.LargeChange = 15
        Me.ValueScrollBar2.Location = New System.Drawing.Point(200, 256)
        Me.ValueScrollBar2.Name = "HScrollBar透明色変換度合い"
        Me.ValueScrollBar2.Size = New System.Drawing.Size(96, 40)
        Me.ValueScrollBar2.TabIndex = 80
        Me.ValueScrollBar2.Value = 15
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.ForeColor = System.Drawing.Color.Green
        Me.TitleLabel.Location = New System.Drawing.Point(40, 264)
        Me.TitleLabel.Name = "Label3"
        Me.TitleLabel.Size = New System.Drawing.Size(160, 24)
        Me.TitleLabel.TabIndex = 82
        Me.TitleLabel.Text = "変換範囲を狭く"
        '
        'SubtitleLabel
        '
        Me.SubtitleLabel.AutoSize = True
        Me.SubtitleLabel.ForeColor = System.Drawing.Color.Green
        Me.SubtitleLabel.Location = New System.Drawing.Point(296, 264)
        Me.SubtitleLabel.Name = "Label4"
        Me.SubtitleLabel.Size = New System.Drawing.Size(46, 24)
        Me.SubtitleLabel.TabIndex = 81
        Me.SubtitleLabel.Text = "広く"
        '
        'ActionButton
        '
        Me.ActionButton.Location = New System.Drawing.Point(176, 32)
        Me.ActionButton.Name = "Button色変更設定"
        Me.ActionButton.Size = New System.Drawing.Size(152, 48)
        Me.ActionButton.TabIndex = 79
        Me.ActionButton.Text = "色変更設定"
        Me.ActionButton.UseVisualStyleBackColor = True
        '
        'OptionCheck10
        '
        Me.OptionCheck10.AutoSize = True
        Me.OptionCheck10.ForeColor = System.Drawing.Color.Green
        Me.OptionCheck10.Location = New System.Drawing.Point(24, 216)
        Me.OptionCheck10.Name = "CheckBox色を透明色に変換"
        Me.OptionCheck10.Size = New System.Drawing.Size(210, 28)
        Me.OptionCheck10.TabIndex = 78
        Me.OptionCheck10.Text = "色を透明色に変換"
        Me.OptionCheck10.UseVisualStyleBackColor = True
        '
        'OptionCheck11
        '
        Me.OptionCheck11.AutoSize = True
        Me.OptionCheck11.Location = New System.Drawing.Point(24, 40)
        Me.OptionCheck11.Name = "CheckBox通常色"
        Me.OptionCheck11.Size = New System.Drawing.Size(101, 28)
        Me.OptionCheck11.TabIndex = 74
        Me.OptionCheck11.Text = "通常色"
        Me.OptionCheck11.UseVisualStyleBackColor = True
        '
        'OptionCheck12
        '
        Me.OptionCheck12.AutoSize = True
        Me.OptionCheck12.Location = New System.Drawing.Point(24, 80)
        Me.OptionCheck12.Name = "CheckBox白黒"
        Me.OptionCheck12.Size = New System.Drawing.Size(77, 28)
        Me.OptionCheck12.TabIndex = 75
        Me.OptionCheck12.Text = "白黒"
        Me.OptionCheck12.UseVisualStyleBackColor = True
        '
        'OptionCheck13
        '
        Me.OptionCheck13.AutoSize = True
        Me.OptionCheck13.Location = New System.Drawing.Point(24, 120)
        Me.OptionCheck13.Name = "CheckBoxセピア"
        Me.OptionCheck13.Size = New System.Drawing.Size(85, 28)
        Me.OptionCheck13.TabIndex = 76
        Me.OptionCheck13.Text = "セピア"
        Me.OptionCheck13.UseVisualStyleBackColor = True
        '
        'OptionCheck14
        '
        Me.OptionCheck14.AutoSize = True
        Me.OptionCheck14.Location = New System.Drawing.Point(24, 168)
        Me.OptionCheck14.Name = "CheckBox起動時常にこの色合いにする"
        Me.OptionCheck14.Size = New System.Drawing.Size(313, 28)
        Me.OptionCheck14.TabIndex = 77
        Me.OptionCheck14.Text = "起動時 常にこの色合いにする"
        Me.OptionCheck14.UseVisualStyleBackColor = True
        '
        'Section05
        '
        Me.Section05.Controls.Add(Me.OptionCheck03)
        Me.Section05.Controls.Add(Me.SecondPanel)
        Me.Section05.Controls.Add(Me.OptionCheck04)
        Me.Section05.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section05.Location = New System.Drawing.Point(16, 16)
        Me.Section05.Name = "GroupBox時計"
        Me.Section05.Size = New System.Drawing.Size(232, 328)
        Me.Section05.TabIndex = 72
        Me.Section05.TabStop = False
        Me.Section05.Text = "時計"
        '
        'OptionCheck03
        '
        Me.OptionCheck03.AutoSize = True
        Me.OptionCheck03.Location = New System.Drawing.Point(16, 288)
        Me.OptionCheck03.Name = "CheckBox時計短切を作る"
        Me.OptionCheck03.Size = New System.Drawing.Size(185, 28)
        Me.OptionCheck03.TabIndex = 85
        Me.OptionCheck03.Text = "時計短切を作る"
        Me.OptionCheck03.UseVisualStyleBackColor = True
        '
        'SecondPanel
        '
        Me.SecondPanel.Controls.Add(Me.OptionCheckBox29)
        Me.SecondPanel.Controls.Add(Me.OptionCheck06)
        Me.SecondPanel.Controls.Add(Me.OptionCheck08)
        Me.SecondPanel.Controls.Add(Me.OptionCheck05)
        Me.SecondPanel.Controls.Add(Me.OptionCheck09)
        Me.SecondPanel.Controls.Add(Me.OptionCheck07)
        Me.SecondPanel.Location = New System.Drawing.Point(8, 64)
        Me.SecondPanel.Name = "Panel時計"
        Me.SecondPanel.Size = New System.Drawing.Size(200, 216)
        Me.SecondPanel.TabIndex = 0
        '
        'OptionCheckBox29
        '
        Me.OptionCheckBox29.AutoSize = True
        Me.OptionCheckBox29.Location = New System.Drawing.Point(16, 176)
        Me.OptionCheckBox29.Name = "CheckBox日付を表示"
        Me.OptionCheckBox29.Size = New System.Drawing.Size(143, 28)
        Me.OptionCheckBox29.TabIndex = 86
        Me.OptionCheckBox29.Text = "日付を表示"
        Me.OptionCheckBox29.UseVisualStyleBackColor = True
        '
        'OptionCheck06
        '
        Me.OptionCheck06.AutoSize = True
        Me.OptionCheck06.Location = New System.Drawing.Point(16, 16)
        Me.OptionCheck06.Name = "CheckBoxおすすめ時計"
        Me.OptionCheck06.Size = New System.Drawing.Size(157, 28)
        Me.OptionCheck06.TabIndex = 80
        Me.OptionCheck06.Text = "おすすめ時計"
        Me.OptionCheck06.UseVisualStyleBackColor = True
        '
        'OptionCheck08
        '
        Me.OptionCheck08.AutoSize = True
        Me.OptionCheck08.Location = New System.Drawing.Point(16, 80)
        Me.OptionCheck08.Name = "CheckBox目盛表示"
        Me.OptionCheck08.Size = New System.Drawing.Size(125, 28)
        Me.OptionCheck08.TabIndex = 81
        Me.OptionCheck08.Text = "目盛表示"
        Me.OptionCheck08.UseVisualStyleBackColor = True
        '
        'OptionCheck05
        '
        Me.OptionCheck05.AutoSize = True
        Me.OptionCheck05.Location = New System.Drawing.Point(16, 144)
        Me.OptionCheck05.Name = "CheckBox時計を粗く速く"
        Me.OptionCheck05.Size = New System.Drawing.Size(167, 28)
        Me.OptionCheck05.TabIndex = 84
        Me.OptionCheck05.Text = "時計を粗く速く"
        Me.OptionCheck05.UseVisualStyleBackColor = True
        '
        'OptionCheck09
        '
        Me.OptionCheck09.AutoSize = True
        Me.OptionCheck09.Location = New System.Drawing.Point(16, 48)
        Me.OptionCheck09.Name = "CheckBoxデジタル表示"
        Me.OptionCheck09.Size = New System.Drawing.Size(154, 28)
        Me.OptionCheck09.TabIndex = 82
        Me.OptionCheck09.Text = "デジタル表示"
        Me.OptionCheck09.UseVisualStyleBackColor = True
        '
        'OptionCheck07
        '
        Me.OptionCheck07.AutoSize = True
        Me.OptionCheck07.Location = New System.Drawing.Point(16, 112)
        Me.OptionCheck07.Name = "CheckBox秒針を表示"
        Me.OptionCheck07.Size = New System.Drawing.Size(143, 28)
        Me.OptionCheck07.TabIndex = 83
        Me.OptionCheck07.Text = "秒針を表示"
        Me.OptionCheck07.UseVisualStyleBackColor = True
        '
        'OptionCheck04
        '
        Me.OptionCheck04.AutoSize = True
        Me.OptionCheck04.Location = New System.Drawing.Point(16, 32)
        Me.OptionCheck04.Name = "CheckBox時計を表示"
        Me.OptionCheck04.Size = New System.Drawing.Size(143, 28)
        Me.OptionCheck04.TabIndex = 79
        Me.OptionCheck04.Text = "時計を表示"
        Me.OptionCheck04.UseVisualStyleBackColor = True
        '
        'Tab04
        '
        Me.Tab04.Controls.Add(Me.OptionsGroup)
        Me.Tab04.Controls.Add(Me.Section12)
        Me.Tab04.Controls.Add(Me.Section11)
        Me.Tab04.Controls.Add(Me.Section10)
        Me.Tab04.Controls.Add(Me.Section09)
        Me.Tab04.Location = New System.Drawing.Point(4, 26)
        Me.Tab04.Name = "TabPage4円陣と切り抜き"
        Me.Tab04.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab04.Size = New System.Drawing.Size(640, 362)
        Me.Tab04.TabIndex = 3
        Me.Tab04.Text = "円陣と切り抜き"
        Me.Tab04.UseVisualStyleBackColor = True
        '
        'OptionsGroup
        '
        Me.OptionsGroup.Controls.Add(Me.SecondaryButton)
        Me.OptionsGroup.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionsGroup.Location = New System.Drawing.Point(16, 240)
        Me.OptionsGroup.Name = "GroupBoxスライドショー"
        Me.OptionsGroup.Size = New System.Drawing.Size(160, 104)
        Me.OptionsGroup.TabIndex = 93
        Me.OptionsGroup.TabStop = False
        Me.OptionsGroup.Text = "スライドショー"
        '
        'SecondaryButton
        '
        Me.SecondaryButton.Location = New System.Drawing.Point(16, 32)
        Me.SecondaryButton.Name = "Buttonスライドショー"
        Me.SecondaryButton.Size = New System.Drawing.Size(128, 54)
        Me.SecondaryButton.TabIndex = 93
        Me.SecondaryButton.Text = "スライドショー" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "詳細設定"
        Me.SecondaryButton.UseVisualStyleBackColor = True
        '
        'Section12
        '
        Me.Section12.Controls.Add(Me.HelpCheck)
        Me.Section12.Controls.Add(Me.OptionCheckBox34)
        Me.Section12.Controls.Add(Me.OptionCheckBox33)
        Me.Section12.Controls.Add(Me.ChoiceComboBox01)
        Me.Section12.Controls.Add(Me.OptionCheckBox32)
        Me.Section12.Controls.Add(Me.OptionCheckBox28)
        Me.Section12.Controls.Add(Me.OptionCheck31)
        Me.Section12.Controls.Add(Me.OptionCheck32)
        Me.Section12.Controls.Add(Me.OptionCheck33)
        Me.Section12.Controls.Add(Me.OptionCheck34)
        Me.Section12.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section12.Location = New System.Drawing.Point(192, 168)
        Me.Section12.Name = "GroupBox切り抜きと保存"
        Me.Section12.Size = New System.Drawing.Size(248, 184)
        Me.Section12.TabIndex = 92
        Me.Section12.TabStop = False
        Me.Section12.Text = "切り抜きと保存"
        '
        'HelpCheck
        '
        Me.HelpCheck.AutoSize = True
        Me.HelpCheck.Location = New System.Drawing.Point(16, 160)
        Me.HelpCheck.Name = "CheckBox半透明貼付"
        Me.HelpCheck.Size = New System.Drawing.Size(123, 23)
        Me.HelpCheck.TabIndex = 76
        Me.HelpCheck.Text = "半透明貼付"
        Me.HelpCheck.UseVisualStyleBackColor = True
        '
        'OptionCheckBox34
        '
        Me.OptionCheckBox34.AutoSize = True
        Me.OptionCheckBox34.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionCheckBox34.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.OptionCheckBox34.Location = New System.Drawing.Point(16, 56)
        Me.OptionCheckBox34.Name = "CheckBox加工前に戻す大"
        Me.OptionCheckBox34.Size = New System.Drawing.Size(126, 36)
        Me.OptionCheckBox34.TabIndex = 36
        Me.OptionCheckBox34.Text = "文字合成前に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "加工前に戻す"
        Me.OptionCheckBox34.UseVisualStyleBackColor = True
        Me.OptionCheckBox34.Visible = False
        '
        'OptionCheckBox33
        '
        Me.OptionCheckBox33.AutoSize = True
        Me.OptionCheckBox33.Location = New System.Drawing.Point(144, 96)
        Me.OptionCheckBox33.Name = "CheckBox加工前に戻す"
        Me.OptionCheckBox33.Size = New System.Drawing.Size(85, 23)
        Me.OptionCheckBox33.TabIndex = 74
        Me.OptionCheckBox33.Text = "加工前"
        Me.OptionCheckBox33.UseVisualStyleBackColor = True
        '
        'ChoiceComboBox01
        '
        Me.ChoiceComboBox01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ChoiceComboBox01.FormattingEnabled = True
        Me.ChoiceComboBox01.Items.AddRange(New Object() {"1秒毎", "2秒毎", "5秒毎"})
        Me.ChoiceComboBox01.Location = New System.Drawing.Point(152, 124)
        Me.ChoiceComboBox01.Name = "ComboBox連続秒"
        Me.ChoiceComboBox01.Size = New System.Drawing.Size(80, 27)
        Me.ChoiceComboBox01.TabIndex = 75
        '
        'OptionCheckBox32
        '
        Me.OptionCheckBox32.AutoSize = True
        Me.OptionCheckBox32.Location = New System.Drawing.Point(16, 128)
        Me.OptionCheckBox32.Name = "CheckBox連続キャプチャ"
        Me.OptionCheckBox32.Size = New System.Drawing.Size(123, 23)
        Me.OptionCheckBox32.TabIndex = 73
        Me.OptionCheckBox32.Text = "連続ｷｬﾌﾟﾁｬ"
        Me.OptionCheckBox32.UseVisualStyleBackColor = True
        '
        'OptionCheckBox28
        '
        Me.OptionCheckBox28.AutoSize = True
        Me.OptionCheckBox28.Location = New System.Drawing.Point(144, 32)
        Me.OptionCheckBox28.Name = "CheckBox即保存"
        Me.OptionCheckBox28.Size = New System.Drawing.Size(85, 23)
        Me.OptionCheckBox28.TabIndex = 74
        Me.OptionCheckBox28.Text = "即保存"
        Me.OptionCheckBox28.UseVisualStyleBackColor = True
        '
        'OptionCheck31
        '
        Me.OptionCheck31.AutoSize = True
        Me.OptionCheck31.Location = New System.Drawing.Point(144, 64)
        Me.OptionCheck31.Name = "CheckBox保存"
        Me.OptionCheck31.Size = New System.Drawing.Size(104, 23)
        Me.OptionCheck31.TabIndex = 73
        Me.OptionCheck31.Text = "名付保存"
        Me.OptionCheck31.UseVisualStyleBackColor = True
        '
        'OptionCheck32
        '
        Me.OptionCheck32.AutoSize = True
        Me.OptionCheck32.Location = New System.Drawing.Point(16, 32)
        Me.OptionCheck32.Name = "CheckBox切り抜き"
        Me.OptionCheck32.Size = New System.Drawing.Size(92, 23)
        Me.OptionCheck32.TabIndex = 52
        Me.OptionCheck32.Text = "切り抜き"
        Me.OptionCheck32.UseVisualStyleBackColor = True
        '
        'OptionCheck33
        '
        Me.OptionCheck33.AutoSize = True
        Me.OptionCheck33.Location = New System.Drawing.Point(16, 64)
        Me.OptionCheck33.Name = "CheckBox文字合成"
        Me.OptionCheck33.Size = New System.Drawing.Size(104, 23)
        Me.OptionCheck33.TabIndex = 53
        Me.OptionCheck33.Text = "文字合成"
        Me.OptionCheck33.UseVisualStyleBackColor = True
        '
        'OptionCheck34
        '
        Me.OptionCheck34.AutoSize = True
        Me.OptionCheck34.Location = New System.Drawing.Point(16, 96)
        Me.OptionCheck34.Name = "CheckBox画面キャプチャ"
        Me.OptionCheck34.Size = New System.Drawing.Size(123, 23)
        Me.OptionCheck34.TabIndex = 72
        Me.OptionCheck34.Text = "画面ｷｬﾌﾟﾁｬ"
        Me.OptionCheck34.UseVisualStyleBackColor = True
        '
        'Section11
        '
        Me.Section11.Controls.Add(Me.ApplyButton2)
        Me.Section11.Controls.Add(Me.ChoiceComboBox02)
        Me.Section11.Controls.Add(Me.OptionCheckBox27)
        Me.Section11.Controls.Add(Me.OptionCheckBox25)
        Me.Section11.Controls.Add(Me.ResetButton)
        Me.Section11.Controls.Add(Me.OptionCheck28)
        Me.Section11.Controls.Add(Me.OptionCheck29)
        Me.Section11.Controls.Add(Me.OptionCheck30)
        Me.Section11.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section11.Location = New System.Drawing.Point(192, 8)
        Me.Section11.Name = "GroupBox円陣設定"
        Me.Section11.Size = New System.Drawing.Size(432, 152)
        Me.Section11.TabIndex = 91
        Me.Section11.TabStop = False
        Me.Section11.Text = "円陣設定"
        '
        'ApplyButton2
        '
        Me.ApplyButton2.Location = New System.Drawing.Point(312, 48)
        Me.ApplyButton2.Name = "Button36陣"
        Me.ApplyButton2.Size = New System.Drawing.Size(104, 32)
        Me.ApplyButton2.TabIndex = 95
        Me.ApplyButton2.Text = "36陣表示"
        Me.ApplyButton2.UseVisualStyleBackColor = True
        '
        'ChoiceComboBox02
        '
        Me.ChoiceComboBox02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ChoiceComboBox02.FormattingEnabled = True
        Me.ChoiceComboBox02.Items.AddRange(New Object() {"回転12枚", "回転10枚", "回転 6枚", "回転 5枚"})
        Me.ChoiceComboBox02.Location = New System.Drawing.Point(312, 80)
        Me.ChoiceComboBox02.Name = "ComboBox回転枚数"
        Me.ChoiceComboBox02.Size = New System.Drawing.Size(104, 27)
        Me.ChoiceComboBox02.TabIndex = 97
        '
        'OptionCheckBox27
        '
        Me.OptionCheckBox27.AutoSize = True
        Me.OptionCheckBox27.Location = New System.Drawing.Point(16, 120)
        Me.OptionCheckBox27.Name = "CheckBox円陣時にメインファイル名を表示"
        Me.OptionCheckBox27.Size = New System.Drawing.Size(266, 23)
        Me.OptionCheckBox27.TabIndex = 96
        Me.OptionCheckBox27.Text = "円陣時にメインファイル名を表示"
        Me.OptionCheckBox27.UseVisualStyleBackColor = True
        '
        'OptionCheckBox25
        '
        Me.OptionCheckBox25.AutoSize = True
        Me.OptionCheckBox25.Location = New System.Drawing.Point(312, 120)
        Me.OptionCheckBox25.Name = "CheckBox詳細表示"
        Me.OptionCheckBox25.Size = New System.Drawing.Size(104, 23)
        Me.OptionCheckBox25.TabIndex = 95
        Me.OptionCheckBox25.Text = "情報表示"
        Me.OptionCheckBox25.UseVisualStyleBackColor = True
        '
        'ResetButton
        '
        Me.ResetButton.Location = New System.Drawing.Point(312, 16)
        Me.ResetButton.Name = "Button円陣表示"
        Me.ResetButton.Size = New System.Drawing.Size(104, 32)
        Me.ResetButton.TabIndex = 94
        Me.ResetButton.Text = "円陣表示"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'OptionCheck28
        '
        Me.OptionCheck28.AutoSize = True
        Me.OptionCheck28.Location = New System.Drawing.Point(16, 24)
        Me.OptionCheck28.Name = "CheckBox各画像下にファイル名を表示する"
        Me.OptionCheck28.Size = New System.Drawing.Size(274, 23)
        Me.OptionCheck28.TabIndex = 35
        Me.OptionCheck28.Text = "各円陣下にファイル名を表示する"
        Me.OptionCheck28.UseVisualStyleBackColor = True
        '
        'OptionCheck29
        '
        Me.OptionCheck29.AutoSize = True
        Me.OptionCheck29.Location = New System.Drawing.Point(16, 56)
        Me.OptionCheck29.Name = "CheckBox画像回転をゆっくり表示"
        Me.OptionCheck29.Size = New System.Drawing.Size(244, 23)
        Me.OptionCheck29.TabIndex = 36
        Me.OptionCheck29.Text = "円陣画像回転をゆっくり表示"
        Me.OptionCheck29.UseVisualStyleBackColor = True
        '
        'OptionCheck30
        '
        Me.OptionCheck30.AutoSize = True
        Me.OptionCheck30.Location = New System.Drawing.Point(16, 88)
        Me.OptionCheck30.Name = "CheckBox円陣左右表示時元型サイズ表示"
        Me.OptionCheck30.Size = New System.Drawing.Size(283, 23)
        Me.OptionCheck30.TabIndex = 37
        Me.OptionCheck30.Text = "円陣左右表示時元型サイズ表示"
        Me.OptionCheck30.UseVisualStyleBackColor = True
        '
        'Section10
        '
        Me.Section10.Controls.Add(Me.OptionRadio04)
        Me.Section10.Controls.Add(Me.OptionRadio05)
        Me.Section10.Controls.Add(Me.OptionRadio06)
        Me.Section10.Controls.Add(Me.OptionRadio07)
        Me.Section10.Controls.Add(Me.OptionRadio08)
        Me.Section10.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section10.Location = New System.Drawing.Point(16, 16)
        Me.Section10.Name = "GroupBox表示順番"
        Me.Section10.Size = New System.Drawing.Size(160, 208)
        Me.Section10.TabIndex = 90
        Me.Section10.TabStop = False
        Me.Section10.Text = "表示順番"
        '
        'OptionRadio04
        '
        Me.OptionRadio04.AutoSize = True
        Me.OptionRadio04.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.OptionRadio04.Location = New System.Drawing.Point(16, 160)
        Me.OptionRadio04.Name = "RadioButtonランダム"
        Me.OptionRadio04.Size = New System.Drawing.Size(86, 24)
        Me.OptionRadio04.TabIndex = 35
        Me.OptionRadio04.Text = "ランダム"
        Me.OptionRadio04.UseVisualStyleBackColor = True
        '
        'OptionRadio05
        '
        Me.OptionRadio05.AutoSize = True
        Me.OptionRadio05.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.OptionRadio05.Location = New System.Drawing.Point(16, 128)
        Me.OptionRadio05.Name = "RadioButton作成日時順"
        Me.OptionRadio05.Size = New System.Drawing.Size(127, 24)
        Me.OptionRadio05.TabIndex = 32
        Me.OptionRadio05.Text = "作成日時順"
        Me.OptionRadio05.UseVisualStyleBackColor = True
        '
        'OptionRadio06
        '
        Me.OptionRadio06.AutoSize = True
        Me.OptionRadio06.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.OptionRadio06.Location = New System.Drawing.Point(16, 96)
        Me.OptionRadio06.Name = "RadioButton更新日時順"
        Me.OptionRadio06.Size = New System.Drawing.Size(127, 24)
        Me.OptionRadio06.TabIndex = 30
        Me.OptionRadio06.Text = "更新日時順"
        Me.OptionRadio06.UseVisualStyleBackColor = True
        '
        'OptionRadio07
        '
        Me.OptionRadio07.AutoSize = True
        Me.OptionRadio07.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.OptionRadio07.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OptionRadio07.Location = New System.Drawing.Point(16, 32)
        Me.OptionRadio07.Name = "RadioButton名前順"
        Me.OptionRadio07.Size = New System.Drawing.Size(87, 24)
        Me.OptionRadio07.TabIndex = 33
        Me.OptionRadio07.Text = "名前順"
        Me.OptionRadio07.UseVisualStyleBackColor = True
        '
        'OptionRadio08
        '
        Me.OptionRadio08.AutoSize = True
        Me.OptionRadio08.Font = New System.Drawing.Font("MS UI Gothic", 15.0!)
        Me.OptionRadio08.Location = New System.Drawing.Point(16, 64)
        Me.OptionRadio08.Name = "RadioButton大きさ順"
        Me.OptionRadio08.Size = New System.Drawing.Size(96, 24)
        Me.OptionRadio08.TabIndex = 31
        Me.OptionRadio08.Text = "大きさ順"
        Me.OptionRadio08.UseVisualStyleBackColor = True
        '
        'Section09
        '
        Me.Section09.Controls.Add(Me.OverallPercentLabel)
        Me.Section09.Controls.Add(Me.OptionCheck27)
        Me.Section09.Controls.Add(Me.DisplayModeLabel)
        Me.Section09.Controls.Add(Me.ValueScrollBar)
        Me.Section09.Controls.Add(Me.StatusLabel01)
        Me.Section09.Controls.Add(Me.StatusLabel02)
        Me.Section09.Controls.Add(Me.OptionCheck25)
        Me.Section09.Controls.Add(Me.OptionCheck26)
        Me.Section09.Controls.Add(Me.DisplayModeCombo)
        Me.Section09.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Section09.Location = New System.Drawing.Point(456, 176)
        Me.Section09.Name = "GroupBox透過"
        Me.Section09.Size = New System.Drawing.Size(168, 176)
        Me.Section09.TabIndex = 89
        Me.Section09.TabStop = False
        Me.Section09.Text = "透過"
        '
        'OverallPercentLabel
        '
        Me.OverallPercentLabel.AutoSize = True
        Me.OverallPercentLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OverallPercentLabel.Location = New System.Drawing.Point(128, 144)
        Me.OverallPercentLabel.Name = "Label透明度表示"
        Me.OverallPercentLabel.Size = New System.Drawing.Size(40, 16)
        Me.OverallPercentLabel.TabIndex = 80
        Me.OverallPercentLabel.Text = "100%"
        '
        'OptionCheck27
        '
        Me.OptionCheck27.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OptionCheck27.Location = New System.Drawing.Point(16, 56)
        Me.OptionCheck27.Name = "CheckBox不透明に"
        Me.OptionCheck27.Size = New System.Drawing.Size(108, 24)
        Me.OptionCheck27.TabIndex = 73
        Me.OptionCheck27.Text = "不透明に"
        Me.OptionCheck27.UseVisualStyleBackColor = False
        '
        'DisplayModeLabel
        '
        Me.DisplayModeLabel.Location = New System.Drawing.Point(88, 48)
        Me.DisplayModeLabel.Name = "Label10"
        Me.DisplayModeLabel.Size = New System.Drawing.Size(32, 40)
        Me.DisplayModeLabel.TabIndex = 79
        '
        'ValueScrollBar
        '
        Me.ValueScrollBar.LargeChange = 15
        Me.ValueScrollBar.Location = New System.Drawing.Point(48, 120)
        Me.ValueScrollBar.Maximum = 269
        Me.ValueScrollBar.Minimum = 15
        Me.ValueScrollBar.Name = "HScrollBar濃く薄く"
        Me.ValueScrollBar.Size = New System.Drawing.Size(80, 24)
        Me.ValueScrollBar.TabIndex = 75
        Me.ValueScrollBar.Value = 15
        '
        'StatusLabel01
        '
        Me.StatusLabel01.AutoSize = True
        Me.StatusLabel01.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusLabel01.Location = New System.Drawing.Point(8, 120)
        Me.StatusLabel01.Name = "Label1"
        Me.StatusLabel01.Size = New System.Drawing.Size(39, 20)
        Me.StatusLabel01.TabIndex = 77
        Me.StatusLabel01.Text = "薄く"
        '
        'StatusLabel02
        '
        Me.StatusLabel02.AutoSize = True
        Me.StatusLabel02.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusLabel02.Location = New System.Drawing.Point(128, 120)
        Me.StatusLabel02.Name = "Label2"
        Me.StatusLabel02.Size = New System.Drawing.Size(39, 20)
        Me.StatusLabel02.TabIndex = 76
        Me.StatusLabel02.Text = "濃く"
        '
        'OptionCheck25
        '
        Me.OptionCheck25.AutoSize = True
        Me.OptionCheck25.Location = New System.Drawing.Point(16, 88)
        Me.OptionCheck25.Name = "CheckBoxぴったり最大化表示"
        Me.OptionCheck25.Size = New System.Drawing.Size(123, 23)
        Me.OptionCheck25.TabIndex = 74
        Me.OptionCheck25.Text = "最大化透過"
        Me.OptionCheck25.UseVisualStyleBackColor = True
        '
        'OptionCheck26
        '
        Me.OptionCheck26.AutoSize = True
        Me.OptionCheck26.Location = New System.Drawing.Point(16, 24)
        Me.OptionCheck26.Name = "CheckBox透過表示"
        Me.OptionCheck26.Size = New System.Drawing.Size(104, 23)
        Me.OptionCheck26.TabIndex = 72
        Me.OptionCheck26.Text = "透過表示"
        Me.OptionCheck26.UseVisualStyleBackColor = True
        '
        'DisplayModeCombo
        '
        Me.DisplayModeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DisplayModeCombo.FormattingEnabled = True
        Me.DisplayModeCombo.Items.AddRange(New Object() {"背白", "背黒", "背灰"})
        Me.DisplayModeCombo.Location = New System.Drawing.Point(104, 55)
        Me.DisplayModeCombo.Name = "ComboBox不透明色"
        Me.DisplayModeCombo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DisplayModeCombo.Size = New System.Drawing.Size(64, 27)
        Me.DisplayModeCombo.TabIndex = 78
        '
        'AdvancedTab
        '
        Me.AdvancedTab.Controls.Add(Me.PreviewPanel)
        Me.AdvancedTab.Location = New System.Drawing.Point(4, 26)
        Me.AdvancedTab.Name = "TabPage5型抜き"
        Me.AdvancedTab.Size = New System.Drawing.Size(640, 362)
        Me.AdvancedTab.TabIndex = 5
        Me.AdvancedTab.Text = "型抜き"
        Me.AdvancedTab.UseVisualStyleBackColor = True
        '
        'PreviewPanel
        '
        Me.PreviewPanel.Controls.Add(Me.DesktopNoticeLabel)
        Me.PreviewPanel.Controls.Add(Me.ShowOnTopCheck)
        Me.PreviewPanel.Controls.Add(Me.OverallOpacityLabel)
        Me.PreviewPanel.Controls.Add(Me.IconPictureBox)
        Me.PreviewPanel.Controls.Add(Me.MinOpacityScroll)
        Me.PreviewPanel.Controls.Add(Me.MinOpacityLabel)
        Me.PreviewPanel.Controls.Add(Me.PreviewPictureBox)
        Me.PreviewPanel.Controls.Add(Me.HintLabel11)
        Me.PreviewPanel.Controls.Add(Me.ScrollHintLabel)
        Me.PreviewPanel.Controls.Add(Me.CancelButton)
        Me.PreviewPanel.Controls.Add(Me.ResetButton2)
        Me.PreviewPanel.Controls.Add(Me.ValueLabelB)
        Me.PreviewPanel.Controls.Add(Me.OverallOpacityScroll)
        Me.PreviewPanel.Controls.Add(Me.OkButton)
        Me.PreviewPanel.Controls.Add(Me.HelpButton)
        Me.PreviewPanel.Controls.Add(Me.ValueLabelA)
        Me.PreviewPanel.Location = New System.Drawing.Point(3, 3)
        Me.PreviewPanel.Name = "Panel型抜き"
        Me.PreviewPanel.Size = New System.Drawing.Size(634, 359)
        Me.PreviewPanel.TabIndex = 85
        '
        'DesktopNoticeLabel
        '
        Me.DesktopNoticeLabel.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DesktopNoticeLabel.Location = New System.Drawing.Point(26, 111)
        Me.DesktopNoticeLabel.Name = "Label型Msg"
        Me.DesktopNoticeLabel.Size = New System.Drawing.Size(324, 93)
        Me.DesktopNoticeLabel.TabIndex = 84
        Me.DesktopNoticeLabel.Text = "型抜きを使うには" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ﾃﾞｽｸﾄｯﾌﾟはみだし拡大許可の" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "チェックを外す"
        Me.DesktopNoticeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ShowOnTopCheck
        '
        Me.ShowOnTopCheck.AutoSize = True
        Me.ShowOnTopCheck.Checked = True
        Me.ShowOnTopCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowOnTopCheck.Location = New System.Drawing.Point(488, 208)
        Me.ShowOnTopCheck.Name = "CheckBox背景模様"
        Me.ShowOnTopCheck.Size = New System.Drawing.Size(102, 20)
        Me.ShowOnTopCheck.TabIndex = 84
        Me.ShowOnTopCheck.Text = "背景模様　"
        Me.ShowOnTopCheck.UseVisualStyleBackColor = False
        '
        'OverallOpacityLabel
        '
        Me.OverallOpacityLabel.AutoSize = True
        Me.OverallOpacityLabel.Location = New System.Drawing.Point(490, 242)
        Me.OverallOpacityLabel.Name = "Label透明度_型用"
        Me.OverallOpacityLabel.Size = New System.Drawing.Size(94, 16)
        Me.OverallOpacityLabel.TabIndex = 83
        Me.OverallOpacityLabel.Text = "透明度　0.98"
        '
        'IconPictureBox
        '
        Me.IconPictureBox.Location = New System.Drawing.Point(428, 15)
        Me.IconPictureBox.Name = "PictureBoxSmmall全体"
        Me.IconPictureBox.Size = New System.Drawing.Size(184, 184)
        Me.IconPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.IconPictureBox.TabIndex = 1
        Me.IconPictureBox.TabStop = False
        '
        'MinOpacityScroll
        '
        Me.MinOpacityScroll.LargeChange = 32
        Me.MinOpacityScroll.Location = New System.Drawing.Point(493, 320)
        Me.MinOpacityScroll.Maximum = 286
        Me.MinOpacityScroll.Name = "HScrollBar最低透明度"
        Me.MinOpacityScroll.Size = New System.Drawing.Size(80, 26)
        Me.MinOpacityScroll.SmallChange = 8
        Me.MinOpacityScroll.TabIndex = 5
        '
        'MinOpacityLabel
        '
        Me.MinOpacityLabel.AutoSize = True
        Me.MinOpacityLabel.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MinOpacityLabel.Location = New System.Drawing.Point(451, 320)
        Me.MinOpacityLabel.Name = "Label9"
        Me.MinOpacityLabel.Size = New System.Drawing.Size(39, 20)
        Me.MinOpacityLabel.TabIndex = 82
        Me.MinOpacityLabel.Text = "薄く"
        '
        'PreviewPictureBox
        '
        Me.PreviewPictureBox.Location = New System.Drawing.Point(14, 15)
        Me.PreviewPictureBox.Name = "PictureBox型"
        Me.PreviewPictureBox.Size = New System.Drawing.Size(350, 280)
        Me.PreviewPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PreviewPictureBox.TabIndex = 0
        Me.PreviewPictureBox.TabStop = False
        '
        'HintLabel11
        '
        Me.HintLabel11.AutoSize = True
        Me.HintLabel11.Location = New System.Drawing.Point(490, 298)
        Me.HintLabel11.Name = "Label5000"
        Me.HintLabel11.Size = New System.Drawing.Size(126, 16)
        Me.HintLabel11.TabIndex = 6
        Me.HintLabel11.Text = "最低透明度　0.98"
        '
        'ScrollHintLabel
        '
        Me.ScrollHintLabel.AutoSize = True
        Me.ScrollHintLabel.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScrollHintLabel.Location = New System.Drawing.Point(573, 320)
        Me.ScrollHintLabel.Name = "Label8"
        Me.ScrollHintLabel.Size = New System.Drawing.Size(39, 20)
        Me.ScrollHintLabel.TabIndex = 81
        Me.ScrollHintLabel.Text = "濃く"
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(206, 305)
        Me.CancelButton.Name = "Button型読み込み"
        Me.CancelButton.Size = New System.Drawing.Size(98, 48)
        Me.CancelButton.TabIndex = 2
        Me.CancelButton.Text = "DragDrop" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "読み込み"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ResetButton2
        '
        Me.ResetButton2.Location = New System.Drawing.Point(310, 305)
        Me.ResetButton2.Name = "Button即保存"
        Me.ResetButton2.Size = New System.Drawing.Size(90, 48)
        Me.ResetButton2.TabIndex = 7
        Me.ResetButton2.Text = "型抜き後" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "即保存"
        Me.ResetButton2.UseVisualStyleBackColor = True
        '
        'ValueLabelB
        '
        Me.ValueLabelB.AutoSize = True
        Me.ValueLabelB.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ValueLabelB.Location = New System.Drawing.Point(573, 268)
        Me.ValueLabelB.Name = "Label7"
        Me.ValueLabelB.Size = New System.Drawing.Size(39, 20)
        Me.ValueLabelB.TabIndex = 79
        Me.ValueLabelB.Text = "濃く"
        '
        'OverallOpacityScroll
        '
        Me.OverallOpacityScroll.LargeChange = 15
        Me.OverallOpacityScroll.Location = New System.Drawing.Point(493, 268)
        Me.OverallOpacityScroll.Maximum = 269
        Me.OverallOpacityScroll.Minimum = 15
        Me.OverallOpacityScroll.Name = "HScrollBar透明度_型用"
        Me.OverallOpacityScroll.Size = New System.Drawing.Size(80, 24)
        Me.OverallOpacityScroll.TabIndex = 78
        Me.OverallOpacityScroll.Value = 15
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(110, 305)
        Me.OkButton.Name = "Button型リセット"
        Me.OkButton.Size = New System.Drawing.Size(90, 48)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "型初期化" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "字 or 球"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'HelpButton
        '
        Me.HelpButton.Location = New System.Drawing.Point(14, 305)
        Me.HelpButton.Name = "Button型なし"
        Me.HelpButton.Size = New System.Drawing.Size(90, 48)
        Me.HelpButton.TabIndex = 4
        Me.HelpButton.Text = "型なし"
        Me.HelpButton.UseVisualStyleBackColor = True
        '
        'ValueLabelA
        '
        Me.ValueLabelA.AutoSize = True
        Me.ValueLabelA.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ValueLabelA.Location = New System.Drawing.Point(453, 268)
        Me.ValueLabelA.Name = "Label5"
        Me.ValueLabelA.Size = New System.Drawing.Size(39, 20)
        Me.ValueLabelA.TabIndex = 80
        Me.ValueLabelA.Text = "薄く"
        '
        'DisplayTab
        '
        Me.DisplayTab.Controls.Add(Me.TitleTextBox)
        Me.DisplayTab.Location = New System.Drawing.Point(4, 26)
        Me.DisplayTab.Name = "TabPage7キー一覧"
        Me.DisplayTab.Size = New System.Drawing.Size(640, 362)
        Me.DisplayTab.TabIndex = 6
        Me.DisplayTab.Text = "一覧キー"
        Me.DisplayTab.UseVisualStyleBackColor = True
        '
        'TitleTextBox
        '
        Me.TitleTextBox.BackColor = System.Drawing.Color.White
        Me.TitleTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TitleTextBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleTextBox.Location = New System.Drawing.Point(8, 8)
        Me.TitleTextBox.Multiline = True
        Me.TitleTextBox.Name = "TextBoxキー表示"
        Me.TitleTextBox.ReadOnly = True
        Me.TitleTextBox.Size = New System.Drawing.Size(624, 352)
        Me.TitleTextBox.TabIndex = 0
        Me.TitleTextBox.Text = resources.GetString("TextBoxキー表示.Text")
        '
        'GeneralTab
        '
        Me.GeneralTab.Controls.Add(Me.HintLabel09)
        Me.GeneralTab.Controls.Add(Me.HintLabel10)
        Me.GeneralTab.Controls.Add(Me.HintLabel08)
        Me.GeneralTab.Controls.Add(Me.HintLabel07)
        Me.GeneralTab.Controls.Add(Me.HintLabel05)
        Me.GeneralTab.Controls.Add(Me.HintLabel06)
        Me.GeneralTab.Controls.Add(Me.HintLabel01)
        Me.GeneralTab.Controls.Add(Me.HintLabel02)
        Me.GeneralTab.Controls.Add(Me.HintLabel03)
        Me.GeneralTab.Font = New System.Drawing.Font("ＭＳ 明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GeneralTab.Location = New System.Drawing.Point(4, 26)
        Me.GeneralTab.Name = "TabPage6バージョン情報"
        Me.GeneralTab.Size = New System.Drawing.Size(640, 362)
        Me.GeneralTab.TabIndex = 4
        Me.GeneralTab.Text = "バージョン情報"
        Me.GeneralTab.UseVisualStyleBackColor = True
        '
        'HintLabel09
        '
        Me.HintLabel09.AutoSize = True
        Me.HintLabel09.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel09.Location = New System.Drawing.Point(48, 328)
        Me.HintLabel09.Name = "Label画像フォルダ"
        Me.HintLabel09.Size = New System.Drawing.Size(130, 24)
        Me.HintLabel09.TabIndex = 86
        Me.HintLabel09.Text = "フォルダ名"
        '
        'HintLabel10
        '
        Me.HintLabel10.AutoSize = True
        Me.HintLabel10.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel10.Location = New System.Drawing.Point(48, 288)
        Me.HintLabel10.Name = "Label画像ファイル名"
        Me.HintLabel10.Size = New System.Drawing.Size(130, 24)
        Me.HintLabel10.TabIndex = 85
        Me.HintLabel10.Text = "ファイル名"
        '
        'HintLabel08
        '
        Me.HintLabel08.AutoSize = True
        Me.HintLabel08.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel08.Location = New System.Drawing.Point(48, 88)
        Me.HintLabel08.Name = "Labelパッケージ"
        Me.HintLabel08.Size = New System.Drawing.Size(130, 24)
        Me.HintLabel08.TabIndex = 84
        Me.HintLabel08.Text = "パッケージ"
        '
        'HintLabel07
        '
        Me.HintLabel07.AutoSize = True
        Me.HintLabel07.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel07.Location = New System.Drawing.Point(48, 248)
        Me.HintLabel07.Name = "Label著作権"
        Me.HintLabel07.Size = New System.Drawing.Size(82, 24)
        Me.HintLabel07.TabIndex = 83
        Me.HintLabel07.Text = "著作権"
        '
        'HintLabel05
        '
        Me.HintLabel05.AutoSize = True
        Me.HintLabel05.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel05.Location = New System.Drawing.Point(48, 168)
        Me.HintLabel05.Name = "Label作成日時"
        Me.HintLabel05.Size = New System.Drawing.Size(106, 24)
        Me.HintLabel05.TabIndex = 82
        Me.HintLabel05.Text = "作成日時"
        '
        'HintLabel06
        '
        Me.HintLabel06.AutoSize = True
        Me.HintLabel06.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel06.Location = New System.Drawing.Point(48, 208)
        Me.HintLabel06.Name = "Labelインストール日"
        Me.HintLabel06.Size = New System.Drawing.Size(178, 24)
        Me.HintLabel06.TabIndex = 81
        Me.HintLabel06.Text = "インストール日"
        '
        'HintLabel01
        '
        Me.HintLabel01.AutoSize = True
        Me.HintLabel01.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel01.Location = New System.Drawing.Point(48, 128)
        Me.HintLabel01.Name = "Labelバージョン"
        Me.HintLabel01.Size = New System.Drawing.Size(130, 24)
        Me.HintLabel01.TabIndex = 80
        Me.HintLabel01.Text = "バージョン"
        '
        'HintLabel02
        '
        Me.HintLabel02.AutoSize = True
        Me.HintLabel02.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel02.Location = New System.Drawing.Point(48, 48)
        Me.HintLabel02.Name = "Labelファイル名"
        Me.HintLabel02.Size = New System.Drawing.Size(130, 24)
        Me.HintLabel02.TabIndex = 79
        Me.HintLabel02.Text = "ファイル名"
        '
        'HintLabel03
        '
        Me.HintLabel03.AutoSize = True
        Me.HintLabel03.Font = New System.Drawing.Font("ＭＳ 明朝", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel03.Location = New System.Drawing.Point(48, 8)
        Me.HintLabel03.Name = "Labelソフト名"
        Me.HintLabel03.Size = New System.Drawing.Size(106, 24)
        Me.HintLabel03.TabIndex = 78
        Me.HintLabel03.Text = "ソフト名"
        '
        'OptionCheck23
        '
        Me.OptionCheck23.AutoSize = True
        Me.OptionCheck23.Font = New System.Drawing.Font("ＭＳ 明朝", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionCheck23.Location = New System.Drawing.Point(48, 408)
        Me.OptionCheck23.Name = "CheckBoxデスクトップはみだし拡大許可"
        Me.OptionCheck23.Size = New System.Drawing.Size(309, 26)
        Me.OptionCheck23.TabIndex = 41
        Me.OptionCheck23.Text = "ﾃﾞｽｸﾄｯﾌﾟはみだし拡大許可"
        Me.OptionCheck23.UseVisualStyleBackColor = True
        '
        'HintLabel04
        '
        Me.HintLabel04.AutoSize = True
        Me.HintLabel04.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel04.Location = New System.Drawing.Point(16, 32)
        Me.HintLabel04.Name = "Label6"
        Me.HintLabel04.Size = New System.Drawing.Size(72, 20)
        Me.HintLabel04.TabIndex = 78
        Me.HintLabel04.Text = "ソフト名"
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Enabled = True
        Me.RefreshTimer.Interval = 1000
        '
        'OptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(672, 457)
        Me.Controls.Add(Me.MainPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form設定"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "まとめ設定"
        Me.TopMost = True
        Me.MainPanel.ResumeLayout(False)
        Me.MainPanel.PerformLayout()
        Me.MainTabs.ResumeLayout(False)
        Me.Tab03.ResumeLayout(False)
        Me.Section13.ResumeLayout(False)
        Me.Section13.PerformLayout()
        Me.Section08.ResumeLayout(False)
        Me.Section08.PerformLayout()
        Me.Section07.ResumeLayout(False)
        Me.Section07.PerformLayout()
        Me.FirstPanel.ResumeLayout(False)
        Me.FirstPanel.PerformLayout()
        Me.Tab01.ResumeLayout(False)
        Me.Tab01.PerformLayout()
        Me.Section04.ResumeLayout(False)
        Me.Section04.PerformLayout()
        Me.Section03.ResumeLayout(False)
        Me.Section03.PerformLayout()
        Me.Section02.ResumeLayout(False)
        Me.Section02.PerformLayout()
        Me.Section01.ResumeLayout(False)
        Me.Section01.PerformLayout()
        Me.Tab02.ResumeLayout(False)
        Me.Section06.ResumeLayout(False)
        Me.Section06.PerformLayout()
        Me.Section05.ResumeLayout(False)
        Me.Section05.PerformLayout()
        Me.SecondPanel.ResumeLayout(False)
        Me.SecondPanel.PerformLayout()
        Me.Tab04.ResumeLayout(False)
        Me.OptionsGroup.ResumeLayout(False)
        Me.Section12.ResumeLayout(False)
        Me.Section12.PerformLayout()
        Me.Section11.ResumeLayout(False)
        Me.Section11.PerformLayout()
        Me.Section10.ResumeLayout(False)
        Me.Section10.PerformLayout()
        Me.Section09.ResumeLayout(False)
        Me.Section09.PerformLayout()
        Me.AdvancedTab.ResumeLayout(False)
        Me.PreviewPanel.ResumeLayout(False)
        Me.PreviewPanel.PerformLayout()
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DisplayTab.ResumeLayout(False)
        Me.DisplayTab.PerformLayout()
        Me.GeneralTab.ResumeLayout(False)
        Me.GeneralTab.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
