Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.PreviewPictureBox = New System.Windows.Forms.PictureBox()
        Me.ActionButton1 = New System.Windows.Forms.Button()
        Me.ActionButton2 = New System.Windows.Forms.Button()
        Me.ActionButton3 = New System.Windows.Forms.Button()
        Me.InfoLabel1 = New System.Windows.Forms.Label()
        Me.ActionButton4 = New System.Windows.Forms.Button()
        Me.ActionButton5 = New System.Windows.Forms.Button()
        Me.OpenImageDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ActionButton6 = New System.Windows.Forms.Button()
        Me.ActionButton7 = New System.Windows.Forms.Button()
        Me.SaveImageDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ActionButton8 = New System.Windows.Forms.Button()
        Me.OptionComboBox1 = New System.Windows.Forms.ComboBox()
        Me.OptionComboBox2 = New System.Windows.Forms.ComboBox()
        Me.InfoLabel2 = New System.Windows.Forms.Label()
        Me.ActionButton9 = New System.Windows.Forms.Button()
        Me.ActionButton10 = New System.Windows.Forms.Button()
        Me.ActionButton11 = New System.Windows.Forms.Button()
        Me.HoverLabel1 = New System.Windows.Forms.Label()
        Me.HoverLabel2 = New System.Windows.Forms.Label()
        Me.InfoLabel3 = New System.Windows.Forms.Label()
        Me.HelpToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.ValueScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.ActionButton12 = New System.Windows.Forms.Button()
        Me.ActionButton13 = New System.Windows.Forms.Button()
        Me.ActionButton14 = New System.Windows.Forms.Button()
        Me.ActionButton15 = New System.Windows.Forms.Button()
        Me.ActionButton16 = New System.Windows.Forms.Button()
        Me.ActionButton17 = New System.Windows.Forms.Button()
        Me.ActionButton18 = New System.Windows.Forms.Button()
        Me.ActionButton19 = New System.Windows.Forms.Button()
        Me.ClickLabel1 = New System.Windows.Forms.Label()
        Me.ActionButton20 = New System.Windows.Forms.Button()
        Me.ActionButton21 = New System.Windows.Forms.Button()
        Me.ActionButton22 = New System.Windows.Forms.Button()
        Me.ActionButton23 = New System.Windows.Forms.Button()
        Me.ActionButton27 = New System.Windows.Forms.Button()
        Me.ActionButton28 = New System.Windows.Forms.Button()
        Me.ClickLabel3 = New System.Windows.Forms.Label()
        Me.ClickLabel4 = New System.Windows.Forms.Label()
        Me.LabelTwo = New System.Windows.Forms.Label()
        Me.ClickLabel2 = New System.Windows.Forms.Label()
        Me.LabelSix = New System.Windows.Forms.Label()
        Me.LabelSeven = New System.Windows.Forms.Label()
        Me.ButtonThree = New System.Windows.Forms.Button()
        Me.ScrollBarEight = New System.Windows.Forms.HScrollBar()
        Me.ScrollBarSeven = New System.Windows.Forms.HScrollBar()
        Me.ButtonFour = New System.Windows.Forms.Button()
        Me.ButtonSeven = New System.Windows.Forms.Button()
        Me.ButtonFive = New System.Windows.Forms.Button()
        Me.ButtonSix = New System.Windows.Forms.Button()
        Me.ButtonOne = New System.Windows.Forms.Button()
        Me.ButtonTwo = New System.Windows.Forms.Button()
        Me.ButtonEight = New System.Windows.Forms.Button()
        Me.ButtonNine = New System.Windows.Forms.Button()
        Me.ButtonTwelve = New System.Windows.Forms.Button()
        Me.ButtonEleven = New System.Windows.Forms.Button()
        Me.ButtonTen = New System.Windows.Forms.Button()
        Me.LabelSeventeen = New System.Windows.Forms.Label()
        Me.ButtonFifteen = New System.Windows.Forms.Button()
        Me.HoverLabel3 = New System.Windows.Forms.Label()
        Me.InfoLabel4 = New System.Windows.Forms.Label()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.InfoLabel5 = New System.Windows.Forms.Label()
        Me.InfoLabel6 = New System.Windows.Forms.Label()
        Me.MainTabControl = New System.Windows.Forms.TabControl()
        Me.FirstTabPage = New System.Windows.Forms.TabPage()
        Me.LabelSixteen = New System.Windows.Forms.Label()
        Me.InfoLabel7 = New System.Windows.Forms.Label()
        Me.SecondTabPage = New System.Windows.Forms.TabPage()
        Me.ButtonFourteen = New System.Windows.Forms.Button()
        Me.LabelThirteen = New System.Windows.Forms.Label()
        Me.TabPageOne = New System.Windows.Forms.TabPage()
        Me.LabelTen = New System.Windows.Forms.Label()
        Me.LabelEight = New System.Windows.Forms.Label()
        Me.LabelNine = New System.Windows.Forms.Label()
        Me.FourthTabPage = New System.Windows.Forms.TabPage()
        Me.InfoLabel13 = New System.Windows.Forms.Label()
        Me.InfoLabel14 = New System.Windows.Forms.Label()
        Me.ValueScrollBar5 = New System.Windows.Forms.HScrollBar()
        Me.ValueScrollBar6 = New System.Windows.Forms.HScrollBar()
        Me.InfoLabel15 = New System.Windows.Forms.Label()
        Me.ValueScrollBar7 = New System.Windows.Forms.HScrollBar()
        Me.InfoLabel16 = New System.Windows.Forms.Label()
        Me.InfoLabel17 = New System.Windows.Forms.Label()
        Me.ScrollBarOne = New System.Windows.Forms.HScrollBar()
        Me.ScrollBarTwo = New System.Windows.Forms.HScrollBar()
        Me.LabelOne = New System.Windows.Forms.Label()
        Me.ScrollBarThree = New System.Windows.Forms.HScrollBar()
        Me.LabelThree = New System.Windows.Forms.Label()
        Me.LabelFour = New System.Windows.Forms.Label()
        Me.ScrollBarFour = New System.Windows.Forms.HScrollBar()
        Me.ScrollBarFive = New System.Windows.Forms.HScrollBar()
        Me.LabelFive = New System.Windows.Forms.Label()
        Me.ScrollBarSix = New System.Windows.Forms.HScrollBar()
        Me.InfoLabel10 = New System.Windows.Forms.Label()
        Me.InfoLabel11 = New System.Windows.Forms.Label()
        Me.ValueScrollBar2 = New System.Windows.Forms.HScrollBar()
        Me.ValueScrollBar3 = New System.Windows.Forms.HScrollBar()
        Me.InfoLabel12 = New System.Windows.Forms.Label()
        Me.ValueScrollBar4 = New System.Windows.Forms.HScrollBar()
        Me.LabelFifteen = New System.Windows.Forms.Label()
        Me.TabPageTwo = New System.Windows.Forms.TabPage()
        Me.LabelFourteen = New System.Windows.Forms.Label()
        Me.TabPageThree = New System.Windows.Forms.TabPage()
        Me.LabelTwelve = New System.Windows.Forms.Label()
        Me.ThirdTabPage = New System.Windows.Forms.TabPage()
        Me.ActionButton25 = New System.Windows.Forms.Button()
        Me.ActionButton26 = New System.Windows.Forms.Button()
        Me.ActionButton24 = New System.Windows.Forms.Button()
        Me.InfoLabel8 = New System.Windows.Forms.Label()
        Me.InfoLabel9 = New System.Windows.Forms.Label()
        Me.ColorDialogOne = New System.Windows.Forms.ColorDialog()
        Me.ButtonThirteen = New System.Windows.Forms.Button()
        Me.LabelEleven = New System.Windows.Forms.Label()
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTabControl.SuspendLayout()
        Me.FirstTabPage.SuspendLayout()
        Me.SecondTabPage.SuspendLayout()
        Me.TabPageOne.SuspendLayout()
        Me.FourthTabPage.SuspendLayout()
        Me.TabPageTwo.SuspendLayout()
        Me.TabPageThree.SuspendLayout()
        Me.ThirdTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxMain
        '
        Me.PreviewPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PreviewPictureBox.Location = New System.Drawing.Point(8, 8)
        Me.PreviewPictureBox.Name = "PictureBoxMain"
        Me.PreviewPictureBox.Size = New System.Drawing.Size(800, 600)
        Me.PreviewPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PreviewPictureBox.TabIndex = 0
        Me.PreviewPictureBox.TabStop = False
        '
        'Button1
        '
        Me.ActionButton1.Location = New System.Drawing.Point(336, 616)
        Me.ActionButton1.Name = "Button1"
        Me.ActionButton1.Size = New System.Drawing.Size(72, 32)
        Me.ActionButton1.TabIndex = 1
        Me.ActionButton1.Text = "まだ"
        Me.ActionButton1.UseVisualStyleBackColor = True
        Me.ActionButton1.Visible = False
        '
        'Button2
        '
        Me.ActionButton2.Location = New System.Drawing.Point(408, 616)
        Me.ActionButton2.Name = "Button2"
        Me.ActionButton2.Size = New System.Drawing.Size(72, 32)
        Me.ActionButton2.TabIndex = 2
        Me.ActionButton2.Text = "まだ"
        Me.ActionButton2.UseVisualStyleBackColor = True
        Me.ActionButton2.Visible = False
        '
        'Button_sinki
        '
        Me.ActionButton3.Location = New System.Drawing.Point(264, 616)
        Me.ActionButton3.Name = "Button_sinki"
        Me.ActionButton3.Size = New System.Drawing.Size(72, 32)
        Me.ActionButton3.TabIndex = 3
        Me.ActionButton3.Text = "新規画像"
        Me.ActionButton3.UseVisualStyleBackColor = True
        Me.ActionButton3.Visible = False
        '
        'Label_Size
        '
        Me.InfoLabel1.AutoSize = True
        Me.InfoLabel1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InfoLabel1.Location = New System.Drawing.Point(8, 616)
        Me.InfoLabel1.Name = "Label_Size"
        Me.InfoLabel1.Size = New System.Drawing.Size(34, 12)
        Me.InfoLabel1.TabIndex = 4
        Me.InfoLabel1.Text = "サイズ"
        '
        'Button_Write
        '
        Me.ActionButton4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ActionButton4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton4.Location = New System.Drawing.Point(832, 184)
        Me.ActionButton4.Name = "Button_Write"
        Me.ActionButton4.Size = New System.Drawing.Size(144, 32)
        Me.ActionButton4.TabIndex = 5
        Me.ActionButton4.Text = "書き込み"
        Me.HelpToolTip.SetToolTip(Me.ActionButton4, "現在表示中の移動画像を全体画像に書き込みます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "一度も書き込みをしない" & _
        "と全体画像に書き込み画像が反映されません")
        Me.ActionButton4.UseVisualStyleBackColor = False
        '
        'Button_MoveCGload
        '
        Me.ActionButton5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton5.Location = New System.Drawing.Point(832, 224)
        Me.ActionButton5.Name = "Button_MoveCGload"
        Me.ActionButton5.Size = New System.Drawing.Size(144, 32)
        Me.ActionButton5.TabIndex = 6
        Me.ActionButton5.Text = "画像読込"
        Me.HelpToolTip.SetToolTip(Me.ActionButton5, "移動画像を読み込みます")
        Me.ActionButton5.UseVisualStyleBackColor = True
        '
        'OpenFileDialogMoveCG
        '
        Me.OpenImageDialog.FileName = "OpenFileDialog1"
        '
        'Button_ZentaiLoad
        '
        Me.ActionButton6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton6.Location = New System.Drawing.Point(832, 16)
        Me.ActionButton6.Name = "Button_ZentaiLoad"
        Me.ActionButton6.Size = New System.Drawing.Size(144, 32)
        Me.ActionButton6.TabIndex = 7
        Me.ActionButton6.Text = "全体読込"
        Me.HelpToolTip.SetToolTip(Me.ActionButton6, "背景とする全体画像を読み込みます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ActionButton6.UseVisualStyleBackColor = True
        '
        'Button_ZentaiSave
        '
        Me.ActionButton7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton7.Location = New System.Drawing.Point(832, 56)
        Me.ActionButton7.Name = "Button_ZentaiSave"
        Me.ActionButton7.Size = New System.Drawing.Size(144, 32)
        Me.ActionButton7.TabIndex = 8
        Me.ActionButton7.Text = "全体保存"
        Me.HelpToolTip.SetToolTip(Me.ActionButton7, "合成後の全体画像を名前を付けて保存します")
        Me.ActionButton7.UseVisualStyleBackColor = True
        '
        'Button_kome
        '
        Me.ActionButton8.Location = New System.Drawing.Point(232, 616)
        Me.ActionButton8.Name = "Button_kome"
        Me.ActionButton8.Size = New System.Drawing.Size(32, 32)
        Me.ActionButton8.TabIndex = 9
        Me.ActionButton8.Text = "*"
        Me.ActionButton8.UseVisualStyleBackColor = True
        Me.ActionButton8.Visible = False
        '
        'ComboBox1
        '
        Me.OptionComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OptionComboBox1.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionComboBox1.FormattingEnabled = True
        Me.OptionComboBox1.Items.AddRange(New Object() {"縦横比率一定", "縦横比率可変", "等倍固定"})
        Me.OptionComboBox1.Location = New System.Drawing.Point(8, 94)
        Me.OptionComboBox1.Name = "ComboBox1"
        Me.OptionComboBox1.Size = New System.Drawing.Size(152, 23)
        Me.OptionComboBox1.TabIndex = 10
        Me.HelpToolTip.SetToolTip(Me.OptionComboBox1, "書き込み画像の拡大縮小の状態を設定します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "画像の大きさは右ドラッグで変更で" & _
        "きます")
        '
        'ComboBox2
        '
        Me.OptionComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OptionComboBox2.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionComboBox2.FormattingEnabled = True
        Me.OptionComboBox2.Items.AddRange(New Object() {"  ", "  400 × 300", "  800 × 600", " 1024 × 600", " 1280 × 800", " 1400 × 1050  ", " 1440 × 900", " 1600 × 1200", " 1680 × 1050", " 1920 × 1080", " 2560 × 1600", " サイズ指定"})
        Me.OptionComboBox2.Location = New System.Drawing.Point(832, 136)
        Me.OptionComboBox2.Name = "ComboBox2"
        Me.OptionComboBox2.Size = New System.Drawing.Size(144, 23)
        Me.OptionComboBox2.TabIndex = 11
        Me.HelpToolTip.SetToolTip(Me.OptionComboBox2, "全体画像を消去してから、指定した画像サイズで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "全体画像を新規に作成します")
        '
        'Label_debug
        '
        Me.InfoLabel2.Location = New System.Drawing.Point(632, 624)
        Me.InfoLabel2.Name = "Label_debug"
        Me.InfoLabel2.Size = New System.Drawing.Size(136, 48)
        Me.InfoLabel2.TabIndex = 12
        Me.InfoLabel2.Text = "debug"
        Me.InfoLabel2.Visible = False
        '
        'Button_waku
        '
        Me.ActionButton9.Location = New System.Drawing.Point(88, 8)
        Me.ActionButton9.Name = "Button_waku"
        Me.ActionButton9.Size = New System.Drawing.Size(72, 24)
        Me.ActionButton9.TabIndex = 13
        Me.ActionButton9.Text = "枠付け"
        Me.HelpToolTip.SetToolTip(Me.ActionButton9, "書き込み画像に写真のような白枠をつけるかどうか設定します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "透明色を含む" & _
        "画像の書き込み時は白枠をつけないで下さい")
        Me.ActionButton9.UseVisualStyleBackColor = True
        '
        'Button_Modoru
        '
        Me.ActionButton10.Location = New System.Drawing.Point(984, 592)
        Me.ActionButton10.Name = "Button_Modoru"
        Me.ActionButton10.Size = New System.Drawing.Size(80, 32)
        Me.ActionButton10.TabIndex = 14
        Me.ActionButton10.Text = "書込みを戻す"
        Me.HelpToolTip.SetToolTip(Me.ActionButton10, "書き込みを一回だけ直前の状態に戻します")
        Me.ActionButton10.UseVisualStyleBackColor = True
        Me.ActionButton10.Visible = False
        '
        'Button_Hojosen
        '
        Me.ActionButton11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton11.Location = New System.Drawing.Point(912, 488)
        Me.ActionButton11.Name = "Button_Hojosen"
        Me.ActionButton11.Size = New System.Drawing.Size(64, 24)
        Me.ActionButton11.TabIndex = 15
        Me.ActionButton11.Text = "補助線"
        Me.HelpToolTip.SetToolTip(Me.ActionButton11, "背景画像に補助線をつけて表示するかを設定します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "補助線は表示だけで保存時には消去されます")
        Me.ActionButton11.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.HoverLabel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HoverLabel1.Location = New System.Drawing.Point(816, 8)
        Me.HoverLabel1.Name = "Label1"
        Me.HoverLabel1.Size = New System.Drawing.Size(176, 160)
        Me.HoverLabel1.TabIndex = 16
        '
        'Label2
        '
        Me.HoverLabel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HoverLabel2.Location = New System.Drawing.Point(816, 176)
        Me.HoverLabel2.Name = "Label2"
        Me.HoverLabel2.Size = New System.Drawing.Size(176, 120)
        Me.HoverLabel2.TabIndex = 17
        '
        'Label3
        '
        Me.InfoLabel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InfoLabel3.Location = New System.Drawing.Point(656, 304)
        Me.InfoLabel3.Name = "Label3"
        Me.InfoLabel3.Size = New System.Drawing.Size(144, 120)
        Me.InfoLabel3.TabIndex = 18
        '
        'HScrollBar1
        '
        Me.ValueScrollBar1.LargeChange = 15
        Me.ValueScrollBar1.Location = New System.Drawing.Point(832, 584)
        Me.ValueScrollBar1.Maximum = 269
        Me.ValueScrollBar1.Name = "HScrollBar1"
        Me.ValueScrollBar1.Size = New System.Drawing.Size(144, 24)
        Me.ValueScrollBar1.TabIndex = 19
        Me.HelpToolTip.SetToolTip(Me.ValueScrollBar1, "移動画像の透明度を変更します")
        Me.ValueScrollBar1.Value = 255
        '
        'Button_Kaiten
        '
        Me.ActionButton12.Location = New System.Drawing.Point(8, 48)
        Me.ActionButton12.Name = "Button_Kaiten"
        Me.ActionButton12.Size = New System.Drawing.Size(152, 32)
        Me.ActionButton12.TabIndex = 20
        Me.ActionButton12.Text = "回転"
        Me.HelpToolTip.SetToolTip(Me.ActionButton12, "左ドラッグで画像の回転" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "右クリックで45°ずつの回転" & Global.Microsoft.VisualBasic.ChrW(13) & _
        Global.Microsoft.VisualBasic.ChrW(10) & "をするモードにします")
        Me.ActionButton12.UseVisualStyleBackColor = True
        '
        'Button_maru
        '
        Me.ActionButton13.Location = New System.Drawing.Point(8, 72)
        Me.ActionButton13.Name = "Button_maru"
        Me.ActionButton13.Size = New System.Drawing.Size(72, 24)
        Me.ActionButton13.TabIndex = 21
        Me.ActionButton13.Text = "丸く"
        Me.HelpToolTip.SetToolTip(Me.ActionButton13, "移動画像を丸く切り抜きます")
        Me.ActionButton13.UseVisualStyleBackColor = True
        '
        'Button_Sikaku
        '
        Me.ActionButton14.Location = New System.Drawing.Point(88, 104)
        Me.ActionButton14.Name = "Button_Sikaku"
        Me.ActionButton14.Size = New System.Drawing.Size(72, 24)
        Me.ActionButton14.TabIndex = 22
        Me.ActionButton14.Text = "不透明"
        Me.HelpToolTip.SetToolTip(Me.ActionButton14, "移動画像の透明部分をなくします")
        Me.ActionButton14.UseVisualStyleBackColor = True
        '
        'Button_MaruBokasi
        '
        Me.ActionButton15.Location = New System.Drawing.Point(8, 104)
        Me.ActionButton15.Name = "Button_MaruBokasi"
        Me.ActionButton15.Size = New System.Drawing.Size(72, 24)
        Me.ActionButton15.TabIndex = 23
        Me.ActionButton15.Text = "ぼかし"
        Me.HelpToolTip.SetToolTip(Me.ActionButton15, "移動画像を丸く切り抜いてから" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ぼかしをかけます")
        Me.ActionButton15.UseVisualStyleBackColor = True
        '
        'Button_Idou
        '
        Me.ActionButton16.Location = New System.Drawing.Point(8, 8)
        Me.ActionButton16.Name = "Button_Idou"
        Me.ActionButton16.Size = New System.Drawing.Size(152, 32)
        Me.ActionButton16.TabIndex = 25
        Me.ActionButton16.Text = "移動/拡縮　　"
        Me.HelpToolTip.SetToolTip(Me.ActionButton16, "左ドラッグで位置の移動" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "右ドラッグで拡大率の変更" & Global.Microsoft.VisualBasic.ChrW(13) & _
        Global.Microsoft.VisualBasic.ChrW(10) & "を実行するモードにします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ActionButton16.UseVisualStyleBackColor = True
        '
        'Button_KakudoZero
        '
        Me.ActionButton17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton17.Location = New System.Drawing.Point(832, 520)
        Me.ActionButton17.Name = "Button_KakudoZero"
        Me.ActionButton17.Size = New System.Drawing.Size(64, 24)
        Me.ActionButton17.TabIndex = 26
        Me.ActionButton17.Text = "正面"
        Me.HelpToolTip.SetToolTip(Me.ActionButton17, "移動画像を正面からみた状態" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(角度を０度)に変更します")
        Me.ActionButton17.UseVisualStyleBackColor = True
        '
        'Button_KariLoad
        '
        Me.ActionButton18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton18.Location = New System.Drawing.Point(832, 552)
        Me.ActionButton18.Name = "Button_KariLoad"
        Me.ActionButton18.Size = New System.Drawing.Size(64, 24)
        Me.ActionButton18.TabIndex = 29
        Me.ActionButton18.Text = "仮読込"
        Me.HelpToolTip.SetToolTip(Me.ActionButton18, "位置関係を見るための" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "仮画像を読み込みます")
        Me.ActionButton18.UseVisualStyleBackColor = True
        '
        'Button_KariOnOff
        '
        Me.ActionButton19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton19.Location = New System.Drawing.Point(912, 552)
        Me.ActionButton19.Name = "Button_KariOnOff"
        Me.ActionButton19.Size = New System.Drawing.Size(64, 24)
        Me.ActionButton19.TabIndex = 30
        Me.ActionButton19.Text = "仮表示"
        Me.HelpToolTip.SetToolTip(Me.ActionButton19, "仮画像の表示のon/offを変更します")
        Me.ActionButton19.UseVisualStyleBackColor = True
        '
        'Label_Arai
        '
        Me.ClickLabel1.BackColor = System.Drawing.Color.White
        Me.ClickLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ClickLabel1.Location = New System.Drawing.Point(128, 16)
        Me.ClickLabel1.Name = "Label_Arai"
        Me.ClickLabel1.Size = New System.Drawing.Size(16, 16)
        Me.ClickLabel1.TabIndex = 31
        Me.ClickLabel1.Text = "粗"
        Me.HelpToolTip.SetToolTip(Me.ClickLabel1, "画像の移動を滑らかにするか" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "距離感を保つために粗くするか切り" & _
        "替えます")
        '
        'Button_Kirinuki
        '
        Me.ActionButton20.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ActionButton20.Location = New System.Drawing.Point(8, 8)
        Me.ActionButton20.Name = "Button_Kirinuki"
        Me.ActionButton20.Size = New System.Drawing.Size(72, 24)
        Me.ActionButton20.TabIndex = 33
        Me.ActionButton20.Text = "切り抜き"
        Me.HelpToolTip.SetToolTip(Me.ActionButton20, "移動画像を切り抜き直します")
        Me.ActionButton20.UseVisualStyleBackColor = False
        '
        'Button_QuickSave
        '
        Me.ActionButton21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton21.Location = New System.Drawing.Point(904, 96)
        Me.ActionButton21.Name = "Button_QuickSave"
        Me.ActionButton21.Size = New System.Drawing.Size(72, 32)
        Me.ActionButton21.TabIndex = 34
        Me.ActionButton21.Text = "ｸｲｯｸ保存"
        Me.HelpToolTip.SetToolTip(Me.ActionButton21, "合成後の全体画像をデスクトップ上に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PNG形式ですぐ保存します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ク" & _
        "イック保存ではファイル名は変更できません")
        Me.ActionButton21.UseVisualStyleBackColor = True
        '
        'Button_Clear
        '
        Me.ActionButton22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton22.Location = New System.Drawing.Point(832, 96)
        Me.ActionButton22.Name = "Button_Clear"
        Me.ActionButton22.Size = New System.Drawing.Size(64, 32)
        Me.ActionButton22.TabIndex = 35
        Me.ActionButton22.Text = "クリア"
        Me.HelpToolTip.SetToolTip(Me.ActionButton22, "全体画像を消去して" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "白か透明色で塗りつぶします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ActionButton22.UseVisualStyleBackColor = True
        '
        'Button_masikaku
        '
        Me.ActionButton23.Location = New System.Drawing.Point(8, 40)
        Me.ActionButton23.Name = "Button_masikaku"
        Me.ActionButton23.Size = New System.Drawing.Size(72, 24)
        Me.ActionButton23.TabIndex = 36
        Me.ActionButton23.Text = "真四角"
        Me.HelpToolTip.SetToolTip(Me.ActionButton23, "移動画像を真四角に切り抜きます")
        Me.ActionButton23.UseVisualStyleBackColor = True
        '
        'Button_ModosiPlus
        '
        Me.ActionButton27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton27.Location = New System.Drawing.Point(928, 264)
        Me.ActionButton27.Name = "Button_ModosiPlus"
        Me.ActionButton27.Size = New System.Drawing.Size(24, 24)
        Me.ActionButton27.TabIndex = 38
        Me.ActionButton27.Text = "進"
        Me.HelpToolTip.SetToolTip(Me.ActionButton27, "戻した書込みを一段階進めます")
        Me.ActionButton27.UseVisualStyleBackColor = True
        '
        'Button_ModosiMinus
        '
        Me.ActionButton28.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActionButton28.Location = New System.Drawing.Point(952, 264)
        Me.ActionButton28.Name = "Button_ModosiMinus"
        Me.ActionButton28.Size = New System.Drawing.Size(24, 24)
        Me.ActionButton28.TabIndex = 39
        Me.ActionButton28.Text = "戻"
        Me.HelpToolTip.SetToolTip(Me.ActionButton28, "書込みを一段階前に戻します")
        Me.ActionButton28.UseVisualStyleBackColor = True
        '
        'LabelGG
        '
        Me.ClickLabel3.BackColor = System.Drawing.Color.Lime
        Me.ClickLabel3.ForeColor = System.Drawing.Color.White
        Me.ClickLabel3.Location = New System.Drawing.Point(8, 162)
        Me.ClickLabel3.Name = "LabelGG"
        Me.ClickLabel3.Size = New System.Drawing.Size(48, 16)
        Me.ClickLabel3.TabIndex = 27
        Me.ClickLabel3.Text = "緑成分"
        Me.ClickLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpToolTip.SetToolTip(Me.ClickLabel3, "緑成分が変換される色合いです" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここをクリックすると緑成分がリセットされます")
        '
        'LabelRR
        '
        Me.ClickLabel4.BackColor = System.Drawing.Color.Red
        Me.ClickLabel4.ForeColor = System.Drawing.Color.White
        Me.ClickLabel4.Location = New System.Drawing.Point(8, 105)
        Me.ClickLabel4.Name = "LabelRR"
        Me.ClickLabel4.Size = New System.Drawing.Size(48, 16)
        Me.ClickLabel4.TabIndex = 20
        Me.ClickLabel4.Text = "赤成分"
        Me.ClickLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpToolTip.SetToolTip(Me.ClickLabel4, "赤色成分が変換される色合いです" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここをクリックすると赤成分がリセット" & _
        "されます")
        '
        'LabelBB
        '
        Me.LabelTwo.BackColor = System.Drawing.Color.Blue
        Me.LabelTwo.ForeColor = System.Drawing.Color.White
        Me.LabelTwo.Location = New System.Drawing.Point(8, 218)
        Me.LabelTwo.Name = "LabelBB"
        Me.LabelTwo.Size = New System.Drawing.Size(48, 17)
        Me.LabelTwo.TabIndex = 13
        Me.LabelTwo.Text = "青成分"
        Me.LabelTwo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpToolTip.SetToolTip(Me.LabelTwo, "青成分が変換される色合いです" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここをクリックすると青成分がリセットされます")
        '
        'LabelADD
        '
        Me.ClickLabel2.BackColor = System.Drawing.Color.Gray
        Me.ClickLabel2.ForeColor = System.Drawing.Color.White
        Me.ClickLabel2.Location = New System.Drawing.Point(8, 48)
        Me.ClickLabel2.Name = "LabelADD"
        Me.ClickLabel2.Size = New System.Drawing.Size(48, 16)
        Me.ClickLabel2.TabIndex = 6
        Me.ClickLabel2.Text = "加算"
        Me.ClickLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpToolTip.SetToolTip(Me.ClickLabel2, "元の書き込み画像に加算される色合いです" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここをクリックすると加算値がリセットされます")
        '
        'LabelColReset
        '
        Me.LabelSix.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelSix.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelSix.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSix.ForeColor = System.Drawing.Color.Black
        Me.LabelSix.Location = New System.Drawing.Point(8, 8)
        Me.LabelSix.Name = "LabelColReset"
        Me.LabelSix.Size = New System.Drawing.Size(56, 16)
        Me.LabelSix.TabIndex = 28
        Me.LabelSix.Text = "色ﾘｾｯﾄ"
        Me.LabelSix.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpToolTip.SetToolTip(Me.LabelSix, "元の書き込み画像に加算される色合いです" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここをクリックすると加算値がリセットされます")
        '
        'LabelHikaku
        '
        Me.LabelSeven.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSeven.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelSeven.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSeven.ForeColor = System.Drawing.Color.Black
        Me.LabelSeven.Location = New System.Drawing.Point(72, 8)
        Me.LabelSeven.Name = "LabelHikaku"
        Me.LabelSeven.Size = New System.Drawing.Size(72, 17)
        Me.LabelSeven.TabIndex = 29
        Me.LabelSeven.Text = "色合い比較"
        Me.LabelSeven.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpToolTip.SetToolTip(Me.LabelSeven, "色合い調整画面を開いて色合いを調整します")
        '
        'Button_MaruBokasi2
        '
        Me.ButtonThree.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ButtonThree.Location = New System.Drawing.Point(8, 8)
        Me.ButtonThree.Name = "Button_MaruBokasi2"
        Me.ButtonThree.Size = New System.Drawing.Size(72, 24)
        Me.ButtonThree.TabIndex = 24
        Me.ButtonThree.Text = "ぼかし"
        Me.HelpToolTip.SetToolTip(Me.ButtonThree, "移動画像を丸く切り抜いてから" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ぼかしをかけます")
        Me.ButtonThree.UseVisualStyleBackColor = False
        '
        'HScrollBarUti
        '
        Me.ScrollBarEight.LargeChange = 15
        Me.ScrollBarEight.Location = New System.Drawing.Point(40, 72)
        Me.ScrollBarEight.Maximum = 269
        Me.ScrollBarEight.Name = "HScrollBarUti"
        Me.ScrollBarEight.Size = New System.Drawing.Size(112, 18)
        Me.ScrollBarEight.TabIndex = 25
        Me.HelpToolTip.SetToolTip(Me.ScrollBarEight, "ぼかす画像の中心部分の" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "最大透明度を変更します")
        Me.ScrollBarEight.Value = 255
        '
        'HScrollBarSoto
        '
        Me.ScrollBarSeven.LargeChange = 15
        Me.ScrollBarSeven.Location = New System.Drawing.Point(40, 96)
        Me.ScrollBarSeven.Maximum = 269
        Me.ScrollBarSeven.Name = "HScrollBarSoto"
        Me.ScrollBarSeven.Size = New System.Drawing.Size(112, 16)
        Me.ScrollBarSeven.TabIndex = 26
        Me.HelpToolTip.SetToolTip(Me.ScrollBarSeven, "ぼかす画像の外側部分の" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "最小透明度を変更します")
        '
        'Button_Hutoumei2
        '
        Me.ButtonFour.Location = New System.Drawing.Point(88, 8)
        Me.ButtonFour.Name = "Button_Hutoumei2"
        Me.ButtonFour.Size = New System.Drawing.Size(72, 24)
        Me.ButtonFour.TabIndex = 29
        Me.ButtonFour.Text = "不透明"
        Me.HelpToolTip.SetToolTip(Me.ButtonFour, "移動画像の透明部分をなくします")
        Me.ButtonFour.UseVisualStyleBackColor = True
        '
        'Button_KiriItiHosei
        '
        Me.ButtonSeven.Location = New System.Drawing.Point(8, 88)
        Me.ButtonSeven.Name = "Button_KiriItiHosei"
        Me.ButtonSeven.Size = New System.Drawing.Size(144, 32)
        Me.ButtonSeven.TabIndex = 2
        Me.ButtonSeven.Text = "切り抜き位置に移動"
        Me.HelpToolTip.SetToolTip(Me.ButtonSeven, "全体画像から切り抜いた部分画像を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "切り抜いた部分に座標合わせします")
        Me.ButtonSeven.UseVisualStyleBackColor = True
        '
        'Button_全体色合い
        '
        Me.ButtonFive.Location = New System.Drawing.Point(8, 48)
        Me.ButtonFive.Name = "Button_全体色合い"
        Me.ButtonFive.Size = New System.Drawing.Size(144, 32)
        Me.ButtonFive.TabIndex = 1
        Me.ButtonFive.Text = "全体画像の色合い変更"
        Me.HelpToolTip.SetToolTip(Me.ButtonFive, "全体画像の色合いを一発で設定します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "気に入らない時は戻すボタンで戻せます")
        Me.ButtonFive.UseVisualStyleBackColor = True
        '
        'Button_全体_書込画像
        '
        Me.ButtonSix.Location = New System.Drawing.Point(8, 8)
        Me.ButtonSix.Name = "Button_全体_書込画像"
        Me.ButtonSix.Size = New System.Drawing.Size(144, 32)
        Me.ButtonSix.TabIndex = 0
        Me.ButtonSix.Text = "書込画像に全体画像を"
        Me.HelpToolTip.SetToolTip(Me.ButtonSix, "書込み画像に全体画像を設定します")
        Me.ButtonSix.UseVisualStyleBackColor = True
        '
        'Button_Cyuusin
        '
        Me.ButtonOne.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonOne.Location = New System.Drawing.Point(912, 520)
        Me.ButtonOne.Name = "Button_Cyuusin"
        Me.ButtonOne.Size = New System.Drawing.Size(64, 24)
        Me.ButtonOne.TabIndex = 42
        Me.ButtonOne.Text = "中心"
        Me.HelpToolTip.SetToolTip(Me.ButtonOne, "書込み画像に位置を画面中央に移動します")
        Me.ButtonOne.UseVisualStyleBackColor = True
        '
        'Button_Pittari
        '
        Me.ButtonTwo.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonTwo.Location = New System.Drawing.Point(832, 488)
        Me.ButtonTwo.Name = "Button_Pittari"
        Me.ButtonTwo.Size = New System.Drawing.Size(64, 24)
        Me.ButtonTwo.TabIndex = 43
        Me.ButtonTwo.Text = "ぴったり"
        Me.HelpToolTip.SetToolTip(Me.ButtonTwo, "書込み画像を全体画像ぴったりの大きさに拡大します")
        Me.ButtonTwo.UseVisualStyleBackColor = True
        '
        'ButtonGaisyuuToumei
        '
        Me.ButtonEight.Location = New System.Drawing.Point(8, 40)
        Me.ButtonEight.Name = "ButtonGaisyuuToumei"
        Me.ButtonEight.Size = New System.Drawing.Size(72, 24)
        Me.ButtonEight.TabIndex = 31
        Me.ButtonEight.Text = "外周透明"
        Me.HelpToolTip.SetToolTip(Me.ButtonEight, "ぼかし円の外周部を透明にするかの選択を変更します")
        Me.ButtonEight.UseVisualStyleBackColor = True
        '
        'Button_Beta
        '
        Me.ButtonNine.Location = New System.Drawing.Point(88, 40)
        Me.ButtonNine.Name = "Button_Beta"
        Me.ButtonNine.Size = New System.Drawing.Size(72, 24)
        Me.ButtonNine.TabIndex = 32
        Me.ButtonNine.Text = "ベタ"
        Me.HelpToolTip.SetToolTip(Me.ButtonNine, "ぼかし画像を選択した色で埋めるかの選択を変更します")
        Me.ButtonNine.UseVisualStyleBackColor = True
        '
        'Button_MojiKakomiColor
        '
        Me.ButtonTwelve.Location = New System.Drawing.Point(16, 88)
        Me.ButtonTwelve.Name = "Button_MojiKakomiColor"
        Me.ButtonTwelve.Size = New System.Drawing.Size(136, 32)
        Me.ButtonTwelve.TabIndex = 9
        Me.ButtonTwelve.Text = "文字輪郭色"
        Me.HelpToolTip.SetToolTip(Me.ButtonTwelve, "文字のまわりの輪郭色を変更します")
        Me.ButtonTwelve.UseVisualStyleBackColor = True
        '
        'Button_MojiColor
        '
        Me.ButtonEleven.Location = New System.Drawing.Point(16, 48)
        Me.ButtonEleven.Name = "Button_MojiColor"
        Me.ButtonEleven.Size = New System.Drawing.Size(136, 32)
        Me.ButtonEleven.TabIndex = 4
        Me.ButtonEleven.Text = "文字色"
        Me.HelpToolTip.SetToolTip(Me.ButtonEleven, "文字の色を変更します")
        Me.ButtonEleven.UseVisualStyleBackColor = True
        '
        'Button_moji
        '
        Me.ButtonTen.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ButtonTen.Location = New System.Drawing.Point(16, 8)
        Me.ButtonTen.Name = "Button_moji"
        Me.ButtonTen.Size = New System.Drawing.Size(136, 32)
        Me.ButtonTen.TabIndex = 0
        Me.ButtonTen.Text = "文字画面を開く"
        Me.HelpToolTip.SetToolTip(Me.ButtonTen, "書き込み画像をクリアしてから" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "文字設定画面を開きます")
        Me.ButtonTen.UseVisualStyleBackColor = False
        '
        'Label_NaviName
        '
        Me.LabelSeventeen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelSeventeen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSeventeen.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSeventeen.Location = New System.Drawing.Point(832, 624)
        Me.LabelSeventeen.Name = "Label_NaviName"
        Me.LabelSeventeen.Size = New System.Drawing.Size(144, 20)
        Me.LabelSeventeen.TabIndex = 46
        Me.LabelSeventeen.Text = "****"
        Me.LabelSeventeen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpToolTip.SetToolTip(Me.LabelSeventeen, "現在設定されているナビモードです" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここをクリックするとナビモードを変更できま" & _
        "す")
        '
        'Button_Ana
        '
        Me.ButtonFifteen.Location = New System.Drawing.Point(88, 72)
        Me.ButtonFifteen.Name = "Button_Ana"
        Me.ButtonFifteen.Size = New System.Drawing.Size(72, 24)
        Me.ButtonFifteen.TabIndex = 39
        Me.ButtonFifteen.Text = "穴あけ"
        Me.HelpToolTip.SetToolTip(Me.ButtonFifteen, "移動画像を丸く切り抜きます")
        Me.ButtonFifteen.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.HoverLabel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HoverLabel3.Location = New System.Drawing.Point(816, 480)
        Me.HoverLabel3.Name = "Label4"
        Me.HoverLabel3.Size = New System.Drawing.Size(176, 168)
        Me.HoverLabel3.TabIndex = 24
        '
        'Label_Toumeido
        '
        Me.InfoLabel4.AutoSize = True
        Me.InfoLabel4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InfoLabel4.Location = New System.Drawing.Point(856, 608)
        Me.InfoLabel4.Name = "Label_Toumeido"
        Me.InfoLabel4.Size = New System.Drawing.Size(73, 12)
        Me.InfoLabel4.TabIndex = 27
        Me.InfoLabel4.Text = "透明度　100%"
        '
        'Label_Tenmetu
        '
        Me.InfoLabel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.InfoLabel5.Location = New System.Drawing.Point(824, 8)
        Me.InfoLabel5.Name = "Label_Tenmetu"
        Me.InfoLabel5.Size = New System.Drawing.Size(160, 48)
        Me.InfoLabel5.TabIndex = 28
        '
        'Label_Sozai
        '
        Me.InfoLabel6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InfoLabel6.Location = New System.Drawing.Point(232, 616)
        Me.InfoLabel6.Name = "Label_Sozai"
        Me.InfoLabel6.Size = New System.Drawing.Size(576, 12)
        Me.InfoLabel6.TabIndex = 32
        Me.InfoLabel6.Text = "素材"
        Me.InfoLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.MainTabControl.Controls.Add(Me.FirstTabPage)
        Me.MainTabControl.Controls.Add(Me.SecondTabPage)
        Me.MainTabControl.Controls.Add(Me.TabPageOne)
        Me.MainTabControl.Controls.Add(Me.FourthTabPage)
        Me.MainTabControl.Controls.Add(Me.TabPageTwo)
        Me.MainTabControl.Controls.Add(Me.TabPageThree)
        Me.MainTabControl.Controls.Add(Me.ThirdTabPage)
        Me.MainTabControl.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainTabControl.Location = New System.Drawing.Point(816, 296)
        Me.MainTabControl.Multiline = True
        Me.MainTabControl.Name = "TabControl1"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.ShowToolTips = True
        Me.MainTabControl.Size = New System.Drawing.Size(176, 176)
        Me.MainTabControl.TabIndex = 37
        '
        'TabPage1
        '
        Me.FirstTabPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FirstTabPage.Controls.Add(Me.ClickLabel1)
        Me.FirstTabPage.Controls.Add(Me.LabelSixteen)
        Me.FirstTabPage.Controls.Add(Me.ActionButton16)
        Me.FirstTabPage.Controls.Add(Me.ActionButton12)
        Me.FirstTabPage.Controls.Add(Me.InfoLabel7)
        Me.FirstTabPage.Controls.Add(Me.OptionComboBox1)
        Me.FirstTabPage.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FirstTabPage.ForeColor = System.Drawing.Color.Black
        Me.FirstTabPage.Location = New System.Drawing.Point(4, 40)
        Me.FirstTabPage.Name = "TabPage1"
        Me.FirstTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FirstTabPage.Size = New System.Drawing.Size(168, 132)
        Me.FirstTabPage.TabIndex = 0
        Me.FirstTabPage.Text = "書込状態"
        Me.FirstTabPage.ToolTipText = "移動/拡縮,回転などを設定します"
        Me.FirstTabPage.UseVisualStyleBackColor = True
        '
        'Label_TabArai
        '
        Me.LabelSixteen.BackColor = System.Drawing.Color.Red
        Me.LabelSixteen.Location = New System.Drawing.Point(120, 8)
        Me.LabelSixteen.Name = "Label_TabArai"
        Me.LabelSixteen.Size = New System.Drawing.Size(32, 32)
        Me.LabelSixteen.TabIndex = 33
        '
        'Label_tenmetuTabKjou
        '
        Me.InfoLabel7.BackColor = System.Drawing.Color.Red
        Me.InfoLabel7.Location = New System.Drawing.Point(0, 8)
        Me.InfoLabel7.Name = "Label_tenmetuTabKjou"
        Me.InfoLabel7.Size = New System.Drawing.Size(48, 40)
        Me.InfoLabel7.TabIndex = 32
        '
        'TabPage2
        '
        Me.SecondTabPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SecondTabPage.Controls.Add(Me.ButtonFifteen)
        Me.SecondTabPage.Controls.Add(Me.ButtonFourteen)
        Me.SecondTabPage.Controls.Add(Me.ActionButton20)
        Me.SecondTabPage.Controls.Add(Me.ActionButton23)
        Me.SecondTabPage.Controls.Add(Me.ActionButton13)
        Me.SecondTabPage.Controls.Add(Me.ActionButton15)
        Me.SecondTabPage.Controls.Add(Me.ActionButton9)
        Me.SecondTabPage.Controls.Add(Me.ActionButton14)
        Me.SecondTabPage.Controls.Add(Me.LabelThirteen)
        Me.SecondTabPage.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SecondTabPage.Location = New System.Drawing.Point(4, 40)
        Me.SecondTabPage.Name = "TabPage2"
        Me.SecondTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SecondTabPage.Size = New System.Drawing.Size(168, 132)
        Me.SecondTabPage.TabIndex = 1
        Me.SecondTabPage.Text = "切り抜き"
        Me.SecondTabPage.ToolTipText = "真四角や丸に切り抜いたりぼかし等を設定します"
        Me.SecondTabPage.UseVisualStyleBackColor = True
        '
        'Button_LRreverse
        '
        Me.ButtonFourteen.Location = New System.Drawing.Point(88, 40)
        Me.ButtonFourteen.Name = "Button_LRreverse"
        Me.ButtonFourteen.Size = New System.Drawing.Size(72, 24)
        Me.ButtonFourteen.TabIndex = 38
        Me.ButtonFourteen.Text = "左右反転"
        Me.ButtonFourteen.UseVisualStyleBackColor = True
        '
        'Label_KiriTab
        '
        Me.LabelThirteen.BackColor = System.Drawing.Color.Red
        Me.LabelThirteen.Location = New System.Drawing.Point(128, 0)
        Me.LabelThirteen.Name = "Label_KiriTab"
        Me.LabelThirteen.Size = New System.Drawing.Size(32, 24)
        Me.LabelThirteen.TabIndex = 37
        '
        'TabPage5
        '
        Me.TabPageOne.Controls.Add(Me.ButtonNine)
        Me.TabPageOne.Controls.Add(Me.ButtonEight)
        Me.TabPageOne.Controls.Add(Me.LabelTen)
        Me.TabPageOne.Controls.Add(Me.ButtonFour)
        Me.TabPageOne.Controls.Add(Me.LabelEight)
        Me.TabPageOne.Controls.Add(Me.LabelNine)
        Me.TabPageOne.Controls.Add(Me.ScrollBarSeven)
        Me.TabPageOne.Controls.Add(Me.ScrollBarEight)
        Me.TabPageOne.Controls.Add(Me.ButtonThree)
        Me.TabPageOne.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPageOne.Location = New System.Drawing.Point(4, 40)
        Me.TabPageOne.Name = "TabPage5"
        Me.TabPageOne.Size = New System.Drawing.Size(168, 132)
        Me.TabPageOne.TabIndex = 4
        Me.TabPageOne.Text = " ぼかし"
        Me.TabPageOne.ToolTipText = "画像の切り抜き時の最大/最小透明度を設定します"
        Me.TabPageOne.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.LabelTen.AutoSize = True
        Me.LabelTen.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTen.Location = New System.Drawing.Point(40, 112)
        Me.LabelTen.Name = "Label13"
        Me.LabelTen.Size = New System.Drawing.Size(117, 12)
        Me.LabelTen.TabIndex = 30
        Me.LabelTen.Text = "薄い　＜　＜　＜　濃い"
        '
        'Label9
        '
        Me.LabelEight.AutoSize = True
        Me.LabelEight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEight.Location = New System.Drawing.Point(8, 96)
        Me.LabelEight.Name = "Label9"
        Me.LabelEight.Size = New System.Drawing.Size(29, 12)
        Me.LabelEight.TabIndex = 28
        Me.LabelEight.Text = "外側"
        Me.LabelEight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.LabelNine.AutoSize = True
        Me.LabelNine.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelNine.Location = New System.Drawing.Point(8, 72)
        Me.LabelNine.Name = "Label8"
        Me.LabelNine.Size = New System.Drawing.Size(29, 12)
        Me.LabelNine.TabIndex = 27
        Me.LabelNine.Text = "中心"
        Me.LabelNine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage4
        '
        Me.FourthTabPage.AutoScroll = True
        Me.FourthTabPage.Controls.Add(Me.LabelSeven)
        Me.FourthTabPage.Controls.Add(Me.LabelSix)
        Me.FourthTabPage.Controls.Add(Me.ClickLabel3)
        Me.FourthTabPage.Controls.Add(Me.InfoLabel13)
        Me.FourthTabPage.Controls.Add(Me.InfoLabel14)
        Me.FourthTabPage.Controls.Add(Me.ValueScrollBar5)
        Me.FourthTabPage.Controls.Add(Me.ValueScrollBar6)
        Me.FourthTabPage.Controls.Add(Me.InfoLabel15)
        Me.FourthTabPage.Controls.Add(Me.ValueScrollBar7)
        Me.FourthTabPage.Controls.Add(Me.ClickLabel4)
        Me.FourthTabPage.Controls.Add(Me.InfoLabel16)
        Me.FourthTabPage.Controls.Add(Me.InfoLabel17)
        Me.FourthTabPage.Controls.Add(Me.ScrollBarOne)
        Me.FourthTabPage.Controls.Add(Me.ScrollBarTwo)
        Me.FourthTabPage.Controls.Add(Me.LabelOne)
        Me.FourthTabPage.Controls.Add(Me.ScrollBarThree)
        Me.FourthTabPage.Controls.Add(Me.LabelTwo)
        Me.FourthTabPage.Controls.Add(Me.LabelThree)
        Me.FourthTabPage.Controls.Add(Me.LabelFour)
        Me.FourthTabPage.Controls.Add(Me.ScrollBarFour)
        Me.FourthTabPage.Controls.Add(Me.ScrollBarFive)
        Me.FourthTabPage.Controls.Add(Me.LabelFive)
        Me.FourthTabPage.Controls.Add(Me.ScrollBarSix)
        Me.FourthTabPage.Controls.Add(Me.ClickLabel2)
        Me.FourthTabPage.Controls.Add(Me.InfoLabel10)
        Me.FourthTabPage.Controls.Add(Me.InfoLabel11)
        Me.FourthTabPage.Controls.Add(Me.ValueScrollBar2)
        Me.FourthTabPage.Controls.Add(Me.ValueScrollBar3)
        Me.FourthTabPage.Controls.Add(Me.InfoLabel12)
        Me.FourthTabPage.Controls.Add(Me.ValueScrollBar4)
        Me.FourthTabPage.Controls.Add(Me.LabelFifteen)
        Me.FourthTabPage.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FourthTabPage.Location = New System.Drawing.Point(4, 40)
        Me.FourthTabPage.Name = "TabPage4"
        Me.FourthTabPage.Size = New System.Drawing.Size(168, 132)
        Me.FourthTabPage.TabIndex = 3
        Me.FourthTabPage.Text = "色合"
        Me.FourthTabPage.ToolTipText = "書き込み画像の色合いを変更します"
        Me.FourthTabPage.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.InfoLabel13.ForeColor = System.Drawing.Color.Blue
        Me.InfoLabel13.Location = New System.Drawing.Point(56, 177)
        Me.InfoLabel13.Name = "Label18"
        Me.InfoLabel13.Size = New System.Drawing.Size(16, 16)
        Me.InfoLabel13.TabIndex = 26
        Me.InfoLabel13.Text = "青"
        Me.InfoLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.InfoLabel14.ForeColor = System.Drawing.Color.Lime
        Me.InfoLabel14.Location = New System.Drawing.Point(56, 161)
        Me.InfoLabel14.Name = "Label19"
        Me.InfoLabel14.Size = New System.Drawing.Size(16, 16)
        Me.InfoLabel14.TabIndex = 25
        Me.InfoLabel14.Text = "緑"
        Me.InfoLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScrollBarGGb
        '
        Me.ValueScrollBar5.Location = New System.Drawing.Point(72, 177)
        Me.ValueScrollBar5.Maximum = 109
        Me.ValueScrollBar5.Name = "HScrollBarGGb"
        Me.ValueScrollBar5.Size = New System.Drawing.Size(72, 16)
        Me.ValueScrollBar5.TabIndex = 24
        '
        'HScrollBarGGg
        '
        Me.ValueScrollBar6.Location = New System.Drawing.Point(72, 161)
        Me.ValueScrollBar6.Maximum = 109
        Me.ValueScrollBar6.Name = "HScrollBarGGg"
        Me.ValueScrollBar6.Size = New System.Drawing.Size(72, 16)
        Me.ValueScrollBar6.TabIndex = 23
        '
        'Label20
        '
        Me.InfoLabel15.ForeColor = System.Drawing.Color.Red
        Me.InfoLabel15.Location = New System.Drawing.Point(56, 145)
        Me.InfoLabel15.Name = "Label20"
        Me.InfoLabel15.Size = New System.Drawing.Size(16, 16)
        Me.InfoLabel15.TabIndex = 22
        Me.InfoLabel15.Text = "赤"
        Me.InfoLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScrollBarGGr
        '
        Me.ValueScrollBar7.Location = New System.Drawing.Point(72, 145)
        Me.ValueScrollBar7.Maximum = 109
        Me.ValueScrollBar7.Name = "HScrollBarGGr"
        Me.ValueScrollBar7.Size = New System.Drawing.Size(72, 16)
        Me.ValueScrollBar7.TabIndex = 21
        '
        'Label14
        '
        Me.InfoLabel16.ForeColor = System.Drawing.Color.Blue
        Me.InfoLabel16.Location = New System.Drawing.Point(56, 118)
        Me.InfoLabel16.Name = "Label14"
        Me.InfoLabel16.Size = New System.Drawing.Size(16, 16)
        Me.InfoLabel16.TabIndex = 19
        Me.InfoLabel16.Text = "青"
        Me.InfoLabel16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.InfoLabel17.ForeColor = System.Drawing.Color.Lime
        Me.InfoLabel17.Location = New System.Drawing.Point(56, 102)
        Me.InfoLabel17.Name = "Label15"
        Me.InfoLabel17.Size = New System.Drawing.Size(16, 16)
        Me.InfoLabel17.TabIndex = 18
        Me.InfoLabel17.Text = "緑"
        Me.InfoLabel17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScrollBarRRb
        '
        Me.ScrollBarOne.Location = New System.Drawing.Point(72, 118)
        Me.ScrollBarOne.Maximum = 109
        Me.ScrollBarOne.Name = "HScrollBarRRb"
        Me.ScrollBarOne.Size = New System.Drawing.Size(72, 16)
        Me.ScrollBarOne.TabIndex = 17
        '
        'HScrollBarRRg
        '
        Me.ScrollBarTwo.Location = New System.Drawing.Point(72, 102)
        Me.ScrollBarTwo.Maximum = 109
        Me.ScrollBarTwo.Name = "HScrollBarRRg"
        Me.ScrollBarTwo.Size = New System.Drawing.Size(72, 16)
        Me.ScrollBarTwo.TabIndex = 16
        '
        'Label16
        '
        Me.LabelOne.ForeColor = System.Drawing.Color.Red
        Me.LabelOne.Location = New System.Drawing.Point(56, 86)
        Me.LabelOne.Name = "Label16"
        Me.LabelOne.Size = New System.Drawing.Size(16, 16)
        Me.LabelOne.TabIndex = 15
        Me.LabelOne.Text = "赤"
        Me.LabelOne.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScrollBarRRr
        '
        Me.ScrollBarThree.Location = New System.Drawing.Point(72, 86)
        Me.ScrollBarThree.Maximum = 109
        Me.ScrollBarThree.Name = "HScrollBarRRr"
        Me.ScrollBarThree.Size = New System.Drawing.Size(72, 16)
        Me.ScrollBarThree.TabIndex = 14
        '
        'Label10
        '
        Me.LabelThree.ForeColor = System.Drawing.Color.Blue
        Me.LabelThree.Location = New System.Drawing.Point(56, 234)
        Me.LabelThree.Name = "Label10"
        Me.LabelThree.Size = New System.Drawing.Size(16, 17)
        Me.LabelThree.TabIndex = 12
        Me.LabelThree.Text = "青"
        Me.LabelThree.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.LabelFour.ForeColor = System.Drawing.Color.Lime
        Me.LabelFour.Location = New System.Drawing.Point(56, 218)
        Me.LabelFour.Name = "Label11"
        Me.LabelFour.Size = New System.Drawing.Size(16, 17)
        Me.LabelFour.TabIndex = 11
        Me.LabelFour.Text = "緑"
        Me.LabelFour.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScrollBarBBb
        '
        Me.ScrollBarFour.Location = New System.Drawing.Point(72, 232)
        Me.ScrollBarFour.Maximum = 109
        Me.ScrollBarFour.Name = "HScrollBarBBb"
        Me.ScrollBarFour.Size = New System.Drawing.Size(72, 17)
        Me.ScrollBarFour.TabIndex = 10
        '
        'HScrollBarBBg
        '
        Me.ScrollBarFive.Location = New System.Drawing.Point(72, 218)
        Me.ScrollBarFive.Maximum = 109
        Me.ScrollBarFive.Name = "HScrollBarBBg"
        Me.ScrollBarFive.Size = New System.Drawing.Size(72, 17)
        Me.ScrollBarFive.TabIndex = 9
        '
        'Label12
        '
        Me.LabelFive.ForeColor = System.Drawing.Color.Red
        Me.LabelFive.Location = New System.Drawing.Point(56, 200)
        Me.LabelFive.Name = "Label12"
        Me.LabelFive.Size = New System.Drawing.Size(16, 17)
        Me.LabelFive.TabIndex = 8
        Me.LabelFive.Text = "赤"
        Me.LabelFive.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScrollBarBBr
        '
        Me.ScrollBarSix.Location = New System.Drawing.Point(72, 202)
        Me.ScrollBarSix.Maximum = 109
        Me.ScrollBarSix.Name = "HScrollBarBBr"
        Me.ScrollBarSix.Size = New System.Drawing.Size(72, 17)
        Me.ScrollBarSix.TabIndex = 7
        '
        'Label7
        '
        Me.InfoLabel10.ForeColor = System.Drawing.Color.Blue
        Me.InfoLabel10.Location = New System.Drawing.Point(56, 64)
        Me.InfoLabel10.Name = "Label7"
        Me.InfoLabel10.Size = New System.Drawing.Size(16, 16)
        Me.InfoLabel10.TabIndex = 5
        Me.InfoLabel10.Text = "青"
        Me.InfoLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.InfoLabel11.ForeColor = System.Drawing.Color.Lime
        Me.InfoLabel11.Location = New System.Drawing.Point(56, 48)
        Me.InfoLabel11.Name = "Label6"
        Me.InfoLabel11.Size = New System.Drawing.Size(16, 16)
        Me.InfoLabel11.TabIndex = 4
        Me.InfoLabel11.Text = "緑"
        Me.InfoLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScrollBarADDb
        '
        Me.ValueScrollBar2.Location = New System.Drawing.Point(72, 64)
        Me.ValueScrollBar2.Maximum = 109
        Me.ValueScrollBar2.Name = "HScrollBarADDb"
        Me.ValueScrollBar2.Size = New System.Drawing.Size(72, 16)
        Me.ValueScrollBar2.TabIndex = 3
        '
        'HScrollBarADDg
        '
        Me.ValueScrollBar3.Location = New System.Drawing.Point(72, 48)
        Me.ValueScrollBar3.Maximum = 109
        Me.ValueScrollBar3.Name = "HScrollBarADDg"
        Me.ValueScrollBar3.Size = New System.Drawing.Size(72, 16)
        Me.ValueScrollBar3.TabIndex = 2
        '
        'Label5
        '
        Me.InfoLabel12.ForeColor = System.Drawing.Color.Red
        Me.InfoLabel12.Location = New System.Drawing.Point(56, 32)
        Me.InfoLabel12.Name = "Label5"
        Me.InfoLabel12.Size = New System.Drawing.Size(16, 16)
        Me.InfoLabel12.TabIndex = 1
        Me.InfoLabel12.Text = "赤"
        Me.InfoLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScrollBarADDr
        '
        Me.ValueScrollBar4.Location = New System.Drawing.Point(72, 32)
        Me.ValueScrollBar4.Maximum = 109
        Me.ValueScrollBar4.Name = "HScrollBarADDr"
        Me.ValueScrollBar4.Size = New System.Drawing.Size(72, 16)
        Me.ValueScrollBar4.TabIndex = 0
        '
        'Label_IroTab
        '
        Me.LabelFifteen.BackColor = System.Drawing.Color.Red
        Me.LabelFifteen.Location = New System.Drawing.Point(64, 0)
        Me.LabelFifteen.Name = "Label_IroTab"
        Me.LabelFifteen.Size = New System.Drawing.Size(48, 40)
        Me.LabelFifteen.TabIndex = 35
        '
        'TabPage6
        '
        Me.TabPageTwo.Controls.Add(Me.ButtonSeven)
        Me.TabPageTwo.Controls.Add(Me.ButtonFive)
        Me.TabPageTwo.Controls.Add(Me.ButtonSix)
        Me.TabPageTwo.Controls.Add(Me.LabelFourteen)
        Me.TabPageTwo.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPageTwo.Location = New System.Drawing.Point(4, 40)
        Me.TabPageTwo.Name = "TabPage6"
        Me.TabPageTwo.Size = New System.Drawing.Size(168, 132)
        Me.TabPageTwo.TabIndex = 5
        Me.TabPageTwo.Text = "全体"
        Me.TabPageTwo.ToolTipText = "書込み画像に全体画像をコピーしたりします"
        Me.TabPageTwo.UseVisualStyleBackColor = True
        '
        'Label_ZentaiTab
        '
        Me.LabelFourteen.BackColor = System.Drawing.Color.Red
        Me.LabelFourteen.Location = New System.Drawing.Point(8, 8)
        Me.LabelFourteen.Name = "Label_ZentaiTab"
        Me.LabelFourteen.Size = New System.Drawing.Size(48, 40)
        Me.LabelFourteen.TabIndex = 34
        '
        'TabPage7
        '
        Me.TabPageThree.Controls.Add(Me.ButtonTwelve)
        Me.TabPageThree.Controls.Add(Me.ButtonEleven)
        Me.TabPageThree.Controls.Add(Me.ButtonTen)
        Me.TabPageThree.Controls.Add(Me.LabelTwelve)
        Me.TabPageThree.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPageThree.Location = New System.Drawing.Point(4, 40)
        Me.TabPageThree.Name = "TabPage7"
        Me.TabPageThree.Size = New System.Drawing.Size(168, 132)
        Me.TabPageThree.TabIndex = 6
        Me.TabPageThree.Text = "文字"
        Me.TabPageThree.ToolTipText = "書き込み画像に文字を設定します"
        Me.TabPageThree.UseVisualStyleBackColor = True
        '
        'Label_TabMoji
        '
        Me.LabelTwelve.BackColor = System.Drawing.Color.Red
        Me.LabelTwelve.Location = New System.Drawing.Point(8, 0)
        Me.LabelTwelve.Name = "Label_TabMoji"
        Me.LabelTwelve.Size = New System.Drawing.Size(48, 40)
        Me.LabelTwelve.TabIndex = 33
        '
        'TabPage3
        '
        Me.ThirdTabPage.Controls.Add(Me.ActionButton25)
        Me.ThirdTabPage.Controls.Add(Me.ActionButton26)
        Me.ThirdTabPage.Controls.Add(Me.ActionButton24)
        Me.ThirdTabPage.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ThirdTabPage.Location = New System.Drawing.Point(4, 40)
        Me.ThirdTabPage.Name = "TabPage3"
        Me.ThirdTabPage.Size = New System.Drawing.Size(168, 132)
        Me.ThirdTabPage.TabIndex = 2
        Me.ThirdTabPage.Text = "情報"
        Me.ThirdTabPage.ToolTipText = "読み込んだ画像の情報を表示します"
        Me.ThirdTabPage.UseVisualStyleBackColor = True
        '
        'Button_Version
        '
        Me.ActionButton25.Location = New System.Drawing.Point(16, 88)
        Me.ActionButton25.Name = "Button_Version"
        Me.ActionButton25.Size = New System.Drawing.Size(136, 32)
        Me.ActionButton25.TabIndex = 2
        Me.ActionButton25.Text = "バージョン情報"
        Me.ActionButton25.UseVisualStyleBackColor = True
        '
        'Button_MoveName
        '
        Me.ActionButton26.Location = New System.Drawing.Point(16, 48)
        Me.ActionButton26.Name = "Button_MoveName"
        Me.ActionButton26.Size = New System.Drawing.Size(136, 32)
        Me.ActionButton26.TabIndex = 1
        Me.ActionButton26.Text = "移動画像ファイル名"
        Me.ActionButton26.UseVisualStyleBackColor = True
        '
        'Button_ZentaiName
        '
        Me.ActionButton24.Location = New System.Drawing.Point(16, 8)
        Me.ActionButton24.Name = "Button_ZentaiName"
        Me.ActionButton24.Size = New System.Drawing.Size(136, 32)
        Me.ActionButton24.TabIndex = 0
        Me.ActionButton24.Text = "全体画像ファイル名"
        Me.ActionButton24.UseVisualStyleBackColor = True
        '
        'Label_modoru
        '
        Me.InfoLabel8.BackColor = System.Drawing.Color.Transparent
        Me.InfoLabel8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InfoLabel8.Location = New System.Drawing.Point(832, 264)
        Me.InfoLabel8.Name = "Label_modoru"
        Me.InfoLabel8.Size = New System.Drawing.Size(96, 24)
        Me.InfoLabel8.TabIndex = 40
        Me.InfoLabel8.Text = "　戻る"
        Me.InfoLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_ModoruIro
        '
        Me.InfoLabel9.BackColor = System.Drawing.Color.Blue
        Me.InfoLabel9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InfoLabel9.Location = New System.Drawing.Point(830, 262)
        Me.InfoLabel9.Name = "Label_ModoruIro"
        Me.InfoLabel9.Size = New System.Drawing.Size(148, 28)
        Me.InfoLabel9.TabIndex = 41
        '
        'Button3
        '
        Me.ButtonThirteen.Location = New System.Drawing.Point(808, 256)
        Me.ButtonThirteen.Name = "Button3"
        Me.ButtonThirteen.Size = New System.Drawing.Size(40, 40)
        Me.ButtonThirteen.TabIndex = 44
        Me.ButtonThirteen.Text = "Button3"
        Me.ButtonThirteen.UseVisualStyleBackColor = True
        Me.ButtonThirteen.Visible = False
        '
        'Label_Navi
        '
        Me.LabelEleven.AutoSize = True
        Me.LabelEleven.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEleven.Location = New System.Drawing.Point(8, 632)
        Me.LabelEleven.Name = "Label_Navi"
        Me.LabelEleven.Size = New System.Drawing.Size(49, 12)
        Me.LabelEleven.TabIndex = 45
        Me.LabelEleven.Text = "なび内容"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(996, 649)
        Me.Controls.Add(Me.InfoLabel2)
        Me.Controls.Add(Me.LabelSeventeen)
        Me.Controls.Add(Me.LabelEleven)
        Me.Controls.Add(Me.ButtonThirteen)
        Me.Controls.Add(Me.ButtonTwo)
        Me.Controls.Add(Me.ButtonOne)
        Me.Controls.Add(Me.ActionButton28)
        Me.Controls.Add(Me.ActionButton27)
        Me.Controls.Add(Me.InfoLabel8)
        Me.Controls.Add(Me.InfoLabel9)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.ActionButton17)
        Me.Controls.Add(Me.ActionButton22)
        Me.Controls.Add(Me.ActionButton21)
        Me.Controls.Add(Me.InfoLabel6)
        Me.Controls.Add(Me.ActionButton19)
        Me.Controls.Add(Me.ActionButton11)
        Me.Controls.Add(Me.ActionButton18)
        Me.Controls.Add(Me.InfoLabel4)
        Me.Controls.Add(Me.ValueScrollBar1)
        Me.Controls.Add(Me.ActionButton10)
        Me.Controls.Add(Me.OptionComboBox2)
        Me.Controls.Add(Me.ActionButton8)
        Me.Controls.Add(Me.ActionButton7)
        Me.Controls.Add(Me.ActionButton6)
        Me.Controls.Add(Me.ActionButton5)
        Me.Controls.Add(Me.ActionButton4)
        Me.Controls.Add(Me.InfoLabel1)
        Me.Controls.Add(Me.ActionButton3)
        Me.Controls.Add(Me.ActionButton2)
        Me.Controls.Add(Me.ActionButton1)
        Me.Controls.Add(Me.PreviewPictureBox)
        Me.Controls.Add(Me.InfoLabel3)
        Me.Controls.Add(Me.InfoLabel5)
        Me.Controls.Add(Me.HoverLabel1)
        Me.Controls.Add(Me.HoverLabel2)
        Me.Controls.Add(Me.HoverLabel3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Formメイン"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "半透明貼付 Ver1.12"
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabControl.ResumeLayout(False)
        Me.FirstTabPage.ResumeLayout(False)
        Me.SecondTabPage.ResumeLayout(False)
        Me.TabPageOne.ResumeLayout(False)
        Me.TabPageOne.PerformLayout()
        Me.FourthTabPage.ResumeLayout(False)
        Me.TabPageTwo.ResumeLayout(False)
        Me.TabPageThree.ResumeLayout(False)
        Me.ThirdTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PreviewPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ActionButton1 As System.Windows.Forms.Button
    Friend WithEvents ActionButton2 As System.Windows.Forms.Button
    Friend WithEvents ActionButton3 As System.Windows.Forms.Button
    Friend WithEvents InfoLabel1 As System.Windows.Forms.Label
    Friend WithEvents ActionButton4 As System.Windows.Forms.Button
    Friend WithEvents ActionButton5 As System.Windows.Forms.Button
    Friend WithEvents OpenImageDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ActionButton6 As System.Windows.Forms.Button
    Friend WithEvents ActionButton7 As System.Windows.Forms.Button
    Friend WithEvents SaveImageDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ActionButton8 As System.Windows.Forms.Button
    Friend WithEvents OptionComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents OptionComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents InfoLabel2 As System.Windows.Forms.Label
    Friend WithEvents ActionButton9 As System.Windows.Forms.Button
    Friend WithEvents ActionButton10 As System.Windows.Forms.Button
    Friend WithEvents ActionButton11 As System.Windows.Forms.Button
    Friend WithEvents HoverLabel1 As System.Windows.Forms.Label
    Friend WithEvents HoverLabel2 As System.Windows.Forms.Label
    Friend WithEvents InfoLabel3 As System.Windows.Forms.Label
    Friend WithEvents HelpToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ValueScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents ActionButton12 As System.Windows.Forms.Button
    Friend WithEvents ActionButton13 As System.Windows.Forms.Button
    Friend WithEvents ActionButton14 As System.Windows.Forms.Button
    Friend WithEvents ActionButton15 As System.Windows.Forms.Button
    Friend WithEvents HoverLabel3 As System.Windows.Forms.Label
    Friend WithEvents ActionButton16 As System.Windows.Forms.Button
    Friend WithEvents ActionButton17 As System.Windows.Forms.Button
    Friend WithEvents InfoLabel4 As System.Windows.Forms.Label
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents InfoLabel5 As System.Windows.Forms.Label
    Friend WithEvents ActionButton18 As System.Windows.Forms.Button
    Friend WithEvents ActionButton19 As System.Windows.Forms.Button
    Friend WithEvents ClickLabel1 As System.Windows.Forms.Label
    Friend WithEvents InfoLabel6 As System.Windows.Forms.Label
    Friend WithEvents ActionButton20 As System.Windows.Forms.Button
    Friend WithEvents ActionButton21 As System.Windows.Forms.Button
    Friend WithEvents ActionButton22 As System.Windows.Forms.Button
    Friend WithEvents ActionButton23 As System.Windows.Forms.Button
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents FirstTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SecondTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ThirdTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ActionButton24 As System.Windows.Forms.Button
    Friend WithEvents ActionButton25 As System.Windows.Forms.Button
    Friend WithEvents ActionButton26 As System.Windows.Forms.Button
    Friend WithEvents InfoLabel7 As System.Windows.Forms.Label
    Friend WithEvents ActionButton27 As System.Windows.Forms.Button
    Friend WithEvents ActionButton28 As System.Windows.Forms.Button
    Friend WithEvents InfoLabel8 As System.Windows.Forms.Label
    Friend WithEvents InfoLabel9 As System.Windows.Forms.Label
    Friend WithEvents FourthTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ValueScrollBar2 As System.Windows.Forms.HScrollBar
    Friend WithEvents ValueScrollBar3 As System.Windows.Forms.HScrollBar
    Friend WithEvents ValueScrollBar4 As System.Windows.Forms.HScrollBar
    Friend WithEvents InfoLabel10 As System.Windows.Forms.Label
    Friend WithEvents InfoLabel11 As System.Windows.Forms.Label
    Friend WithEvents InfoLabel12 As System.Windows.Forms.Label
    Friend WithEvents ClickLabel2 As System.Windows.Forms.Label
    Friend WithEvents ClickLabel3 As System.Windows.Forms.Label
    Friend WithEvents InfoLabel13 As System.Windows.Forms.Label
    Friend WithEvents InfoLabel14 As System.Windows.Forms.Label
    Friend WithEvents ValueScrollBar5 As System.Windows.Forms.HScrollBar
    Friend WithEvents ValueScrollBar6 As System.Windows.Forms.HScrollBar
    Friend WithEvents InfoLabel15 As System.Windows.Forms.Label
    Friend WithEvents ValueScrollBar7 As System.Windows.Forms.HScrollBar
    Friend WithEvents ClickLabel4 As System.Windows.Forms.Label
    Friend WithEvents InfoLabel16 As System.Windows.Forms.Label
    Friend WithEvents InfoLabel17 As System.Windows.Forms.Label
    Friend WithEvents ScrollBarOne As System.Windows.Forms.HScrollBar
    Friend WithEvents ScrollBarTwo As System.Windows.Forms.HScrollBar
    Friend WithEvents LabelOne As System.Windows.Forms.Label
    Friend WithEvents ScrollBarThree As System.Windows.Forms.HScrollBar
    Friend WithEvents LabelTwo As System.Windows.Forms.Label
    Friend WithEvents LabelThree As System.Windows.Forms.Label
    Friend WithEvents LabelFour As System.Windows.Forms.Label
    Friend WithEvents ScrollBarFour As System.Windows.Forms.HScrollBar
    Friend WithEvents ScrollBarFive As System.Windows.Forms.HScrollBar
    Friend WithEvents LabelFive As System.Windows.Forms.Label
    Friend WithEvents ScrollBarSix As System.Windows.Forms.HScrollBar
    Friend WithEvents LabelSix As System.Windows.Forms.Label
    Friend WithEvents LabelSeven As System.Windows.Forms.Label
    Friend WithEvents ButtonOne As System.Windows.Forms.Button
    Friend WithEvents ButtonTwo As System.Windows.Forms.Button
    Friend WithEvents TabPageOne As System.Windows.Forms.TabPage
    Friend WithEvents LabelEight As System.Windows.Forms.Label
    Friend WithEvents LabelNine As System.Windows.Forms.Label
    Friend WithEvents ScrollBarSeven As System.Windows.Forms.HScrollBar
    Friend WithEvents ScrollBarEight As System.Windows.Forms.HScrollBar
    Friend WithEvents ButtonThree As System.Windows.Forms.Button
    Friend WithEvents ButtonFour As System.Windows.Forms.Button
    Friend WithEvents LabelTen As System.Windows.Forms.Label
    Friend WithEvents TabPageTwo As System.Windows.Forms.TabPage
    Friend WithEvents ButtonFive As System.Windows.Forms.Button
    Friend WithEvents ButtonSix As System.Windows.Forms.Button
    Friend WithEvents ButtonSeven As System.Windows.Forms.Button
    Friend WithEvents ButtonEight As System.Windows.Forms.Button
    Friend WithEvents ButtonNine As System.Windows.Forms.Button
    Friend WithEvents ColorDialogOne As System.Windows.Forms.ColorDialog
    Friend WithEvents TabPageThree As System.Windows.Forms.TabPage
    Friend WithEvents ButtonTen As System.Windows.Forms.Button
    Friend WithEvents ButtonEleven As System.Windows.Forms.Button
    Friend WithEvents ButtonTwelve As System.Windows.Forms.Button
    Friend WithEvents ButtonThirteen As System.Windows.Forms.Button
    Friend WithEvents LabelEleven As System.Windows.Forms.Label
    Friend WithEvents LabelTwelve As System.Windows.Forms.Label
    Friend WithEvents LabelThirteen As System.Windows.Forms.Label
    Friend WithEvents LabelFourteen As System.Windows.Forms.Label
    Friend WithEvents LabelFifteen As System.Windows.Forms.Label
    Friend WithEvents LabelSixteen As System.Windows.Forms.Label
    Friend WithEvents LabelSeventeen As System.Windows.Forms.Label
    Friend WithEvents ButtonFourteen As System.Windows.Forms.Button
    Friend WithEvents ButtonFifteen As System.Windows.Forms.Button

End Class
