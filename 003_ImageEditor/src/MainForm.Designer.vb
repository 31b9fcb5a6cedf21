<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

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

    Friend WithEvents PictureBoxMain As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button_sinki As System.Windows.Forms.Button
    Friend WithEvents Label_Size As System.Windows.Forms.Label
    Friend WithEvents Button_Write As System.Windows.Forms.Button
    Friend WithEvents Button_MoveCGload As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button_ZentaiLoad As System.Windows.Forms.Button
    Friend WithEvents Button_ZentaiSave As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button_kome As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label_debug As System.Windows.Forms.Label
    Friend WithEvents Button_waku As System.Windows.Forms.Button
    Friend WithEvents Button_Modoru As System.Windows.Forms.Button
    Friend WithEvents Button_Hojosen As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents Button_Kaiten As System.Windows.Forms.Button
    Friend WithEvents Button_maru As System.Windows.Forms.Button
    Friend WithEvents Button_Sikaku As System.Windows.Forms.Button
    Friend WithEvents Button_MaruBokasi As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button_Idou As System.Windows.Forms.Button
    Friend WithEvents Button_KakudoZero As System.Windows.Forms.Button
    Friend WithEvents Label_Toumeido As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label_Tenmetu As System.Windows.Forms.Label
    Friend WithEvents Button_KariLoad As System.Windows.Forms.Button
    Friend WithEvents Button_KariOnOff As System.Windows.Forms.Button
    Friend WithEvents Label_Arai As System.Windows.Forms.Label
    Friend WithEvents Label_Sozai As System.Windows.Forms.Label
    Friend WithEvents Button_Kirinuki As System.Windows.Forms.Button
    Friend WithEvents Button_QuickSave As System.Windows.Forms.Button
    Friend WithEvents Button_Clear As System.Windows.Forms.Button
    Friend WithEvents Button_masikaku As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Button_ZentaiName As System.Windows.Forms.Button
    Friend WithEvents Button_Version As System.Windows.Forms.Button
    Friend WithEvents Button_MoveName As System.Windows.Forms.Button
    Friend WithEvents Label_tenmetuTabKjou As System.Windows.Forms.Label
    Friend WithEvents Button_ModosiPlus As System.Windows.Forms.Button
    Friend WithEvents Button_ModosiMinus As System.Windows.Forms.Button
    Friend WithEvents Label_modoru As System.Windows.Forms.Label
    Friend WithEvents Label_ModoruIro As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents HScrollBarADDb As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBarADDg As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBarADDr As System.Windows.Forms.HScrollBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabelADD As System.Windows.Forms.Label
    Friend WithEvents LabelGG As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents HScrollBarGGb As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBarGGg As System.Windows.Forms.HScrollBar
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents HScrollBarGGr As System.Windows.Forms.HScrollBar
    Friend WithEvents LabelRR As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents HScrollBarRRb As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBarRRg As System.Windows.Forms.HScrollBar
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents HScrollBarRRr As System.Windows.Forms.HScrollBar
    Friend WithEvents LabelBB As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents HScrollBarBBb As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBarBBg As System.Windows.Forms.HScrollBar
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents HScrollBarBBr As System.Windows.Forms.HScrollBar
    Friend WithEvents LabelColReset As System.Windows.Forms.Label
    Friend WithEvents LabelHikaku As System.Windows.Forms.Label
    Friend WithEvents Button_Cyuusin As System.Windows.Forms.Button
    Friend WithEvents Button_Pittari As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents HScrollBarSoto As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBarUti As System.Windows.Forms.HScrollBar
    Friend WithEvents Button_MaruBokasi2 As System.Windows.Forms.Button
    Friend WithEvents Button_Hutoumei2 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Button_全体色合い As System.Windows.Forms.Button
    Friend WithEvents Button_全体_書込画像 As System.Windows.Forms.Button
    Friend WithEvents Button_KiriItiHosei As System.Windows.Forms.Button
    Friend WithEvents ButtonGaisyuuToumei As System.Windows.Forms.Button
    Friend WithEvents Button_Beta As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents Button_moji As System.Windows.Forms.Button
    Friend WithEvents Button_MojiColor As System.Windows.Forms.Button
    Friend WithEvents Button_MojiKakomiColor As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label_Navi As System.Windows.Forms.Label
    Friend WithEvents Label_TabMoji As System.Windows.Forms.Label
    Friend WithEvents Label_KiriTab As System.Windows.Forms.Label
    Friend WithEvents Label_ZentaiTab As System.Windows.Forms.Label
    Friend WithEvents Label_IroTab As System.Windows.Forms.Label
    Friend WithEvents Label_TabArai As System.Windows.Forms.Label
    Friend WithEvents Label_NaviName As System.Windows.Forms.Label
    Friend WithEvents Button_LRreverse As System.Windows.Forms.Button
    Friend WithEvents Button_Ana As System.Windows.Forms.Button

    Public SingleInstanceMutex As System.Threading.Mutex
    Private _previewBitmap As Bitmap = New Bitmap(80, 60)
    Private _workBitmap As Bitmap
    Public SavedSnapshot As Bitmap
    Public WorkingCopy As Bitmap
    Public EditedImage As Bitmap = New Bitmap(80, 60)
    Private _baseImage As Bitmap
    Private _backupImage As Bitmap
    Private _imageWidth As Integer
    Private _imageHeight As Integer
    Private _quarterWidth As Single
    Private _quarterHeight As Single
    Private _fitWidth As Boolean
    Private _frameIndex As Integer
    Private _frameCount As Integer
    Private _centerX As Single
    Private _centerY As Single
    Private _halfWidth As Single
    Private _halfHeight As Single
    Private _isFlipped As Boolean
    Private _cornerX1 As Single
    Private _brightnessLevel As Single
    Private _contrastLevel As Single
    Private _cornerY2 As Single
    Private _cropLeft As Integer
    Private _cropTop As Integer
    Private _fitToWindow As Boolean
    Private _isLoaded As Boolean
    Private _lastSizeIndex As Integer
    Private _isFrameOn As Boolean
    Private _isGridOn As Boolean
    Private _initialFolder As String
    Private _defaultFileName As String
    Private _autoLoadPath As String
    Private _isFullClearAllowed As Boolean
    Public _cachedImage As Bitmap
    Private _alphaValue As Integer = 255
    Private _rotationAngle As Single = 0.0F
    Private IsHighlighted As Boolean = False
    Private _isAntiAliased As Boolean
    Public ActiveTool As Integer
    Private _isPasting As Boolean
    Private _isPreviewing As Boolean
    Private _pasteText As String
    Private _isAutoLoad As Boolean
    Private _isItalic As Boolean
    Private _isLocked As Boolean
    Private _fillTransparent As Boolean
    Private _isHighlighted As Boolean
    Public RightLimitX As Integer
    Public BottomLimitY As Integer
    Public LeftLimitX As Integer
    Public SelectionTop As Integer
    Private ScaledOffsetX As Integer
    Private ScaledOffsetY As Integer
    Private AnchorX As Integer
    Private AnchorY As Integer
    Private _defaultText As String = "初期状態"
    Private _currentSource As String = _defaultText
    Private _currentTitle As String = _defaultText
    Private _tempFolder As String
    Private _historyIndex As Integer = 0
    Private _historyLimit As Integer = 0
    Private _skipLoadQuestion As Boolean = False
    Public _colorMatrix As System.Drawing.Imaging.ColorMatrix
    Public _applyingChanges As Boolean = False
    Public _filteredImage As Bitmap = New Bitmap(1, 1)
    Private _blendStart As Integer
    Private _blendEnd As Integer
    Private _hasBlended As Boolean = False
    Private _hasSelection As Boolean = False
    Private _isSymmetric As Boolean = False
    Private _colorPickerOn As Boolean = False
    Private _backgroundColor As Color = Color.White
    Private _isEraseMode As Boolean = False
    Private _filterPending As Boolean = False
    Private ViewerFilePath As String
    Private _isReady As Boolean = False
    Public _blinkCount As Integer = 0
    Public _alphaChanged As Boolean = False
    Public _isTopMost As Boolean
    Public _brushSize As Integer
    Public _borderWidth As Integer
    Public _copyBitmap As Bitmap = New Bitmap(16, 16)
    Public _hitMap(_copyBitmap.Width, _copyBitmap.Height) As Boolean
    Public _isClipboardValid As Boolean
    Public _shadowColor As Color
    Public _pasteLabel As String = "貼り付け文字"
    Public _pasteLabelBackup As String = _pasteLabel
    Public _defaultFontSize As Integer = 50
    Public _fontName As String = Control.DefaultFont.Name
    Public _isPreviewLocked As Boolean
    Public _isKeepAspect As Boolean
    Public _isSmoothEdges As Boolean
    Public _isFastMode As Boolean
    Public _primaryColor As Color = Color.Black
    Public _gridColor As Color = Color.Gray
    Public _gridLineWidth As Integer = 5
    Public _isSaveAsPng As Boolean = False
    Public _isOverwriteAllowed As Boolean
    Public _isModified As Boolean = False
    Private _canEditText As Boolean = False
    Public CutoutHelpPath As String = "即切抜Win11.chm"
    Public PasteHelpPath As String = "半透明貼付.chm"
    Public _manualFileName As String = "半透明貼付説明書.txt"
    Public SaveFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\半透明貼付"
    Public BaseFileName As String = "貼付CG"
    Public ImageFilterPattern As String = "*.png;*.jpg;*.jpeg;*.bmp;*.tif;*.tiff;*.gif;*.dib;*.jpe;*.jfif;*.wmf;*.emf;*.exif"
    Public ActionCount As Integer
    Public _textStep As Integer
    Public ContrastLevel As Integer
    Public SharpenLevel As Integer
    Public BlurLevel As Integer
    Public EditStep As Integer
    Public ToolState As Integer
    Public MenuSelection As Integer
    Private _isStarted As Boolean = False
    Private _mouseDownX As Integer
    Private _mouseDownY As Integer
    Private _lastClickTime As DateTime = Now
    Private _isTimerRunning As Boolean = False
    Private _currentFilePath As String
    Public FontScale As Single = 1.0F
    Public ScaleFactor As Single = 1.0F
    Private _sizeLabel As Label = New Label()
    Private _debugLabel As Label = New Label()
    Private _isBusy As Boolean = False
    Private BaseClientWidth As Integer = ClientSize.Width
    Private BaseClientHeight As Integer = ClientSize.Height
    Private IsPanelActive As Boolean = False
    Private _appDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\DragDrop"
    Public _shapeSettingsFile As String = "形状切抜設定4.dat"
    Private SetupMarkerPath As String = _appDataFolder & "\短切Folda作成後.dat"
    Public DropHintText As String
    Public ShortcutHotkey As String
    Public ShortcutWindowStyle As FormWindowState = FormWindowState.Minimized
    Public ShortcutWorkingDirectory As String
    Public ShortcutArguments As String

End Class
