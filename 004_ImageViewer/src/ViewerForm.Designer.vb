<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewerForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewerForm))
        Me.PictureBox = New System.Windows.Forms.PictureBox()
        Me.MainContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.ShowLargeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowRightMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowLeftMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FontListBox = New System.Windows.Forms.ListBox()
        Me.ReadWorker = New System.ComponentModel.BackgroundWorker()
        Me.XmdComboBox = New System.Windows.Forms.ComboBox()
        Me.IconContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.TranslucentIconMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageFileNameMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolidMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpaqueMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransparentMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HiddenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecondSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SavePositionMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenSettingsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenSimpleButtonMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormalDisplayMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MultiDisplayMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FirstSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.HibernateMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForceExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtraMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecondComboBox = New System.Windows.Forms.ComboBox()
        Me.MdComboBox = New System.Windows.Forms.ComboBox()
        Me.SelectComboBox = New System.Windows.Forms.ComboBox()
        Me.SimpleMenuToggle = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainContextMenu.SuspendLayout()
        Me.IconContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox.ContextMenuStrip = Me.MainContextMenu
        Me.PictureBox.Location = New System.Drawing.Point(0, 24)
        Me.PictureBox.Name = "PictureBox1"
        Me.PictureBox.Size = New System.Drawing.Size(64, 72)
        Me.PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox.TabIndex = 0
        Me.PictureBox.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.MainContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowLargeMenuItem, Me.ShowRightMenuItem, Me.ShowLeftMenuItem, Me.CloseMenuItem})
        Me.MainContextMenu.Name = "ContextMenuStrip1"
        Me.MainContextMenu.Size = New System.Drawing.Size(137, 92)
        '
        '大きく表示ToolStripMenuItem
        '
        Me.ShowLargeMenuItem.Name = "大きく表示ToolStripMenuItem"
        Me.ShowLargeMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ShowLargeMenuItem.Text = "大きく表示"
        '
        '右に表示ToolStripMenuItem
        '
        Me.ShowRightMenuItem.Name = "右に表示ToolStripMenuItem"
        Me.ShowRightMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ShowRightMenuItem.Text = "右に表示"
        '
        '左に表示ToolStripMenuItem
        '
        Me.ShowLeftMenuItem.Name = "左に表示ToolStripMenuItem"
        Me.ShowLeftMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ShowLeftMenuItem.Text = "左に表示"
        '
        '閉じるToolStripMenuItem
        '
        Me.CloseMenuItem.Name = "閉じるToolStripMenuItem"
        Me.CloseMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.CloseMenuItem.Text = "閉じる"
        '
        'Timer2
        '
        Me.RefreshTimer.Interval = 5000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'lstFonts
        '
        Me.FontListBox.ItemHeight = 12
        Me.FontListBox.Location = New System.Drawing.Point(40, 8)
        Me.FontListBox.Name = "lstFonts"
        Me.FontListBox.Size = New System.Drawing.Size(192, 88)
        Me.FontListBox.TabIndex = 21
        '
        'ComboBoxXMD
        '
        Me.XmdComboBox.FormattingEnabled = True
        Me.XmdComboBox.Location = New System.Drawing.Point(240, 8)
        Me.XmdComboBox.Name = "ComboBoxXMD"
        Me.XmdComboBox.Size = New System.Drawing.Size(208, 20)
        Me.XmdComboBox.TabIndex = 22
        '
        'ContextMenuStripアイコン
        '
        Me.IconContextMenu.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.IconContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TranslucentIconMenuItem, Me.ImageFileNameMenuItem, Me.SecondSeparator, Me.SavePositionMenuItem, Me.OpenSettingsMenuItem, Me.OpenSimpleButtonMenuItem, Me.NormalDisplayMenuItem, Me.MultiDisplayMenuItem, Me.FirstSeparator, Me.HibernateMenuItem, Me.ForceExitMenuItem, Me.ExitMenuItem, Me.ExtraMenuItem})
        Me.IconContextMenu.Name = "ContextMenuStripアイコン"
        Me.IconContextMenu.Size = New System.Drawing.Size(185, 258)
        '
        '半透明ViewerのアイコンToolStripMenuItem
        '
        Me.TranslucentIconMenuItem.Enabled = False
        Me.TranslucentIconMenuItem.Name = "半透明ViewerのアイコンToolStripMenuItem"
        Me.TranslucentIconMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.TranslucentIconMenuItem.Text = "半透明Viewer"
        '
        '画像ファイル名ToolStripMenuItem
        '
        Me.ImageFileNameMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SolidMenuItem, Me.OpaqueMenuItem, Me.TransparentMenuItem, Me.HiddenMenuItem})
        Me.ImageFileNameMenuItem.ForeColor = System.Drawing.Color.Gray
        Me.ImageFileNameMenuItem.Name = "画像ファイル名ToolStripMenuItem"
        Me.ImageFileNameMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ImageFileNameMenuItem.Text = "画像ファイル名"
        '
        '不透明4ToolStripMenuItem
        '
        Me.SolidMenuItem.Name = "不透明4ToolStripMenuItem"
        Me.SolidMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.SolidMenuItem.Text = "不透明"
        '
        '非透過１ToolStripMenuItem
        '
        Me.OpaqueMenuItem.Name = "非透過１ToolStripMenuItem"
        Me.OpaqueMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.OpaqueMenuItem.Text = "非透過"
        '
        '透過２ToolStripMenuItem
        '
        Me.TransparentMenuItem.Name = "透過２ToolStripMenuItem"
        Me.TransparentMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.TransparentMenuItem.Text = "透過"
        '
        '非表示３ToolStripMenuItem
        '
        Me.HiddenMenuItem.Name = "非表示３ToolStripMenuItem"
        Me.HiddenMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.HiddenMenuItem.Text = "非表示"
        '
        'ToolStripSeparator2
        '
        Me.SecondSeparator.Name = "ToolStripSeparator2"
        Me.SecondSeparator.Size = New System.Drawing.Size(181, 6)
        '
        'このサイズで位置保存ToolStripMenuItem
        '
        Me.SavePositionMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SavePositionMenuItem.Name = "このサイズで位置保存ToolStripMenuItem"
        Me.SavePositionMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.SavePositionMenuItem.Text = "短切出力で位置保存"
        '
        '設定画面開くToolStripMenuItem
        '
        Me.OpenSettingsMenuItem.ForeColor = System.Drawing.Color.Red
        Me.OpenSettingsMenuItem.Name = "設定画面開くToolStripMenuItem"
        Me.OpenSettingsMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.OpenSettingsMenuItem.Text = "設定画面開く"
        '
        '簡易ボタン開くToolStripMenuItem
        '
        Me.OpenSimpleButtonMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.OpenSimpleButtonMenuItem.Name = "簡易ボタン開くToolStripMenuItem"
        Me.OpenSimpleButtonMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.OpenSimpleButtonMenuItem.Text = "簡易ボタン開く"
        '
        '通常ディスプレイ表示ToolStripMenuItem
        '
        Me.NormalDisplayMenuItem.CheckOnClick = True
        Me.NormalDisplayMenuItem.Name = "通常ディスプレイ表示ToolStripMenuItem"
        Me.NormalDisplayMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.NormalDisplayMenuItem.Text = "ﾒｲﾝﾃﾞｨｽﾌﾟﾚｲに表示"
        '
        'マルチディスプレイ表示ToolStripMenuItem
        '
        Me.MultiDisplayMenuItem.CheckOnClick = True
        Me.MultiDisplayMenuItem.Name = "マルチディスプレイ表示ToolStripMenuItem"
        Me.MultiDisplayMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.MultiDisplayMenuItem.Text = "ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲに表示"
        '
        'ToolStripSeparator1
        '
        Me.FirstSeparator.Name = "ToolStripSeparator1"
        Me.FirstSeparator.Size = New System.Drawing.Size(181, 6)
        '
        'Windowsの休止ToolStripMenuItem
        '
        Me.HibernateMenuItem.ForeColor = System.Drawing.Color.Green
        Me.HibernateMenuItem.Name = "Windowsの休止ToolStripMenuItem"
        Me.HibernateMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.HibernateMenuItem.Text = "Windowsの休止"
        '
        'Viewer強制終了ToolStripMenuItem
        '
        Me.ForceExitMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ForceExitMenuItem.Name = "Viewer強制終了ToolStripMenuItem"
        Me.ForceExitMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ForceExitMenuItem.Text = "全Viewer強制終了"
        Me.ForceExitMenuItem.Visible = False
        '
        'Viewer終了ToolStripMenuItem
        '
        Me.ExitMenuItem.ForeColor = System.Drawing.Color.Red
        Me.ExitMenuItem.Name = "Viewer終了ToolStripMenuItem"
        Me.ExitMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ExitMenuItem.Text = "Viewer終了"
        '
        'ToolStripMenuItem2
        '
        Me.ExtraMenuItem.Name = "ToolStripMenuItem2"
        Me.ExtraMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ExtraMenuItem.Text = "　"
        '
        'ComboBox22
        '
        Me.SecondComboBox.FormattingEnabled = True
        Me.SecondComboBox.Location = New System.Drawing.Point(240, 40)
        Me.SecondComboBox.Name = "ComboBox22"
        Me.SecondComboBox.Size = New System.Drawing.Size(208, 20)
        Me.SecondComboBox.TabIndex = 23
        '
        'ComboBoxMD
        '
        Me.MdComboBox.FormattingEnabled = True
        Me.MdComboBox.Location = New System.Drawing.Point(240, 72)
        Me.MdComboBox.Name = "ComboBoxMD"
        Me.MdComboBox.Size = New System.Drawing.Size(208, 20)
        Me.MdComboBox.TabIndex = 25
        '
        'ComboBox1Select
        '
        Me.SelectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectComboBox.FormattingEnabled = True
        Me.SelectComboBox.Location = New System.Drawing.Point(240, 104)
        Me.SelectComboBox.Name = "ComboBox1Select"
        Me.SelectComboBox.Size = New System.Drawing.Size(208, 20)
        Me.SelectComboBox.TabIndex = 26
        '
        'CheckBox簡易メニュー切替
        '
        Me.SimpleMenuToggle.AutoSize = True
        Me.SimpleMenuToggle.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SimpleMenuToggle.Location = New System.Drawing.Point(192, 160)
        Me.SimpleMenuToggle.Name = "CheckBox簡易メニュー切替"
        Me.SimpleMenuToggle.Size = New System.Drawing.Size(193, 20)
        Me.SimpleMenuToggle.TabIndex = 44
        Me.SimpleMenuToggle.Text = "表示/ｼﾝﾌﾟﾙ/全 切り替え"
        Me.SimpleMenuToggle.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(548, 237)
        Me.Controls.Add(Me.SimpleMenuToggle)
        Me.Controls.Add(Me.SelectComboBox)
        Me.Controls.Add(Me.MdComboBox)
        Me.Controls.Add(Me.SecondComboBox)
        Me.Controls.Add(Me.XmdComboBox)
        Me.Controls.Add(Me.FontListBox)
        Me.Controls.Add(Me.PictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMain"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "半透明Viewer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainContextMenu.ResumeLayout(False)
        Me.IconContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents MainContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CloseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowLargeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowRightMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowLeftMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FontListBox As System.Windows.Forms.ListBox
    Friend WithEvents ReadWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents XmdComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SecondComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MdComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SelectComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents IconContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TranslucentIconMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageFileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSimpleButtonMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NormalDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MultiDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HibernateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForceExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FirstSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SimpleMenuToggle As System.Windows.Forms.CheckBox
    Friend WithEvents OpaqueMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransparentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HiddenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolidMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SavePositionMenuItem As System.Windows.Forms.ToolStripMenuItem

    Public _trayIcon As NotifyIcon
    Private _currentFileName As String
    Private _settingsPath As String
    Private BasePath As String
    Private StartMemory As Long
    Private ResizeMemory As Long
    Private OverlayMemory As Long
    Private ScaleMemory As Long
    Public TempFilePath As String
    Public LastFrameMs As Integer
    Private _frameWaitMs As Integer

End Class
