<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorSettingsForm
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MonochromePanel = New System.Windows.Forms.Panel()
        Me.MonochromeTitleLabel = New System.Windows.Forms.Label()
        Me.MonochromeSwatchLabel = New System.Windows.Forms.Label()
        Me.MonochromeValueLabel = New System.Windows.Forms.Label()
        Me.MonochromeScrollBar = New System.Windows.Forms.HScrollBar()
        Me.MonochromeBorderLabel = New System.Windows.Forms.Label()
        Me.RedPanel = New System.Windows.Forms.Panel()
        Me.RedTitleLabel = New System.Windows.Forms.Label()
        Me.RedScrollBar = New System.Windows.Forms.HScrollBar()
        Me.RedPanelRedLabel = New System.Windows.Forms.Label()
        Me.RedGreenScrollBar = New System.Windows.Forms.HScrollBar()
        Me.RedBlueScrollBar = New System.Windows.Forms.HScrollBar()
        Me.RedPanelGreenLabel = New System.Windows.Forms.Label()
        Me.RedPanelBlueLabel = New System.Windows.Forms.Label()
        Me.RedValueLabel = New System.Windows.Forms.Label()
        Me.RedBlueValueLabel = New System.Windows.Forms.Label()
        Me.RedGreenValueLabel = New System.Windows.Forms.Label()
        Me.RedBorderLabel = New System.Windows.Forms.Label()
        Me.GreenPanel = New System.Windows.Forms.Panel()
        Me.GreenTitleLabel = New System.Windows.Forms.Label()
        Me.GreenRedScrollBar = New System.Windows.Forms.HScrollBar()
        Me.GreenPanelRedLabel = New System.Windows.Forms.Label()
        Me.GreenScrollBar = New System.Windows.Forms.HScrollBar()
        Me.GreenBlueScrollBar = New System.Windows.Forms.HScrollBar()
        Me.GreenPanelGreenLabel = New System.Windows.Forms.Label()
        Me.GreenPanelBlueLabel = New System.Windows.Forms.Label()
        Me.GreenRedValueLabel = New System.Windows.Forms.Label()
        Me.GreenBlueValueLabel = New System.Windows.Forms.Label()
        Me.GreenGreenValueLabel = New System.Windows.Forms.Label()
        Me.GreenBorderLabel = New System.Windows.Forms.Label()
        Me.BluePanel = New System.Windows.Forms.Panel()
        Me.BlueTitleLabel = New System.Windows.Forms.Label()
        Me.BlueRedScrollBar = New System.Windows.Forms.HScrollBar()
        Me.BluePanelRedLabel = New System.Windows.Forms.Label()
        Me.BlueGreenScrollBar = New System.Windows.Forms.HScrollBar()
        Me.BlueBlueScrollBar = New System.Windows.Forms.HScrollBar()
        Me.BluePanelGreenLabel = New System.Windows.Forms.Label()
        Me.BluePanelBlueLabel = New System.Windows.Forms.Label()
        Me.BlueRedValueLabel = New System.Windows.Forms.Label()
        Me.BlueBlueValueLabel = New System.Windows.Forms.Label()
        Me.BlueGreenValueLabel = New System.Windows.Forms.Label()
        Me.BlueBorderLabel = New System.Windows.Forms.Label()
        Me.AddPanel = New System.Windows.Forms.Panel()
        Me.AddWeakLabel = New System.Windows.Forms.Label()
        Me.AddStrengthScrollBar = New System.Windows.Forms.HScrollBar()
        Me.AddTitleLabel = New System.Windows.Forms.Label()
        Me.AddRedScrollBar = New System.Windows.Forms.HScrollBar()
        Me.AddPanelRedLabel = New System.Windows.Forms.Label()
        Me.AddGreenScrollBar = New System.Windows.Forms.HScrollBar()
        Me.AddBlueScrollBar = New System.Windows.Forms.HScrollBar()
        Me.AddPanelGreenLabel = New System.Windows.Forms.Label()
        Me.AddStrengthLabel = New System.Windows.Forms.Label()
        Me.AddPanelBlueLabel = New System.Windows.Forms.Label()
        Me.AddRedValueLabel = New System.Windows.Forms.Label()
        Me.AddBlueValueLabel = New System.Windows.Forms.Label()
        Me.AddGreenValueLabel = New System.Windows.Forms.Label()
        Me.AddBorderLabel = New System.Windows.Forms.Label()
        Me.AddCheckBox = New System.Windows.Forms.CheckBox()
        Me.ComponentCheckBox = New System.Windows.Forms.CheckBox()
        Me.LoadImageButton = New System.Windows.Forms.Button()
        Me.LoadPictureBox = New System.Windows.Forms.PictureBox()
        Me.ProcessedPictureBox = New System.Windows.Forms.PictureBox()
        Me.OpenImageDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ResetColorsButton = New System.Windows.Forms.Button()
        Me.UpdateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GrayChannelLabel = New System.Windows.Forms.Label()
        Me.RedChannelLabel = New System.Windows.Forms.Label()
        Me.GreenChannelLabel = New System.Windows.Forms.Label()
        Me.BlueChannelLabel = New System.Windows.Forms.Label()
        Me.MainComponentCheckBox = New System.Windows.Forms.CheckBox()
        Me.SepiaButton = New System.Windows.Forms.Button()
        Me.MonochromeButton = New System.Windows.Forms.Button()
        Me.SwapColorsButton = New System.Windows.Forms.Button()
        Me.LoadColorsRadio = New System.Windows.Forms.RadioButton()
        Me.SaveColorsRadio = New System.Windows.Forms.RadioButton()
        Me.Preview1PictureBox = New System.Windows.Forms.PictureBox()
        Me.Preview2PictureBox = New System.Windows.Forms.PictureBox()
        Me.Preview3PictureBox = New System.Windows.Forms.PictureBox()
        Me.Preview4PictureBox = New System.Windows.Forms.PictureBox()
        Me.Preview5PictureBox = New System.Windows.Forms.PictureBox()
        Me.OriginalColorsButton = New System.Windows.Forms.Button()
        Me.LoadColorsCheckBox = New System.Windows.Forms.CheckBox()
        Me.StartupKeepCheckBox = New System.Windows.Forms.CheckBox()
        Me.MonochromePanel.SuspendLayout()
        Me.RedPanel.SuspendLayout()
        Me.GreenPanel.SuspendLayout()
        Me.BluePanel.SuspendLayout()
        Me.AddPanel.SuspendLayout()
        CType(Me.LoadPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProcessedPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Preview1PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Preview2PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Preview3PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Preview4PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Preview5PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MonochromePanel
        '
        Me.MonochromePanel.Controls.Add(Me.MonochromeTitleLabel)
        Me.MonochromePanel.Controls.Add(Me.MonochromeSwatchLabel)
        Me.MonochromePanel.Controls.Add(Me.MonochromeValueLabel)
        Me.MonochromePanel.Controls.Add(Me.MonochromeScrollBar)
        Me.MonochromePanel.Controls.Add(Me.MonochromeBorderLabel)
        Me.MonochromePanel.Location = New System.Drawing.Point(16, 368)
        Me.MonochromePanel.Name = "Panel白黒"
        Me.MonochromePanel.Size = New System.Drawing.Size(360, 32)
        Me.MonochromePanel.TabIndex = 175
        '
        'MonochromeTitleLabel
        '
        Me.MonochromeTitleLabel.BackColor = System.Drawing.Color.Silver
        Me.MonochromeTitleLabel.ForeColor = System.Drawing.Color.White
        Me.MonochromeTitleLabel.Location = New System.Drawing.Point(16, 8)
        Me.MonochromeTitleLabel.Name = "Label2"
        Me.MonochromeTitleLabel.Size = New System.Drawing.Size(64, 16)
        Me.MonochromeTitleLabel.TabIndex = 167
        Me.MonochromeTitleLabel.Text = "白黒"
        Me.MonochromeTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MonochromeSwatchLabel
        '
        Me.MonochromeSwatchLabel.ForeColor = System.Drawing.Color.Black
        Me.MonochromeSwatchLabel.Location = New System.Drawing.Point(104, 8)
        Me.MonochromeSwatchLabel.Name = "Label4"
        Me.MonochromeSwatchLabel.Size = New System.Drawing.Size(16, 17)
        Me.MonochromeSwatchLabel.TabIndex = 168
        Me.MonochromeSwatchLabel.Text = "彩"
        Me.MonochromeSwatchLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MonochromeValueLabel
        '
        Me.MonochromeValueLabel.Location = New System.Drawing.Point(120, 8)
        Me.MonochromeValueLabel.Name = "Label白黒"
        Me.MonochromeValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.MonochromeValueLabel.TabIndex = 169
        Me.MonochromeValueLabel.Text = "000%"
        Me.MonochromeValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MonochromeScrollBar
        '
        Me.MonochromeScrollBar.Location = New System.Drawing.Point(160, 8)
        Me.MonochromeScrollBar.Maximum = 109
        Me.MonochromeScrollBar.Name = "HScrollBar白黒"
        Me.MonochromeScrollBar.Size = New System.Drawing.Size(160, 17)
        Me.MonochromeScrollBar.TabIndex = 165
        '
        'MonochromeBorderLabel
        '
        Me.MonochromeBorderLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MonochromeBorderLabel.Location = New System.Drawing.Point(0, 0)
        Me.MonochromeBorderLabel.Name = "Label1"
        Me.MonochromeBorderLabel.Size = New System.Drawing.Size(360, 32)
        Me.MonochromeBorderLabel.TabIndex = 166
        '
        'RedPanel
        '
        Me.RedPanel.Controls.Add(Me.RedTitleLabel)
        Me.RedPanel.Controls.Add(Me.RedScrollBar)
        Me.RedPanel.Controls.Add(Me.RedPanelRedLabel)
        Me.RedPanel.Controls.Add(Me.RedGreenScrollBar)
        Me.RedPanel.Controls.Add(Me.RedBlueScrollBar)
        Me.RedPanel.Controls.Add(Me.RedPanelGreenLabel)
        Me.RedPanel.Controls.Add(Me.RedPanelBlueLabel)
        Me.RedPanel.Controls.Add(Me.RedValueLabel)
        Me.RedPanel.Controls.Add(Me.RedBlueValueLabel)
        Me.RedPanel.Controls.Add(Me.RedGreenValueLabel)
        Me.RedPanel.Controls.Add(Me.RedBorderLabel)
        Me.RedPanel.Location = New System.Drawing.Point(16, 176)
        Me.RedPanel.Name = "Panel赤"
        Me.RedPanel.Size = New System.Drawing.Size(360, 64)
        Me.RedPanel.TabIndex = 174
        '
        'RedTitleLabel
        '
        Me.RedTitleLabel.BackColor = System.Drawing.Color.Red
        Me.RedTitleLabel.ForeColor = System.Drawing.Color.White
        Me.RedTitleLabel.Location = New System.Drawing.Point(16, 16)
        Me.RedTitleLabel.Name = "LabelRR"
        Me.RedTitleLabel.Size = New System.Drawing.Size(64, 32)
        Me.RedTitleLabel.TabIndex = 72
        Me.RedTitleLabel.Text = "赤成分"
        Me.RedTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RedScrollBar
        '
        Me.RedScrollBar.Location = New System.Drawing.Point(160, 8)
        Me.RedScrollBar.Maximum = 109
        Me.RedScrollBar.Name = "HScrollBarRRr"
        Me.RedScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.RedScrollBar.TabIndex = 66
        '
        'RedPanelRedLabel
        '
        Me.RedPanelRedLabel.ForeColor = System.Drawing.Color.Red
        Me.RedPanelRedLabel.Location = New System.Drawing.Point(104, 8)
        Me.RedPanelRedLabel.Name = "Label16"
        Me.RedPanelRedLabel.Size = New System.Drawing.Size(16, 16)
        Me.RedPanelRedLabel.TabIndex = 67
        Me.RedPanelRedLabel.Text = "赤"
        Me.RedPanelRedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RedGreenScrollBar
        '
        Me.RedGreenScrollBar.Location = New System.Drawing.Point(160, 24)
        Me.RedGreenScrollBar.Maximum = 109
        Me.RedGreenScrollBar.Name = "HScrollBarRRg"
        Me.RedGreenScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.RedGreenScrollBar.TabIndex = 68
        '
        'RedBlueScrollBar
        '
        Me.RedBlueScrollBar.Location = New System.Drawing.Point(160, 40)
        Me.RedBlueScrollBar.Maximum = 109
        Me.RedBlueScrollBar.Name = "HScrollBarRRb"
        Me.RedBlueScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.RedBlueScrollBar.TabIndex = 69
        '
        'RedPanelGreenLabel
        '
        Me.RedPanelGreenLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RedPanelGreenLabel.Location = New System.Drawing.Point(104, 24)
        Me.RedPanelGreenLabel.Name = "Label15"
        Me.RedPanelGreenLabel.Size = New System.Drawing.Size(16, 16)
        Me.RedPanelGreenLabel.TabIndex = 70
        Me.RedPanelGreenLabel.Text = "緑"
        Me.RedPanelGreenLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RedPanelBlueLabel
        '
        Me.RedPanelBlueLabel.ForeColor = System.Drawing.Color.Blue
        Me.RedPanelBlueLabel.Location = New System.Drawing.Point(104, 40)
        Me.RedPanelBlueLabel.Name = "Label14"
        Me.RedPanelBlueLabel.Size = New System.Drawing.Size(16, 16)
        Me.RedPanelBlueLabel.TabIndex = 71
        Me.RedPanelBlueLabel.Text = "青"
        Me.RedPanelBlueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RedValueLabel
        '
        Me.RedValueLabel.Location = New System.Drawing.Point(120, 8)
        Me.RedValueLabel.Name = "LabelRRr"
        Me.RedValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.RedValueLabel.TabIndex = 87
        Me.RedValueLabel.Text = "000%"
        Me.RedValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RedBlueValueLabel
        '
        Me.RedBlueValueLabel.Location = New System.Drawing.Point(120, 40)
        Me.RedBlueValueLabel.Name = "LabelRRb"
        Me.RedBlueValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.RedBlueValueLabel.TabIndex = 88
        Me.RedBlueValueLabel.Text = "000%"
        Me.RedBlueValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RedGreenValueLabel
        '
        Me.RedGreenValueLabel.Location = New System.Drawing.Point(120, 24)
        Me.RedGreenValueLabel.Name = "LabelRRg"
        Me.RedGreenValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.RedGreenValueLabel.TabIndex = 89
        Me.RedGreenValueLabel.Text = "000%"
        Me.RedGreenValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RedBorderLabel
        '
        Me.RedBorderLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.RedBorderLabel.Location = New System.Drawing.Point(0, 0)
        Me.RedBorderLabel.Name = "Label赤成分"
        Me.RedBorderLabel.Size = New System.Drawing.Size(360, 64)
        Me.RedBorderLabel.TabIndex = 96
        '
        'GreenPanel
        '
        Me.GreenPanel.Controls.Add(Me.GreenTitleLabel)
        Me.GreenPanel.Controls.Add(Me.GreenRedScrollBar)
        Me.GreenPanel.Controls.Add(Me.GreenPanelRedLabel)
        Me.GreenPanel.Controls.Add(Me.GreenScrollBar)
        Me.GreenPanel.Controls.Add(Me.GreenBlueScrollBar)
        Me.GreenPanel.Controls.Add(Me.GreenPanelGreenLabel)
        Me.GreenPanel.Controls.Add(Me.GreenPanelBlueLabel)
        Me.GreenPanel.Controls.Add(Me.GreenRedValueLabel)
        Me.GreenPanel.Controls.Add(Me.GreenBlueValueLabel)
        Me.GreenPanel.Controls.Add(Me.GreenGreenValueLabel)
        Me.GreenPanel.Controls.Add(Me.GreenBorderLabel)
        Me.GreenPanel.Location = New System.Drawing.Point(16, 240)
        Me.GreenPanel.Name = "Panel緑"
        Me.GreenPanel.Size = New System.Drawing.Size(360, 64)
        Me.GreenPanel.TabIndex = 173
        '
        'GreenTitleLabel
        '
        Me.GreenTitleLabel.BackColor = System.Drawing.Color.Lime
        Me.GreenTitleLabel.ForeColor = System.Drawing.Color.White
        Me.GreenTitleLabel.Location = New System.Drawing.Point(16, 16)
        Me.GreenTitleLabel.Name = "LabelGG"
        Me.GreenTitleLabel.Size = New System.Drawing.Size(64, 32)
        Me.GreenTitleLabel.TabIndex = 79
        Me.GreenTitleLabel.Text = "緑成分"
        Me.GreenTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GreenRedScrollBar
        '
        Me.GreenRedScrollBar.Location = New System.Drawing.Point(160, 8)
        Me.GreenRedScrollBar.Maximum = 109
        Me.GreenRedScrollBar.Name = "HScrollBarGGr"
        Me.GreenRedScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.GreenRedScrollBar.TabIndex = 73
        '
        'GreenPanelRedLabel
        '
        Me.GreenPanelRedLabel.ForeColor = System.Drawing.Color.Red
        Me.GreenPanelRedLabel.Location = New System.Drawing.Point(104, 8)
        Me.GreenPanelRedLabel.Name = "Label20"
        Me.GreenPanelRedLabel.Size = New System.Drawing.Size(16, 16)
        Me.GreenPanelRedLabel.TabIndex = 74
        Me.GreenPanelRedLabel.Text = "赤"
        Me.GreenPanelRedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GreenScrollBar
        '
        Me.GreenScrollBar.Location = New System.Drawing.Point(160, 24)
        Me.GreenScrollBar.Maximum = 109
        Me.GreenScrollBar.Name = "HScrollBarGGg"
        Me.GreenScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.GreenScrollBar.TabIndex = 75
        '
        'GreenBlueScrollBar
        '
        Me.GreenBlueScrollBar.Location = New System.Drawing.Point(160, 40)
        Me.GreenBlueScrollBar.Maximum = 109
        Me.GreenBlueScrollBar.Name = "HScrollBarGGb"
        Me.GreenBlueScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.GreenBlueScrollBar.TabIndex = 76
        '
        'GreenPanelGreenLabel
        '
        Me.GreenPanelGreenLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GreenPanelGreenLabel.Location = New System.Drawing.Point(104, 24)
        Me.GreenPanelGreenLabel.Name = "Label19"
        Me.GreenPanelGreenLabel.Size = New System.Drawing.Size(16, 16)
        Me.GreenPanelGreenLabel.TabIndex = 77
        Me.GreenPanelGreenLabel.Text = "緑"
        Me.GreenPanelGreenLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GreenPanelBlueLabel
        '
        Me.GreenPanelBlueLabel.ForeColor = System.Drawing.Color.Blue
        Me.GreenPanelBlueLabel.Location = New System.Drawing.Point(104, 40)
        Me.GreenPanelBlueLabel.Name = "Label18"
        Me.GreenPanelBlueLabel.Size = New System.Drawing.Size(16, 16)
        Me.GreenPanelBlueLabel.TabIndex = 78
        Me.GreenPanelBlueLabel.Text = "青"
        Me.GreenPanelBlueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GreenRedValueLabel
        '
        Me.GreenRedValueLabel.Location = New System.Drawing.Point(120, 8)
        Me.GreenRedValueLabel.Name = "LabelGGr"
        Me.GreenRedValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.GreenRedValueLabel.TabIndex = 90
        Me.GreenRedValueLabel.Text = "000%"
        Me.GreenRedValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GreenBlueValueLabel
        '
        Me.GreenBlueValueLabel.Location = New System.Drawing.Point(120, 40)
        Me.GreenBlueValueLabel.Name = "LabelGGb"
        Me.GreenBlueValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.GreenBlueValueLabel.TabIndex = 91
        Me.GreenBlueValueLabel.Text = "000%"
        Me.GreenBlueValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GreenGreenValueLabel
        '
        Me.GreenGreenValueLabel.Location = New System.Drawing.Point(120, 24)
        Me.GreenGreenValueLabel.Name = "LabelGGg"
        Me.GreenGreenValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.GreenGreenValueLabel.TabIndex = 92
        Me.GreenGreenValueLabel.Text = "000%"
        Me.GreenGreenValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GreenBorderLabel
        '
        Me.GreenBorderLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GreenBorderLabel.Location = New System.Drawing.Point(0, 0)
        Me.GreenBorderLabel.Name = "Label緑成分"
        Me.GreenBorderLabel.Size = New System.Drawing.Size(360, 64)
        Me.GreenBorderLabel.TabIndex = 97
        '
        'BluePanel
        '
        Me.BluePanel.Controls.Add(Me.BlueTitleLabel)
        Me.BluePanel.Controls.Add(Me.BlueRedScrollBar)
        Me.BluePanel.Controls.Add(Me.BluePanelRedLabel)
        Me.BluePanel.Controls.Add(Me.BlueGreenScrollBar)
        Me.BluePanel.Controls.Add(Me.BlueBlueScrollBar)
        Me.BluePanel.Controls.Add(Me.BluePanelGreenLabel)
        Me.BluePanel.Controls.Add(Me.BluePanelBlueLabel)
        Me.BluePanel.Controls.Add(Me.BlueRedValueLabel)
        Me.BluePanel.Controls.Add(Me.BlueBlueValueLabel)
        Me.BluePanel.Controls.Add(Me.BlueGreenValueLabel)
        Me.BluePanel.Controls.Add(Me.BlueBorderLabel)
        Me.BluePanel.Location = New System.Drawing.Point(16, 304)
        Me.BluePanel.Name = "Panel青"
        Me.BluePanel.Size = New System.Drawing.Size(360, 64)
        Me.BluePanel.TabIndex = 172
        '
        'BlueTitleLabel
        '
        Me.BlueTitleLabel.BackColor = System.Drawing.Color.Blue
        Me.BlueTitleLabel.ForeColor = System.Drawing.Color.White
        Me.BlueTitleLabel.Location = New System.Drawing.Point(16, 16)
        Me.BlueTitleLabel.Name = "LabelBB"
        Me.BlueTitleLabel.Size = New System.Drawing.Size(64, 33)
        Me.BlueTitleLabel.TabIndex = 86
        Me.BlueTitleLabel.Text = "青成分"
        Me.BlueTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BlueRedScrollBar
        '
        Me.BlueRedScrollBar.Location = New System.Drawing.Point(160, 8)
        Me.BlueRedScrollBar.Maximum = 109
        Me.BlueRedScrollBar.Name = "HScrollBarBBr"
        Me.BlueRedScrollBar.Size = New System.Drawing.Size(160, 17)
        Me.BlueRedScrollBar.TabIndex = 80
        '
        'BluePanelRedLabel
        '
        Me.BluePanelRedLabel.ForeColor = System.Drawing.Color.Red
        Me.BluePanelRedLabel.Location = New System.Drawing.Point(104, 8)
        Me.BluePanelRedLabel.Name = "Label12"
        Me.BluePanelRedLabel.Size = New System.Drawing.Size(16, 17)
        Me.BluePanelRedLabel.TabIndex = 81
        Me.BluePanelRedLabel.Text = "赤"
        Me.BluePanelRedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BlueGreenScrollBar
        '
        Me.BlueGreenScrollBar.Location = New System.Drawing.Point(160, 24)
        Me.BlueGreenScrollBar.Maximum = 109
        Me.BlueGreenScrollBar.Name = "HScrollBarBBg"
        Me.BlueGreenScrollBar.Size = New System.Drawing.Size(160, 17)
        Me.BlueGreenScrollBar.TabIndex = 82
        '
        'BlueBlueScrollBar
        '
        Me.BlueBlueScrollBar.Location = New System.Drawing.Point(160, 40)
        Me.BlueBlueScrollBar.Maximum = 109
        Me.BlueBlueScrollBar.Name = "HScrollBarBBb"
        Me.BlueBlueScrollBar.Size = New System.Drawing.Size(160, 17)
        Me.BlueBlueScrollBar.TabIndex = 83
        '
        'BluePanelGreenLabel
        '
        Me.BluePanelGreenLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BluePanelGreenLabel.Location = New System.Drawing.Point(104, 24)
        Me.BluePanelGreenLabel.Name = "Label11"
        Me.BluePanelGreenLabel.Size = New System.Drawing.Size(16, 17)
        Me.BluePanelGreenLabel.TabIndex = 84
        Me.BluePanelGreenLabel.Text = "緑"
        Me.BluePanelGreenLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BluePanelBlueLabel
        '
        Me.BluePanelBlueLabel.ForeColor = System.Drawing.Color.Blue
        Me.BluePanelBlueLabel.Location = New System.Drawing.Point(104, 40)
        Me.BluePanelBlueLabel.Name = "Label10"
        Me.BluePanelBlueLabel.Size = New System.Drawing.Size(16, 17)
        Me.BluePanelBlueLabel.TabIndex = 85
        Me.BluePanelBlueLabel.Text = "青"
        Me.BluePanelBlueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BlueRedValueLabel
        '
        Me.BlueRedValueLabel.Location = New System.Drawing.Point(120, 8)
        Me.BlueRedValueLabel.Name = "LabelBBr"
        Me.BlueRedValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.BlueRedValueLabel.TabIndex = 93
        Me.BlueRedValueLabel.Text = "000%"
        Me.BlueRedValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BlueBlueValueLabel
        '
        Me.BlueBlueValueLabel.Location = New System.Drawing.Point(120, 40)
        Me.BlueBlueValueLabel.Name = "LabelBBb"
        Me.BlueBlueValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.BlueBlueValueLabel.TabIndex = 94
        Me.BlueBlueValueLabel.Text = "000%"
        Me.BlueBlueValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BlueGreenValueLabel
        '
        Me.BlueGreenValueLabel.Location = New System.Drawing.Point(120, 24)
        Me.BlueGreenValueLabel.Name = "LabelBBg"
        Me.BlueGreenValueLabel.Size = New System.Drawing.Size(32, 16)
        Me.BlueGreenValueLabel.TabIndex = 95
        Me.BlueGreenValueLabel.Text = "000%"
        Me.BlueGreenValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BlueBorderLabel
        '
        Me.BlueBorderLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BlueBorderLabel.Location = New System.Drawing.Point(0, 0)
        Me.BlueBorderLabel.Name = "Label青成分"
        Me.BlueBorderLabel.Size = New System.Drawing.Size(360, 64)
        Me.BlueBorderLabel.TabIndex = 98
        '
        'AddPanel
        '
        Me.AddPanel.Controls.Add(Me.AddWeakLabel)
        Me.AddPanel.Controls.Add(Me.AddStrengthScrollBar)
        Me.AddPanel.Controls.Add(Me.AddTitleLabel)
        Me.AddPanel.Controls.Add(Me.AddRedScrollBar)
        Me.AddPanel.Controls.Add(Me.AddPanelRedLabel)
        Me.AddPanel.Controls.Add(Me.AddGreenScrollBar)
        Me.AddPanel.Controls.Add(Me.AddBlueScrollBar)
        Me.AddPanel.Controls.Add(Me.AddPanelGreenLabel)
        Me.AddPanel.Controls.Add(Me.AddStrengthLabel)
        Me.AddPanel.Controls.Add(Me.AddPanelBlueLabel)
        Me.AddPanel.Controls.Add(Me.AddRedValueLabel)
        Me.AddPanel.Controls.Add(Me.AddBlueValueLabel)
        Me.AddPanel.Controls.Add(Me.AddGreenValueLabel)
        Me.AddPanel.Controls.Add(Me.AddBorderLabel)
        Me.AddPanel.Location = New System.Drawing.Point(16, 88)
        Me.AddPanel.Name = "Panel加算"
        Me.AddPanel.Size = New System.Drawing.Size(357, 81)
        Me.AddPanel.TabIndex = 171
        '
        'AddWeakLabel
        '
        Me.AddWeakLabel.Location = New System.Drawing.Point(128, 56)
        Me.AddWeakLabel.Name = "Label色弱"
        Me.AddWeakLabel.Size = New System.Drawing.Size(32, 16)
        Me.AddWeakLabel.TabIndex = 178
        Me.AddWeakLabel.Text = "色弱"
        Me.AddWeakLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AddStrengthScrollBar
        '
        Me.AddStrengthScrollBar.Location = New System.Drawing.Point(160, 56)
        Me.AddStrengthScrollBar.Maximum = 109
        Me.AddStrengthScrollBar.Name = "HScrollBar加算強弱"
        Me.AddStrengthScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.AddStrengthScrollBar.TabIndex = 176
        Me.AddStrengthScrollBar.Value = 50
        '
        'AddTitleLabel
        '
        Me.AddTitleLabel.BackColor = System.Drawing.Color.Silver
        Me.AddTitleLabel.ForeColor = System.Drawing.Color.White
        Me.AddTitleLabel.Location = New System.Drawing.Point(16, 16)
        Me.AddTitleLabel.Name = "LabelADD"
        Me.AddTitleLabel.Size = New System.Drawing.Size(64, 48)
        Me.AddTitleLabel.TabIndex = 105
        Me.AddTitleLabel.Text = "加算"
        Me.AddTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AddRedScrollBar
        '
        Me.AddRedScrollBar.Location = New System.Drawing.Point(160, 8)
        Me.AddRedScrollBar.Maximum = 109
        Me.AddRedScrollBar.Minimum = -100
        Me.AddRedScrollBar.Name = "HScrollBarADDr"
        Me.AddRedScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.AddRedScrollBar.TabIndex = 99
        '
        'AddPanelRedLabel
        '
        Me.AddPanelRedLabel.ForeColor = System.Drawing.Color.Red
        Me.AddPanelRedLabel.Location = New System.Drawing.Point(104, 8)
        Me.AddPanelRedLabel.Name = "Label5"
        Me.AddPanelRedLabel.Size = New System.Drawing.Size(16, 16)
        Me.AddPanelRedLabel.TabIndex = 100
        Me.AddPanelRedLabel.Text = "赤"
        Me.AddPanelRedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AddGreenScrollBar
        '
        Me.AddGreenScrollBar.Location = New System.Drawing.Point(160, 24)
        Me.AddGreenScrollBar.Maximum = 109
        Me.AddGreenScrollBar.Minimum = -100
        Me.AddGreenScrollBar.Name = "HScrollBarADDg"
        Me.AddGreenScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.AddGreenScrollBar.TabIndex = 101
        '
        'AddBlueScrollBar
        '
        Me.AddBlueScrollBar.Location = New System.Drawing.Point(160, 40)
        Me.AddBlueScrollBar.Maximum = 109
        Me.AddBlueScrollBar.Minimum = -100
        Me.AddBlueScrollBar.Name = "HScrollBarADDb"
        Me.AddBlueScrollBar.Size = New System.Drawing.Size(160, 16)
        Me.AddBlueScrollBar.TabIndex = 102
        '
        'AddPanelGreenLabel
        '
        Me.AddPanelGreenLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AddPanelGreenLabel.Location = New System.Drawing.Point(104, 24)
        Me.AddPanelGreenLabel.Name = "Label6"
        Me.AddPanelGreenLabel.Size = New System.Drawing.Size(16, 16)
        Me.AddPanelGreenLabel.TabIndex = 103
        Me.AddPanelGreenLabel.Text = "緑"
        Me.AddPanelGreenLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AddStrengthLabel
        '
        Me.AddStrengthLabel.Location = New System.Drawing.Point(320, 56)
        Me.AddStrengthLabel.Name = "Label色強"
        Me.AddStrengthLabel.Size = New System.Drawing.Size(32, 16)
        Me.AddStrengthLabel.TabIndex = 177
        Me.AddStrengthLabel.Text = "色強"
        Me.AddStrengthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AddPanelBlueLabel
        '
        Me.AddPanelBlueLabel.ForeColor = System.Drawing.Color.Blue
        Me.AddPanelBlueLabel.Location = New System.Drawing.Point(104, 40)
        Me.AddPanelBlueLabel.Name = "Label7"
        Me.AddPanelBlueLabel.Size = New System.Drawing.Size(16, 16)
        Me.AddPanelBlueLabel.TabIndex = 104
        Me.AddPanelBlueLabel.Text = "青"
        Me.AddPanelBlueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AddRedValueLabel
        '
        Me.AddRedValueLabel.Location = New System.Drawing.Point(112, 8)
        Me.AddRedValueLabel.Name = "LabelADDr"
        Me.AddRedValueLabel.Size = New System.Drawing.Size(40, 16)
        Me.AddRedValueLabel.TabIndex = 106
        Me.AddRedValueLabel.Text = "000%"
        Me.AddRedValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AddBlueValueLabel
        '
        Me.AddBlueValueLabel.Location = New System.Drawing.Point(112, 40)
        Me.AddBlueValueLabel.Name = "LabelADDb"
        Me.AddBlueValueLabel.Size = New System.Drawing.Size(40, 16)
        Me.AddBlueValueLabel.TabIndex = 107
        Me.AddBlueValueLabel.Text = "000%"
        Me.AddBlueValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AddGreenValueLabel
        '
        Me.AddGreenValueLabel.Location = New System.Drawing.Point(112, 24)
        Me.AddGreenValueLabel.Name = "LabelADDg"
        Me.AddGreenValueLabel.Size = New System.Drawing.Size(40, 16)
        Me.AddGreenValueLabel.TabIndex = 108
        Me.AddGreenValueLabel.Text = "000%"
        Me.AddGreenValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AddBorderLabel
        '
        Me.AddBorderLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AddBorderLabel.Location = New System.Drawing.Point(0, 0)
        Me.AddBorderLabel.Name = "Label加算変更"
        Me.AddBorderLabel.Size = New System.Drawing.Size(360, 80)
        Me.AddBorderLabel.TabIndex = 109
        '
        'AddCheckBox
        '
        Me.AddCheckBox.AutoSize = True
        Me.AddCheckBox.Checked = True
        Me.AddCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AddCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AddCheckBox.Location = New System.Drawing.Point(16, 56)
        Me.AddCheckBox.Name = "CheckBox加算変更"
        Me.AddCheckBox.Size = New System.Drawing.Size(108, 24)
        Me.AddCheckBox.TabIndex = 179
        Me.AddCheckBox.Text = "加算変更"
        Me.AddCheckBox.UseVisualStyleBackColor = True
        '
        'ComponentCheckBox
        '
        Me.ComponentCheckBox.AutoSize = True
        Me.ComponentCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComponentCheckBox.Location = New System.Drawing.Point(136, 56)
        Me.ComponentCheckBox.Name = "CheckBox成分変更"
        Me.ComponentCheckBox.Size = New System.Drawing.Size(108, 24)
        Me.ComponentCheckBox.TabIndex = 180
        Me.ComponentCheckBox.Text = "成分変更"
        Me.ComponentCheckBox.UseVisualStyleBackColor = True
        '
        'LoadImageButton
        '
        Me.LoadImageButton.Location = New System.Drawing.Point(592, 352)
        Me.LoadImageButton.Name = "Button画像読み込み"
        Me.LoadImageButton.Size = New System.Drawing.Size(88, 40)
        Me.LoadImageButton.TabIndex = 181
        Me.LoadImageButton.Text = "画像読み込み"
        Me.LoadImageButton.UseVisualStyleBackColor = True
        '
        'LoadPictureBox
        '
        Me.LoadPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LoadPictureBox.Location = New System.Drawing.Point(768, 328)
        Me.LoadPictureBox.Name = "PictureBox読み込み"
        Me.LoadPictureBox.Size = New System.Drawing.Size(96, 96)
        Me.LoadPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LoadPictureBox.TabIndex = 182
        Me.LoadPictureBox.TabStop = False
        '
        'ProcessedPictureBox
        '
        Me.ProcessedPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ProcessedPictureBox.Location = New System.Drawing.Point(568, 8)
        Me.ProcessedPictureBox.Name = "PictureBox加工後"
        Me.ProcessedPictureBox.Size = New System.Drawing.Size(288, 288)
        Me.ProcessedPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ProcessedPictureBox.TabIndex = 183
        Me.ProcessedPictureBox.TabStop = False
        '
        'OpenImageDialog
        '
        Me.OpenImageDialog.FileName = "OpenFileDialog1"
        '
        'ResetColorsButton
        '
        Me.ResetColorsButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ResetColorsButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResetColorsButton.Location = New System.Drawing.Point(16, 8)
        Me.ResetColorsButton.Name = "Button色リセット"
        Me.ResetColorsButton.Size = New System.Drawing.Size(64, 40)
        Me.ResetColorsButton.TabIndex = 184
        Me.ResetColorsButton.Text = "リセット"
        Me.ResetColorsButton.UseVisualStyleBackColor = False
        '
        'UpdateTimer
        '
        Me.UpdateTimer.Enabled = True
        '
        'GrayChannelLabel
        '
        Me.GrayChannelLabel.BackColor = System.Drawing.Color.Gray
        Me.GrayChannelLabel.Location = New System.Drawing.Point(552, 392)
        Me.GrayChannelLabel.Name = "Label_c灰"
        Me.GrayChannelLabel.Size = New System.Drawing.Size(48, 48)
        Me.GrayChannelLabel.TabIndex = 185
        Me.GrayChannelLabel.Visible = False
        '
        'RedChannelLabel
        '
        Me.RedChannelLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RedChannelLabel.Location = New System.Drawing.Point(608, 392)
        Me.RedChannelLabel.Name = "Label_c赤"
        Me.RedChannelLabel.Size = New System.Drawing.Size(48, 48)
        Me.RedChannelLabel.TabIndex = 186
        Me.RedChannelLabel.Visible = False
        '
        'GreenChannelLabel
        '
        Me.GreenChannelLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GreenChannelLabel.Location = New System.Drawing.Point(664, 392)
        Me.GreenChannelLabel.Name = "Label_c緑"
        Me.GreenChannelLabel.Size = New System.Drawing.Size(48, 48)
        Me.GreenChannelLabel.TabIndex = 187
        Me.GreenChannelLabel.Visible = False
        '
        'BlueChannelLabel
        '
        Me.BlueChannelLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BlueChannelLabel.Location = New System.Drawing.Point(720, 392)
        Me.BlueChannelLabel.Name = "Label_c青"
        Me.BlueChannelLabel.Size = New System.Drawing.Size(48, 48)
        Me.BlueChannelLabel.TabIndex = 188
        Me.BlueChannelLabel.Visible = False
        '
        'MainComponentCheckBox
        '
        Me.MainComponentCheckBox.AutoSize = True
        Me.MainComponentCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainComponentCheckBox.Location = New System.Drawing.Point(256, 56)
        Me.MainComponentCheckBox.Name = "CheckBox主成分のみ"
        Me.MainComponentCheckBox.Size = New System.Drawing.Size(122, 24)
        Me.MainComponentCheckBox.TabIndex = 189
        Me.MainComponentCheckBox.Text = "主成分のみ"
        Me.MainComponentCheckBox.UseVisualStyleBackColor = True
        '
        'SepiaButton
        '
        Me.SepiaButton.BackColor = System.Drawing.Color.Khaki
        Me.SepiaButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SepiaButton.Location = New System.Drawing.Point(232, 8)
        Me.SepiaButton.Name = "Buttonセピア"
        Me.SepiaButton.Size = New System.Drawing.Size(64, 40)
        Me.SepiaButton.TabIndex = 191
        Me.SepiaButton.Text = "セピア"
        Me.SepiaButton.UseVisualStyleBackColor = False
        '
        'MonochromeButton
        '
        Me.MonochromeButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.MonochromeButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MonochromeButton.Location = New System.Drawing.Point(160, 8)
        Me.MonochromeButton.Name = "Button白黒"
        Me.MonochromeButton.Size = New System.Drawing.Size(64, 40)
        Me.MonochromeButton.TabIndex = 190
        Me.MonochromeButton.Text = "白黒"
        Me.MonochromeButton.UseVisualStyleBackColor = False
        '
        'SwapColorsButton
        '
        Me.SwapColorsButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.SwapColorsButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SwapColorsButton.Location = New System.Drawing.Point(304, 8)
        Me.SwapColorsButton.Name = "Button色交換"
        Me.SwapColorsButton.Size = New System.Drawing.Size(64, 40)
        Me.SwapColorsButton.TabIndex = 192
        Me.SwapColorsButton.Text = "色交換"
        Me.SwapColorsButton.UseVisualStyleBackColor = False
        '
        'LoadColorsRadio
        '
        Me.LoadColorsRadio.AutoSize = True
        Me.LoadColorsRadio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LoadColorsRadio.Location = New System.Drawing.Point(528, 56)
        Me.LoadColorsRadio.Name = "RadioButton色読み込み"
        Me.LoadColorsRadio.Size = New System.Drawing.Size(87, 24)
        Me.LoadColorsRadio.TabIndex = 193
        Me.LoadColorsRadio.Text = "色読込"
        Me.LoadColorsRadio.UseVisualStyleBackColor = True
        '
        'SaveColorsRadio
        '
        Me.SaveColorsRadio.AutoSize = True
        Me.SaveColorsRadio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SaveColorsRadio.Location = New System.Drawing.Point(528, 80)
        Me.SaveColorsRadio.Name = "RadioButton色保存"
        Me.SaveColorsRadio.Size = New System.Drawing.Size(87, 24)
        Me.SaveColorsRadio.TabIndex = 194
        Me.SaveColorsRadio.Text = "色保存"
        Me.SaveColorsRadio.UseVisualStyleBackColor = True
        '
        'Preview1PictureBox
        '
        Me.Preview1PictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Preview1PictureBox.Location = New System.Drawing.Point(392, 88)
        Me.Preview1PictureBox.Name = "PictureBox1"
        Me.Preview1PictureBox.Size = New System.Drawing.Size(72, 56)
        Me.Preview1PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Preview1PictureBox.TabIndex = 196
        Me.Preview1PictureBox.TabStop = False
        '
        'Preview2PictureBox
        '
        Me.Preview2PictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Preview2PictureBox.Location = New System.Drawing.Point(392, 152)
        Me.Preview2PictureBox.Name = "PictureBox2"
        Me.Preview2PictureBox.Size = New System.Drawing.Size(72, 56)
        Me.Preview2PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Preview2PictureBox.TabIndex = 197
        Me.Preview2PictureBox.TabStop = False
        '
        'Preview3PictureBox
        '
        Me.Preview3PictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Preview3PictureBox.Location = New System.Drawing.Point(392, 216)
        Me.Preview3PictureBox.Name = "PictureBox3"
        Me.Preview3PictureBox.Size = New System.Drawing.Size(72, 56)
        Me.Preview3PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Preview3PictureBox.TabIndex = 198
        Me.Preview3PictureBox.TabStop = False
        '
        'Preview4PictureBox
        '
        Me.Preview4PictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Preview4PictureBox.Location = New System.Drawing.Point(392, 280)
        Me.Preview4PictureBox.Name = "PictureBox4"
        Me.Preview4PictureBox.Size = New System.Drawing.Size(72, 56)
        Me.Preview4PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Preview4PictureBox.TabIndex = 199
        Me.Preview4PictureBox.TabStop = False
        '
        'Preview5PictureBox
        '
        Me.Preview5PictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Preview5PictureBox.Location = New System.Drawing.Point(392, 344)
        Me.Preview5PictureBox.Name = "PictureBox5"
        Me.Preview5PictureBox.Size = New System.Drawing.Size(72, 56)
        Me.Preview5PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Preview5PictureBox.TabIndex = 200
        Me.Preview5PictureBox.TabStop = False
        '
        'OriginalColorsButton
        '
        Me.OriginalColorsButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OriginalColorsButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OriginalColorsButton.Location = New System.Drawing.Point(88, 8)
        Me.OriginalColorsButton.Name = "Button元色"
        Me.OriginalColorsButton.Size = New System.Drawing.Size(64, 40)
        Me.OriginalColorsButton.TabIndex = 201
        Me.OriginalColorsButton.Text = "元色"
        Me.OriginalColorsButton.UseVisualStyleBackColor = False
        '
        'LoadColorsCheckBox
        '
        Me.LoadColorsCheckBox.AutoSize = True
        Me.LoadColorsCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LoadColorsCheckBox.Location = New System.Drawing.Point(384, 56)
        Me.LoadColorsCheckBox.Name = "CheckBox色読込"
        Me.LoadColorsCheckBox.Size = New System.Drawing.Size(88, 24)
        Me.LoadColorsCheckBox.TabIndex = 202
        Me.LoadColorsCheckBox.Text = "色読込"
        Me.LoadColorsCheckBox.UseVisualStyleBackColor = True
        '
        'StartupKeepCheckBox
        '
        Me.StartupKeepCheckBox.AutoSize = True
        Me.StartupKeepCheckBox.Location = New System.Drawing.Point(376, 16)
        Me.StartupKeepCheckBox.Name = "CheckBox起動時常にこの色合いにする"
        Me.StartupKeepCheckBox.Size = New System.Drawing.Size(104, 28)
        Me.StartupKeepCheckBox.TabIndex = 203
        Me.StartupKeepCheckBox.Text = "起動時 常に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "この色合いにする"
        Me.StartupKeepCheckBox.UseVisualStyleBackColor = True
        '
        'ColorSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(481, 410)
        Me.Controls.Add(Me.StartupKeepCheckBox)
        Me.Controls.Add(Me.LoadColorsCheckBox)
        Me.Controls.Add(Me.OriginalColorsButton)
        Me.Controls.Add(Me.Preview5PictureBox)
        Me.Controls.Add(Me.Preview4PictureBox)
        Me.Controls.Add(Me.Preview3PictureBox)
        Me.Controls.Add(Me.Preview2PictureBox)
        Me.Controls.Add(Me.Preview1PictureBox)
        Me.Controls.Add(Me.SaveColorsRadio)
        Me.Controls.Add(Me.LoadColorsRadio)
        Me.Controls.Add(Me.SwapColorsButton)
        Me.Controls.Add(Me.SepiaButton)
        Me.Controls.Add(Me.MonochromeButton)
        Me.Controls.Add(Me.MainComponentCheckBox)
        Me.Controls.Add(Me.BlueChannelLabel)
        Me.Controls.Add(Me.GreenChannelLabel)
        Me.Controls.Add(Me.RedChannelLabel)
        Me.Controls.Add(Me.GrayChannelLabel)
        Me.Controls.Add(Me.ResetColorsButton)
        Me.Controls.Add(Me.ProcessedPictureBox)
        Me.Controls.Add(Me.LoadPictureBox)
        Me.Controls.Add(Me.LoadImageButton)
        Me.Controls.Add(Me.ComponentCheckBox)
        Me.Controls.Add(Me.AddCheckBox)
        Me.Controls.Add(Me.MonochromePanel)
        Me.Controls.Add(Me.RedPanel)
        Me.Controls.Add(Me.GreenPanel)
        Me.Controls.Add(Me.BluePanel)
        Me.Controls.Add(Me.AddPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(408, 200)
        Me.Name = "Form色変更"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "色合い設定"
        Me.TopMost = True
        Me.MonochromePanel.ResumeLayout(False)
        Me.RedPanel.ResumeLayout(False)
        Me.GreenPanel.ResumeLayout(False)
        Me.BluePanel.ResumeLayout(False)
        Me.AddPanel.ResumeLayout(False)
        CType(Me.LoadPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProcessedPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Preview1PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Preview2PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Preview3PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Preview4PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Preview5PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MonochromePanel As System.Windows.Forms.Panel
    Friend WithEvents MonochromeTitleLabel As System.Windows.Forms.Label
    Friend WithEvents MonochromeSwatchLabel As System.Windows.Forms.Label
    Friend WithEvents MonochromeValueLabel As System.Windows.Forms.Label
    Friend WithEvents MonochromeScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents MonochromeBorderLabel As System.Windows.Forms.Label
    Friend WithEvents RedPanel As System.Windows.Forms.Panel
    Friend WithEvents RedTitleLabel As System.Windows.Forms.Label
    Friend WithEvents RedScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents RedPanelRedLabel As System.Windows.Forms.Label
    Friend WithEvents RedGreenScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents RedBlueScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents RedPanelGreenLabel As System.Windows.Forms.Label
    Friend WithEvents RedPanelBlueLabel As System.Windows.Forms.Label
    Friend WithEvents RedValueLabel As System.Windows.Forms.Label
    Friend WithEvents RedBlueValueLabel As System.Windows.Forms.Label
    Friend WithEvents RedGreenValueLabel As System.Windows.Forms.Label
    Friend WithEvents RedBorderLabel As System.Windows.Forms.Label
    Friend WithEvents GreenPanel As System.Windows.Forms.Panel
    Friend WithEvents GreenTitleLabel As System.Windows.Forms.Label
    Friend WithEvents GreenRedScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents GreenPanelRedLabel As System.Windows.Forms.Label
    Friend WithEvents GreenScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents GreenBlueScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents GreenPanelGreenLabel As System.Windows.Forms.Label
    Friend WithEvents GreenPanelBlueLabel As System.Windows.Forms.Label
    Friend WithEvents GreenRedValueLabel As System.Windows.Forms.Label
    Friend WithEvents GreenBlueValueLabel As System.Windows.Forms.Label
    Friend WithEvents GreenGreenValueLabel As System.Windows.Forms.Label
    Friend WithEvents GreenBorderLabel As System.Windows.Forms.Label
    Friend WithEvents BluePanel As System.Windows.Forms.Panel
    Friend WithEvents BlueTitleLabel As System.Windows.Forms.Label
    Friend WithEvents BlueRedScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents BluePanelRedLabel As System.Windows.Forms.Label
    Friend WithEvents BlueGreenScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents BlueBlueScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents BluePanelGreenLabel As System.Windows.Forms.Label
    Friend WithEvents BluePanelBlueLabel As System.Windows.Forms.Label
    Friend WithEvents BlueRedValueLabel As System.Windows.Forms.Label
    Friend WithEvents BlueBlueValueLabel As System.Windows.Forms.Label
    Friend WithEvents BlueGreenValueLabel As System.Windows.Forms.Label
    Friend WithEvents BlueBorderLabel As System.Windows.Forms.Label
    Friend WithEvents AddPanel As System.Windows.Forms.Panel
    Friend WithEvents AddTitleLabel As System.Windows.Forms.Label
    Friend WithEvents AddRedScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents AddPanelRedLabel As System.Windows.Forms.Label
    Friend WithEvents AddGreenScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents AddBlueScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents AddPanelGreenLabel As System.Windows.Forms.Label
    Friend WithEvents AddPanelBlueLabel As System.Windows.Forms.Label
    Friend WithEvents AddRedValueLabel As System.Windows.Forms.Label
    Friend WithEvents AddBlueValueLabel As System.Windows.Forms.Label
    Friend WithEvents AddGreenValueLabel As System.Windows.Forms.Label
    Friend WithEvents AddBorderLabel As System.Windows.Forms.Label
    Friend WithEvents AddStrengthLabel As System.Windows.Forms.Label
    Friend WithEvents AddStrengthScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents AddWeakLabel As System.Windows.Forms.Label
    Friend WithEvents AddCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ComponentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LoadImageButton As System.Windows.Forms.Button
    Friend WithEvents LoadPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ProcessedPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents OpenImageDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ResetColorsButton As System.Windows.Forms.Button
    Friend WithEvents UpdateTimer As System.Windows.Forms.Timer
    Friend WithEvents GrayChannelLabel As System.Windows.Forms.Label
    Friend WithEvents RedChannelLabel As System.Windows.Forms.Label
    Friend WithEvents GreenChannelLabel As System.Windows.Forms.Label
    Friend WithEvents BlueChannelLabel As System.Windows.Forms.Label
    Friend WithEvents MainComponentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SepiaButton As System.Windows.Forms.Button
    Friend WithEvents MonochromeButton As System.Windows.Forms.Button
    Friend WithEvents SwapColorsButton As System.Windows.Forms.Button
    Friend WithEvents LoadColorsRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SaveColorsRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Preview1PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Preview2PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Preview3PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Preview4PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Preview5PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents OriginalColorsButton As System.Windows.Forms.Button
    Friend WithEvents LoadColorsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StartupKeepCheckBox As System.Windows.Forms.CheckBox

End Class
