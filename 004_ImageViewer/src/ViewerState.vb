' Holds the viewer's process-wide state as public module fields: flags, counters, paths built from
' special folders, placeholder bitmaps and ready-made form instances, all created when the module
' first initializes. A small set of helpers works on that shared state. Cursor switching is keyed
' on IsCursorDefault. Modal messages are queued on StatusLogInstance, then an ExitTimerForm blocks
' before the result is read back. A per-second check raises an idle alarm. Image loading and WebP
' saving run external decoder and encoder executables in WebpFolder, passing data through fixed
' temporary file names there; IsLoadFailed and IsAnimatedFrame report the outcome of the last
' load.
Option Explicit On '//////変数の定義を要求する


''' <summary>
''' Module fields are initialized in declaration order the first time any member is touched, so a
''' field whose initializer reads another field (StartupFlagFileName, WebpBlockFileName,
''' DecoderFullPath) must stay below the field it reads, or it would see Nothing and build a wrong
''' path.
''' </summary>
Module ViewerState

    Public IsDirty As Boolean
    Public IsHidden As Boolean
    Public IsTopMost As Boolean
    Public IsFullScreen As Boolean


    Public IsTransparent As Boolean
    Public IsDragging As Boolean

    Public IsZoomed As Boolean

    ''' <summary>
    ''' Captured once, when the module initializes, not each time it is read; LastAccess,
    ''' CaptureDate and DialogDate are taken at that same moment.
    ''' </summary>
    Public StartTime As Date = Now
    Private Const FlagOn As Boolean = True
    Private Const FlagOff As Boolean = False

    ''' <summary>
    ''' The string literal is converted to a Date when the module initializes, and that implicit
    ''' conversion follows the current culture's date parsing rules.
    ''' </summary>
    Public ExpiryDate As Date = "2026/06/21 09:30:00"
    Public DisplayTitle As String = "あべし"


    Public IsEnabled As Boolean = True
    Public IsDebugMode As Boolean = False
    Public IsPaused As Boolean = False

    Public IsLocked As Boolean = False
    Public IsSaved As Boolean = False


    Public IsLoading As Boolean = False
    Public IsAnimating As Boolean
    Public IsSlideshow As Boolean

    Public IsMenuOpen As Boolean
    Public IsCached As Boolean
    Public IsScrolling As Boolean
    ''' <summary>
    ''' VB array bounds are inclusive, so (6) gives seven RectPair slots, indices 0 through 6, each
    ''' starting with two empty rectangles.
    ''' </summary>
    Public RectPairs(6) As RectPair
    Public IsRotated As Boolean = False
    Public MaxHistory As Integer = 5
    Public IsSorted As Boolean = False

    Public IsMuted As Boolean
    Public IsAutoPlay As Boolean = False
    Public IsBorderless As Boolean = False
    Public IsPreview As Boolean = False
    Public IsCompact As Boolean = False

    Public ZoomX As Single
    Public ZoomY As Single


    Public CanvasWidth As Integer
    Public CanvasHeight As Integer

    Public ScaleX As Single
    Public ScaleY As Single
    Public OffsetX As Integer
    Public OffsetY As Integer
    Public PanX As Single
    Public PanY As Single


    Public Thumbnail As Bitmap

    Public IsStartupShown As Boolean = True
    Public IsFirstRun As Boolean = False
    Public IsUpdatePending As Boolean = False
    ''' <summary>
    ''' Pairs a screen's full bounds with its working area; as a structure it is copied by value, so
    ''' changing a copy taken from RectPairs leaves the array element unchanged.
    ''' </summary>
    Public Structure RectPair
        Public ScreenBounds As Rectangle
        Public ScreenWorkingArea As Rectangle
    End Structure

    Public CurrentIndex As Integer
    Public TotalCount As Integer
    Public SelectedIndex As Integer
    Public PreviousIndex As Integer
    Public NextIndex As Integer
    Public RepeatCount As Integer
    Public FrameIndex As Integer
    Public FrameCount As Integer
    Public DelayMs As Integer
    Public LoopCount As Integer
    Public Opacity As Integer
    Public Brightness As Integer
    Public Contrast As Integer
    Public Saturation As Integer
    Public Gamma As Integer

    Public RedLevel As Integer
    Public GreenLevel As Integer
    Public BlueLevel As Integer
    Public AlphaLevel As Integer
    Public ThresholdLevel As Integer
    Public [Step] As Integer
    Public MinSize As Integer
    Public MaxSize As Integer


    Public DefaultSize As Integer

    Public IsWindowed As Boolean = False
    Public IsHovering As Boolean = False
    ''' <summary>
    ''' These state images start as 4x4 blank bitmaps so they are never Nothing before real artwork
    ''' is assigned; fields declared without New, such as IconTooltip or IconRotateLeft, do start as
    ''' Nothing and need a check before use.
    ''' </summary>
    Public ImageNormal As New Bitmap(4, 4)
    Public ImageHover As New Bitmap(4, 4)
    Public ImagePressed As New Bitmap(4, 4)
    Public ImageDisabled As New Bitmap(4, 4)
    Public ImageChecked As New Bitmap(4, 4)
    Public ImageLarge As New Bitmap(10, 10)

    Public FilePath As String
    Public FolderPath As String
    Public ListPath As String
    Public ConfigPath As String
    Public LogPath As String
    Public IsChanged As Boolean = False


    Public LastValue As Object = False

    Public IsBusy As Boolean
    Public IsReady As Boolean

    Public RetryCount As Integer
    Public IsOverlay As Boolean
    Public IsStopped As Boolean
    Public IconNormal As New Bitmap(4, 4)
    Public IconHover As New Bitmap(4, 4)
    Public IconPressed As New Bitmap(4, 4)
    Public IconDisabled As New Bitmap(4, 4)
    Public IconChecked As New Bitmap(4, 4)
    Public IconActive As New Bitmap(4, 4)
    Public IconInactive As New Bitmap(4, 4)
    Public IconSelected As New Bitmap(4, 4)
    Public IconTooltip As Bitmap
    Public IconFocus As New Bitmap(4, 4)
    Public IconWarning As New Bitmap(4, 4)

    ''' <summary>
    ''' Declared As Object, so member access on it is late-bound and resolved at run time rather
    ''' than checked against Bitmap at compile time.
    ''' </summary>
    Public IconLarge As Object = New Bitmap(48, 48)
    Public IconRotateLeft As Bitmap
    Public IconRotateRight As Bitmap
    Public IconZoomIn As Bitmap
    Public IconZoomOut As Bitmap
    Public IconPrevious As Bitmap
    Public IconNext As Bitmap
    Public IconPlay As Bitmap
    Public IconPause As Bitmap
    Public IconStop As New Bitmap(4, 4)
    Public IconSave As New Bitmap(4, 4)
    Public IconOpen As New Bitmap(4, 4)
    Public IconDelete As New Bitmap(4, 4)
    Public IconCopy As New Bitmap(4, 4)
    Public IconPaste As New Bitmap(4, 4)
    Public IconUndo As New Bitmap(4, 4)
    Public IconRedo As New Bitmap(4, 4)
    Public IconSettings As New Bitmap(4, 4)
    Public IconAbout As New Bitmap(96, 96)
    Public IconHelp As Bitmap
    Public IconClose As New Bitmap(4, 4)
    Public IconMinimize As New Bitmap(4, 4)
    Public IconMaximize As New Bitmap(4, 4)
    Public IconRestore As New Bitmap(4, 4)
    Public IconPin As New Bitmap(4, 4)
    Public IconUnpin As New Bitmap(4, 4)
    Public IconSearch As Bitmap
    Public IconFolder As New Bitmap(40, 40)
    Public IconFile As New Bitmap(40, 40)
    Public IsToolbarVisible As Boolean = False
    ''' <summary>
    ''' RecentFiles(0) holds exactly one element and SupportedExtensions(5) six, all starting as
    ''' Nothing.
    ''' </summary>
    Public RecentFiles(0) As String
    Public SupportedExtensions(5) As String

    Public LastFolder As String
    Public PreviewImage As Bitmap

    Public IsGridShown As Boolean = False
    Public IsRulerShown As Boolean = False

    Public GridSpacing As Integer
    Public GridOffset As Integer
    Public IsSnapEnabled As Boolean = False

    Public IsAntialiased As Boolean = False

    Public IsSmoothed As Boolean = False
    Public IsSharpened As Boolean = False
    Public IsInverted As Boolean
    Public IsGrayscale As Boolean = False

    Public IsSepia As Boolean = False

    Public IsNegative As Boolean = False
    Public FilterName As String
    Public PresetName As String

    ''' <summary>
    ''' 255 is the top of an 8-bit colour channel, so AlphaMax and RedMax with MinAlpha give the 0
    ''' to 255 channel range.
    ''' </summary>
    Public AlphaMax As Integer = 255
    Public RedMax As Integer = 255
    Public MinAlpha As Integer = 0
    Public IsLoopingEnabled As Boolean = False
    Public IsReverseOrder As Boolean = False

    Public LabelText As String
    Public TooltipText As String
    Public WindowX As Integer = 0
    Public WindowY As Integer = 0
    Public FadeSpeed As Single = 1
    Public IsFadeEnabled As Boolean = False
    Public IsAutoHide As Boolean = False
    Public IsAlwaysOnTop As Boolean = False
    Public LastAccess As Date = Now
    Public IsTrackingEnabled As Boolean = True
    Public IsHistoryEnabled As Boolean = True
    Public IsWebpAllowed As Boolean = False
    Public IsCacheEnabled As Boolean = False
    Public ColumnWidth As Integer = 1
    Public ColumnIndex As Integer = 0
    Public IsRowSelect As Boolean = True
    Public IsEditable As Boolean = False
    Public IsMultiSelect As Boolean = False
    Public IsConfirmDelete As Boolean = False
    Public IsHighlighted As Boolean = False
    Public HighlightColor As Color = System.Drawing.Color.Red
    Public IsBlinking As Boolean = False
    Public BlinkRate As Integer = 100
    Public IsAudioOn As Boolean = True
    Public IsClickSound As Boolean = True
    Public IsWheelZoom As Boolean = False
    Public IsKeyRepeat As Boolean = True
    Public IsDoubleClick As Boolean = True

    Public IsCursorHidden As Boolean = False
    Public IsCursorLocked As Boolean = False
    Public IsSmoothScroll As Boolean = False
    Public IsTitleVisible As Boolean = False
    Public IsBorderVisible As Boolean = False
    Public IsShadowEnabled As Boolean = False
    Public IsRoundedCorners As Boolean = False
    Public IsIconVisible As Boolean = False
    Public TickCount As Integer = 0
    Public HoverCount As Integer = 0
    Public ClickCount As Integer = 0
    Public IsLogEnabled As Boolean = True
    Public IsBackupEnabled As Boolean = True
    ''' <summary>
    ''' Starts one day before the module's initialization time rather than at it.
    ''' </summary>
    Public LastBackup As Date = DateAdd(DateInterval.Day, -1, Now)
    Public IsAutoSave As Boolean = True

    Public IsSecureMode As Boolean = False
    Public ScaleFactor As Single
    Public MinScale As Single
    Public MaxScale As Single
    Public DpiScale As Single
    Public RotationAngle As Single
    Public IsRotationLocked As Boolean = False
    ''' <summary>
    ''' Reads the screen cursor position once at initialization; it does not follow later mouse
    ''' movement.
    ''' </summary>
    Public LastCursorPosition As Point = Cursor.Position
    ''' <summary>
    ''' The path ends in a name fragment with no trailing separator, so StartupFlagFileName, which
    ''' appends a backslash and a file name, lands inside a folder whose name is this fragment.
    ''' </summary>
    Public AppDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"
    Public IsPointerMoved As Boolean = False


    Public IsMouseDown As Boolean = False
    Public IsKeyDown As Boolean = False

    Public IsModifierDown As Boolean = False

    Public IsCursorWrapped As Boolean = False

    Public IsCursorFrozen As Boolean = False
    Public MouseX As Integer
    Public MouseY As Integer
    Public DragStartX As Integer
    Public DragStartY As Integer
    Public DragEndX As Integer
    Public DragEndY As Integer
    Public SelectStartX As Integer
    Public SelectStartY As Integer
    Public SelectEndX As Integer
    Public SelectEndY As Integer
    Public ViewportX As Integer
    Public ViewportY As Integer
    Public ViewportWidth As Integer
    Public ViewportHeight As Integer
    Public ClipX As Integer
    Public ClipY As Integer
    Public ClipWidth As Integer
    Public ClipHeight As Integer
    Public PaddingLeft As Integer
    Public PaddingTop As Integer
    Public PaddingRight As Integer
    Public PaddingBottom As Integer
    Public MarginLeft As Integer
    Public MarginTop As Integer
    Public ZoomLevels(4) As Integer
    Public ZoomSteps(4) As Integer
    Public RecentIndices(4) As Integer
    Public HistoryCounts(4) As Integer
    Public IsHistoryFull As Boolean = False
    Public HistoryHead As Integer = 2
    Public HistoryTail As Integer = 0
    Public IsHistoryBusy As Boolean = False
    Public HistoryCursor As Integer = 0
    Public HistoryRatio As Single = 0
    Public PageNumber As Integer
    Public PageSize As Integer = 5
    Public IsPagingEnabled As Boolean = False
    Public PageOffset As Integer = 0
    Public PageRatio As Single = 0

    Public IsPageLocked As Boolean = False
    Public PageCountCache As Integer

    Public IsPageCached As Boolean = False
    Public SortKey As Integer
    Public SortDirection As Integer
    Public FilterMode As Integer
    Public FilterLevel As Integer
    Public SearchHits As Integer
    Public SearchStart As Integer
    Public SearchEnd As Integer
    Public ReplaceCount As Integer
    Public UndoDepth As Integer
    Public RedoDepth As Integer
    Public HistoryLimit As Integer
    Public ExportQuality As Integer
    Public ExportWidth As Integer
    Public ExportHeight As Integer
    Public IsExportSquare As Boolean = False
    Public IsExportAnimated As Boolean = False
    Public ExportFolder As String
    Public ExportPrefix As String

    Public ExportSuffix As String
    Public IsExportOverwrite As Boolean = False
    Public IsExportConfirmed As Boolean = False
    Public IsExportRecursive As Boolean = False
    Public IsExportHidden As Boolean = False
    Public SettingsFileName As String = "Viewer初期設定.dat"
    Public IsSettingsLoaded As Boolean = False
    Public IsSettingsDirty As Boolean = False
    Public IsSettingsLocked As Boolean = False
    Public IsSettingsAutoLoad As Boolean = True
    Public DefaultImageName As String = "画像1.jpg"
    Public EmptyValue As String = ""

    Public SettingsVersion As Integer
    Public SettingsDate As Date
    Public Separator As String = " "
    Public IsLegacyMode As Boolean = False
    Public IsPrecise As Boolean = True
    Public IsAnchored As Boolean = True
    Public IsPinned As Boolean = False
    Public IsStretched As Boolean = False
    Public IsTiled As Boolean = False
    Public IsCentered As Boolean = False
    Public IsFitted As Boolean = False
    Public IsFilled As Boolean = False
    Public IsCropped As Boolean = False
    Public CropText As String = ""
    Public CropPadding As Integer = 20
    Public IsCropLocked As Boolean = False
    Public PicListExtension As String = ".PicList"
    Public GifListExtension As String = ".GifList"
    Public IsListLoaded As Boolean = False
    Public IsListDirty As Boolean = False

    Public DefaultCommand As String = "XYZ"
    Public IsCommandRunning As Boolean = False
    Public IsCommandQueued As Boolean = False


    Public IsCommandCancelled As Boolean = False

    Public CommandScale As Single
    Public CommandRatio As Single
    Public IsCommandHidden As Boolean = False
    Public CommandLabel As String
    Public CommandHint As String
    Public CommandKey As String
    Public CommandName As String
    Public CommandArgs As String


    Public LayoutColumns As Integer = 1

    Public LayoutRows As Integer = 1
    Public LayoutSpacing As Single
    Public IsLayoutVertical As Boolean = False
    Public IsLayoutWrapped As Boolean = False
    Public LayoutText As String
    Public IsLayoutCompact As Boolean = False
    Public IsLayoutFixed As Boolean = False

    Public LabelFont As Font
    Public LabelScale As Single = 1
    Public LabelSpacing As Single
    Public IsLabelVisible As Boolean = True
    Public IsLabelBold As Boolean = False
    Public LabelWeight As Integer = 1
    Public LabelSeed As String = "123"
    Public IsLabelItalic As Boolean = False
    Public LabelSize As Integer = 12
    ''' <summary>
    ''' These are bare file names with no folder part, unlike StartupFlagFileName below, which
    ''' carries a full path.
    ''' </summary>
    Public SizeFileName As String = "半透明ViewerSize.dat"
    Public ColorSettingsFileName As String = "半透明Viewer設定_.dat"
    Public FixedSettingsFileName As String = "Viewer固定設定.dat"
    Public ColorInfoFileName As String = "半透明Viewer色情報.dat"


    Public EndLogFileName As String = "半透明ViewerEndLog.dat"
    Public CommandListFileName As String = "コマンド一覧表.txt"
    Public NotYetText As String = "まだ"
    Public PlopatyListFileName As String = "Plopaty項目一覧.dat"

    Public PositionFileName As String = "Pos操作.dat"
    Public PositionEnabledFileName As String = "Pos操作行う.dat"
    Public IsHelpOpened As Boolean = False
    Public IsHelpLoaded As Boolean = False
    Public ReadFolderFileName As String = "半透明ViewerReadFolda.dat"

    Public FileFlagName As String = "半透明ViewerF.dat"
    Public IsLoadingFlagSet As Boolean
    Public LoadingFlagFileName As String = "半透明Viewer画像読込中.dat"
    ''' <summary>
    ''' Built directly from the ApplicationData folder instead of from AppDataFolder, so it does not
    ''' share that field's name fragment.
    ''' </summary>
    Public TrailFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\Galrero\Viewer軌跡"
    Public ManualFileName As String
    ''' <summary>
    ''' Depends on AppDataFolder declared far above; moving that declaration below this line would
    ''' leave this path starting with only the backslash.
    ''' </summary>
    Public StartupFlagFileName As String = AppDataFolder & "\起時管から起動F.dat"
    Public IsStartupFromTray As Boolean = False
    Public IsTrayIconShown As Boolean = False
    Public HelpFileName As String
    Public IsHelpFileFound As Boolean = False
    Public IsManualFileFound As Boolean = False
    Public ScreenDelay As Integer
    Public ScreenDate As Date
    Public IsScreenLocked As Boolean
    Public IsScreenDimmed As Boolean
    Public IsScreenEnabled As Boolean = True
    Public IsScreenSaverOn As Boolean = False
    Public ScreenWidthLarge As Integer = 10400
    Public ScreenHeightLarge As Integer = 7800
    Public ScreenWidthMax As Integer = 10400
    Public ScreenHeightMax As Integer = 7800
    Public ScreenWidthMid As Integer = 6240
    Public ScreenHeightMid As Integer = 4680
    Public IsScreenCaptured As Boolean = False
    Public CaptureRetries As Integer = 5
    Public CaptureDate As Date = Now
    Public IsCaptureSaved As Boolean = False
    Public IsCaptureEnabled As Boolean = True
    Public HelpChmName As String = "ViewerとChanger.chm"
    Public ManualChmName As String = "ViewerとChanger.chm"
    ''' <summary>
    ''' Assigning False to a String stores the text "False", so this field and the other LinkText
    ''' fields start as that five-letter string, not as an empty string.
    ''' </summary>
    Public HelpLinkText As String = False
    Public FirstUseChmName As String = "びゅう改 初めて使う.chm"
    Public FirstUseChmAlias As String = "びゅう改 初めて使う.chm"
    Public EmptyLinkText As String = False
    Public ManualTxtName As String = "半透明Viewer説明書.txt"
    Public ManualLinkText As String = False
    Public CommandListTxtName As String = "コマンド一覧表.txt"
    Public CommandLinkText As String = False
    Public InitialCommandFileName As String = "Viewer初期Command.dat"
    Public FileDetailExeName As String = "ファイル詳細情報表示.exe"
    Public PasteToolExeName As String = "半透明貼付3.exe"
    Public IsPasteToolFound As Boolean = False
    Public PasteLevel As Integer = 1
    Public PasteCount As Integer
    Public IsPasteActive As Boolean = False
    Public IsPasteLocked As Boolean = False
    Public PasteOffset As Integer = 0
    Public PasteScaleX As Single = 100
    Public PasteScaleY As Single = 50
    Public PasteRatio As Single = 50
    Public PasteIndex As Integer = -1

    Public PasteOpacity As Single = 100
    Public IsPasteVisible As Boolean = False
    Public IsPasteHidden As Boolean = False
    Public PasteAngle As Single = 0
    Public IsPasteFlipped As Boolean = False
    Public IsPasteMirrored As Boolean = False
    Public IsPasteTiled As Boolean = False
    Public PasteAlpha As Integer = 255
    Public IsPasteBordered As Boolean = False
    Public IsPasteShadowed As Boolean = False
    Public IsPasteGlowing As Boolean = False
    Public IsPasteAnimated As Boolean = False
    Public IsPasteFaded As Boolean = False
    Public IsPasteClipped As Boolean = False
    Public IsPasteMasked As Boolean = False
    Public PasteGroup As Integer = 1
    Public PasteSlot As Integer
    Public IsPasteLinked As Boolean = False
    Public IsPasteFrozen As Boolean = False
    Public IsPasteShared As Boolean = False
    Public IsPasteCopied As Boolean = False
    Public IsPasteCut As Boolean = False
    Public IsPasteUndone As Boolean = False
    Public IsPasteRedone As Boolean = False
    Public IsPasteSelected As Boolean = False
    Public PasteTarget As Integer = -1
    Public IsPasteSnapped As Boolean = False
    Public PasteRowOffset As Integer = 0
    Public PasteColumnOffset As Integer = 0
    Public PasteDepth As Integer = -1
    Public PasteWeight As Single = 1
    Public IsPasteLayered As Boolean = False
    Public LayerIndex As Integer = 0
    Public LayerCount As Integer = 0
    Public LayerOrder As Integer = 0
    Public IsLayerVisible As Boolean = False

    Public IsLayerLocked As Boolean = False
    Public LayerScale As Integer = 1

    Public IsLayerSolo As Boolean = False


    Public IsLayerMuted As Boolean = False
    Public LayerOffset As Integer = 0
    Public LayerOpacity As Integer = 100
    Public LayerShift As Integer = 0
    Public LayerMaxOpacity As Integer = 100
    Public IsLayerGrouped As Boolean = False

    Public GridColumns As Integer = 50
    Public GridRows As Integer = 50
    Public GridCellSize As Integer = 10

    Public IsGridFixed As Boolean = False
    Public GridMargin As Integer = 0
    Public IsGridAligned As Boolean = False
    Public GridAnchor As Integer = -1
    Public IsGridVisible As Boolean = False
    Public IsGridSnapped As Boolean = False
    Public IsGridEnabled As Boolean = True
    Public IsGridLabeled As Boolean = True
    Public IsGridLined As Boolean = True
    Public IsGridShaded As Boolean = True
    Public GridZoom As Single = 1
    Public IsGridRotated As Boolean = False
    Public GridLabelA As String = ""
    Public GridLabelB As String = ""
    Public GridOriginX As Integer = 0
    Public GridOriginY As Integer = 0
    Public GridTitle As String = ""
    ''' <summary>
    ''' Nothing assigned to an Integer is its default value, so GridSelection starts at 0; GridValue
    ''' just below stores the text "0" because the number is converted to String.
    ''' </summary>
    Public GridSelection As Integer = Nothing
    Public GridValue As String = 0
    Public GridStep As Integer = 0
    Public IsGridLocked As Boolean = False
    Public IsGridHidden As Boolean = False
    Public IsGridFlipped As Boolean = False
    Public IsGridMirrored As Boolean = False
    Public IsTimerRunning As Boolean = False
    Public IsAlarmEnabled As Boolean = False
    Public IsAlarmSounded As Boolean = False
    Public IsAlarmSnoozed As Boolean = False
    Public AlarmMinutes As Integer = 0
    Public IsAlarmRepeating As Boolean = False
    Public LastFileText As String = "なし"
    Public LastActionText As String = "なし"
    Public ActionCount As Integer = 0
    Public ActionIndex As Integer = -1
    Public IsActionUndoable As Boolean = False
    Public IsActionRecorded As Boolean = False
    Public IsActionReplayed As Boolean = False
    Public IsActionBlocked As Boolean = False
    Public IsActionQueued As Boolean = False
    Public IsActionSkipped As Boolean = False
    Public ActionPriority As Integer = 0
    Public IsActionEnabled As Boolean = True
    Public IsActionDone As Boolean = False
    Public ActionStage As Integer = 0
    Public ActionText As String = ""
    Public CursorBitmap As Bitmap
    Public CursorWidth As Integer
    Public CursorHeight As Integer
    Public IsCursorCustom As Boolean = False
    Public IsCursorAnimated As Boolean = False
    Public CursorScale As Single = 1
    Public IsCursorVisibleFlag As Boolean = False
    Public IsCursorCaptured As Boolean = False
    Public IsCursorTrapped As Boolean = False
    Public IsCursorHoverOn As Boolean = False
    Public IsCursorDragging As Boolean = False
    Public IsCursorLoading As Boolean = False
    Public IsCursorBusyFlag As Boolean = False
    Public IsCursorDefault As Boolean = True
    Public IsCursorOverridden As Boolean = False
    ''' <summary>
    ''' ShowNormalCursor applies ArrowCursor and ShowWaitCursor applies MoveCursor; SetCursor
    ''' replaces MoveCursor, so ArrowCursor stays fixed while the non-default cursor can be swapped.
    ''' </summary>
    Public ArrowCursor As Cursor = Cursors.Arrow
    Public MoveCursor As Cursor = Cursors.SizeAll
    Public IsCursorFlipped As Boolean = False
    Public BorderWidth As Integer = 0
    Public BorderRadius As Integer = 10
    Public BorderSpacing As Integer = 10
    Public BorderLabel As String = ""
    Public IsBorderDashed As Boolean = False
    Public IsBorderGlowing As Boolean = False
    Public IsBorderShown As Boolean = False
    Public IsBorderFaded As Boolean = False


    ''' <summary>
    ''' Rooted at Application.StartupPath, the folder holding the executable; the Alt fields below
    ''' are built from the same expressions, so both sets start with identical values.
    ''' </summary>
    Public HideIconPath As String = System.Windows.Forms.Application.StartupPath & "\cg32非表示.ico"
    Public SemiTransparentIconPath As String = System.Windows.Forms.Application.StartupPath & "\cg32半透.ico"
    Public TransparentIconPath As String = System.Windows.Forms.Application.StartupPath & "\cg32透過.ico"

    Public HideIconPathAlt As String = System.Windows.Forms.Application.StartupPath & "\cg32非表示.ico"
    Public SemiTransparentIconPathAlt As String = System.Windows.Forms.Application.StartupPath & "\cg32半透.ico"
    Public TransparentIconPathAlt As String = System.Windows.Forms.Application.StartupPath & "\cg32透過.ico"

    ''' <summary>
    ''' Under the user's My Pictures special folder.
    ''' </summary>
    Public SaveFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存"
    Public IsSaveFolderSet As Boolean = False
    Public IsSaveFolderCreated As Boolean = False
    Public NotYetLabel As String = "まだ"
    Public SelectedToolIndex As Integer = 0
    ''' <summary>
    ''' Per-picture record; FileSize is a Double and Rating an Integer, and as a structure each
    ''' array element holds its own copy of every field.
    ''' </summary>
    Public Structure PictureEntry
        Public FileName As String
        Public FolderName As String
        Public FullPath As String
        Public Extension As String
        Public Title As String
        Public Note As String
        Public FileSize As Double
        Public DateText As String
        Public Rating As Integer
        Public IsChecked As Boolean


    End Structure

    Public Structure FrameInfo
        Public PositionX As Integer
        Public PositionY As Integer
        Public Width As Integer
        Public Height As Integer
        Public Duration As Integer
        Public Caption As String
    End Structure

    ''' <summary>
    ''' Thirteen slots each, indices 0 to 12, filled with default structure values.
    ''' </summary>
    Public PictureEntries(12) As PictureEntry
    Public FrameInfos(12) As FrameInfo
    Public ToolNames(0) As String
    ''' <summary>
    ''' Each New here constructs its form during module initialization, so the first access to any
    ''' member of this module builds all of these forms; two MainForm2, four CrossMarkForm and two
    ''' FlashMessageForm instances exist separately.
    ''' </summary>
    Public MainFormInstance As New MainForm
    Public SettingsInstance As New FileSorter
    Public ViewerWindowInstance As New MainForm2
    Public SecondViewerInstance As New MainForm2
    Public CanvasInstance As New ThumbnailForm
    Public ThumbnailInstance As New ImageBrowserForm
    Public ToolbarInstance As New CrossMarkForm
    Public ToolbarInstanceTwo As New CrossMarkForm
    Public ToolbarInstanceThree As New CrossMarkForm
    Public ToolbarInstanceFour As New CrossMarkForm
    Public HistoryInstance As New PrintForm
    Public WatcherInstance As New ColorSettingsForm
    Public LoaderInstance As New AnimationSettingsForm
    Public ClipboardInstance As New CursorTracker2
    Public TimerInstance As New ThumbnailBarForm
    Public ColorPickerInstance As New ControlPanelForm
    Public StatusLogInstance As New TimedMessageForm
    Public OverlayInstance As New OverlayPanel
    Public CommandPanelInstance As New FlashMessageForm
    Public CommandPanelInstanceTwo As New FlashMessageForm
    Public ShortcutInstance As New ShortcutMap
    Public ProgressInstance As New ProgressTracker
    Public AnimationInstance As New ExternalOperationForm
    Public ConverterInstance As New CursorTracker
    Public ActiveToolCount As Integer = 0
    Public IsToolActive As Boolean = False
    Public IsToolLocked As Boolean = False
    Public IsToolHidden As Boolean = False
    Public IsToolPinned As Boolean = False

    Public ExportDialogStateInstance As New ScreenLayout
    Public ZoomInstance As New FileInfoReader
    Public DefaultFontSize As Integer = 32
    ''' <summary>
    ''' Indexed by star count: index 3 gives three stars, index 0 and indices 6 to 10 give an empty
    ''' string, so SelectedStarIndex values 0 to 10 never fall outside the array.
    ''' </summary>
    Public StarLabels() As String = {"", "★", "★★", "★★★", "★★★★", "★★★★★", "", "", "", "", ""}
    Public SelectedStarIndex As Integer = 0
    ''' <summary>
    ''' Nine labels, indices 0 to 8, with index 0 being the automatic choice.
    ''' </summary>
    Public QualityLabels() As String = {"おまかせ画像品質", "通常(Default)", "弱モザイク状N", "低品質L", "高品質H", "品質BL", "品質BC", "高品質HQBL", "高品質HQBC"}
    Public IsDialogShown As Boolean = False
    Public IsDialogClosed As Boolean = False
    Public IsDialogCanceled As Boolean = False
    Public DialogResultIndex As Integer = 0
    Public DialogDate As Date = Now
    Public IsAlertMode As Boolean = False
    Public IsConfirmMode As Boolean = False
    Public WebpDefaultQuality As Integer = 90
    ''' <summary>
    ''' The WebP folder and executable names are private; only the full paths and the block-file
    ''' path built from them are public.
    ''' </summary>
    Private DecoderExeName As String = "dwebp.exe"
    Private EncoderExeName As String = "cwebp.exe"
    Private WebpFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\Webp設定"
    Public WebpBlockFileName As String = WebpFolder & "\" & "WebP禁止.dat"
    Public IsProgramFilesFolderFound As Boolean = False
    Public DecoderFullPath As String = WebpFolder & "\" & DecoderExeName
    Public EncoderFullPath As String = WebpFolder & "\" & EncoderExeName
    ''' <summary>
    ''' Used by both encoders below: the value 80 yields the option text " -q 80 -o ", which goes
    ''' between the input and output paths on the command line.
    ''' </summary>
    Public EncoderQuality As Integer = 80

    Public IsAnimatedFrame As Boolean = False
    Public IsLoadFailed As Boolean = False
    Public ConvertCount As Integer

    Public Sub CheckSeconds()
        If IsStartupShown = False Then
            Dim secondCount As Integer
            If Now.Second <= 30 Then
                secondCount = 0
                If IsCursorDefault = False Then
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Calls RestoreCursorIfIdle first, then shows MoveCursor and clears IsCursorDefault so
    ''' SetCursor knows this mode is active.
    ''' </summary>
    Public Sub ShowWaitCursor()
        ViewerWindowInstance.RestoreCursorIfIdle()
        ViewerWindowInstance.Cursor = MoveCursor
        IsCursorDefault = False
    End Sub

    ''' <summary>
    ''' Returns the viewer window to ArrowCursor and marks the default mode so that a later
    ''' SetCursor keeps showing the arrow.
    ''' </summary>
    Public Sub ShowNormalCursor()
        ViewerWindowInstance.Cursor = ArrowCursor
        IsCursorDefault = True
    End Sub

    ''' <summary>
    ''' Shows and focuses the first FlashMessageForm and sets IsDialogShown to True.
    ''' </summary>
    Public Sub ShowFirstPanel()
        CommandPanelInstance.Show()
        CommandPanelInstance.Focus()
        IsDialogShown = True
    End Sub

    ''' <summary>
    ''' Shows and focuses the second FlashMessageForm, but sets IsDialogShown to False, the opposite
    ''' of ShowFirstPanel.
    ''' </summary>
    Public Sub ShowSecondPanel()
        CommandPanelInstanceTwo.Show()
        CommandPanelInstanceTwo.Focus()
        IsDialogShown = False
    End Sub

    ''' <summary>
    ''' Replaces the non-default cursor, then reapplies whichever mode IsCursorDefault says is
    ''' current, so a new cursor appears immediately only when the non-default mode is on.
    ''' </summary>
    Public Sub SetCursor(cursorValue As Cursor)
        MoveCursor = cursorValue
        If IsCursorDefault Then
            ShowNormalCursor()
        Else
            ShowWaitCursor()
        End If
    End Sub

    ''' <summary>
    ''' Moves the screen cursor to the given coordinates, converting both Object arguments with
    ''' CInt. With IsCursorWrapped on and a Y above 700, it moves again to Y 30: (100, 750) goes to
    ''' (100, 750) and then to (100, 30). The second call has Y 30, so it does not recurse again.
    ''' </summary>
    Public Sub MoveCursorTo(positionX As Object, positionY As Object)
        Dim newPosition As New Point(CInt(positionX), CInt(positionY))
        Cursor.Position = newPosition
        ' positionY is an Object, so the comparison with 700 is late-bound and works on whatever
        ' numeric or numeric-text value was passed.
        If IsCursorWrapped AndAlso positionY > 700 Then
            positionY = 30
            MoveCursorTo(positionX, positionY)
        End If
    End Sub

    ''' <summary>
    ''' The text is queued on StatusLogInstance before ExitTimerForm is shown modally. The result is
    ''' read only after that dialog has closed and been disposed, so the answer belongs to this
    ''' message. Reordering those steps would return a stale Result.
    ''' </summary>
    Public Function ShowMessage(message As String, style As MsgBoxStyle) As MsgBoxResult
        IsConfirmMode = False
        StatusLogInstance.QueueMessage(message, style)
        Dim timerForm As New ExitTimerForm
        timerForm.ShowDialog()
        timerForm.Dispose()
        Dim result As MsgBoxResult = StatusLogInstance.Result
        Return result
    End Function

    ''' <summary>
    ''' Same sequence as the two-argument form, with the extra prompt queued through
    ''' QueueMessageWithPrompt.
    ''' </summary>
    Public Function ShowMessage(message As String, style As MsgBoxStyle, prompt As String) As MsgBoxResult
        IsConfirmMode = False
        StatusLogInstance.QueueMessageWithPrompt(message, style, prompt)
        Dim timerForm As New ExitTimerForm
        timerForm.ShowDialog()
        timerForm.Dispose()
        Dim result As MsgBoxResult = StatusLogInstance.Result
        Return result
    End Function

    ''' <summary>
    ''' Information-only variant: queues the text, waits on the modal ExitTimerForm, and returns
    ''' nothing.
    ''' </summary>
    Public Sub ShowMessage(message As String)
        IsConfirmMode = False
        StatusLogInstance.QueueInfoMessage(message)
        Dim timerForm As New ExitTimerForm
        timerForm.ShowDialog()
        timerForm.Dispose()
    End Sub

    ''' <summary>
    ''' Same as ShowMessage but also sets IsAlertMode to True; no method in this module sets it back
    ''' to False.
    ''' </summary>
    Public Function ShowAlertMessage(message As String, style As MsgBoxStyle) As MsgBoxResult
        IsConfirmMode = False
        IsAlertMode = True
        StatusLogInstance.QueueMessage(message, style)
        Dim timerForm As New ExitTimerForm
        timerForm.ShowDialog()
        timerForm.Dispose()
        Dim result As MsgBoxResult = StatusLogInstance.Result
        Return result
    End Function

    Public Function ShowAlertMessage(message As String, style As MsgBoxStyle, prompt As String) As MsgBoxResult
        IsConfirmMode = False
        IsAlertMode = True
        StatusLogInstance.QueueMessageWithPrompt(message, style, prompt)
        Dim timerForm As New ExitTimerForm
        timerForm.ShowDialog()
        timerForm.Dispose()
        Dim result As MsgBoxResult = StatusLogInstance.Result
        Return result
    End Function

    ''' <summary>
    ''' Information-only alert: sets IsAlertMode, queues the text and blocks on the modal
    ''' ExitTimerForm.
    ''' </summary>
    Public Sub ShowAlertMessage(message As String)
        IsConfirmMode = False
        IsAlertMode = True
        StatusLogInstance.QueueInfoMessage(message)
        Dim timerForm As New ExitTimerForm
        timerForm.ShowDialog()
        timerForm.Dispose()
    End Sub

    ''' <summary>
    ''' Same as ShowMessage except that IsConfirmMode is set to True before the message is queued.
    ''' </summary>
    Public Function ShowConfirmMessage(message As String, style As MsgBoxStyle) As MsgBoxResult
        IsConfirmMode = True
        StatusLogInstance.QueueMessage(message, style)
        Dim timerForm As New ExitTimerForm
        timerForm.ShowDialog()
        timerForm.Dispose()
        Dim result As MsgBoxResult = StatusLogInstance.Result
        Return result
    End Function

    Public Function ShowConfirmMessage(message As String, style As MsgBoxStyle, prompt As String) As MsgBoxResult
        IsConfirmMode = True
        StatusLogInstance.QueueMessageWithPrompt(message, style, prompt)
        Dim timerForm As New ExitTimerForm
        timerForm.ShowDialog()
        timerForm.Dispose()
        Dim result As MsgBoxResult = StatusLogInstance.Result
        Return result
    End Function

    ''' <summary>
    ''' Information-only confirm variant; IsConfirmMode stays True after the call returns.
    ''' </summary>
    Public Sub ShowConfirmMessage(message As String)
        IsConfirmMode = True
        StatusLogInstance.QueueInfoMessage(message)
        Dim timerForm As New ExitTimerForm
        timerForm.ShowDialog()
        timerForm.Dispose()
    End Sub

    Public Sub CheckTimeAlarm()
        If IsTimerRunning = False Then
            Return
        End If
        ' Static keeps lastSecond between calls, so repeated calls within the same second return
        ' early; the very first call in second 0 is also skipped because lastSecond starts at 0.
        Static lastSecond As Integer = 0
        Dim alarmTime As Date
        Dim warningTime As Date
        If lastSecond = Now.Second Then
            Return
        End If
        lastSecond = Now.Second
        ' Subtracting the seconds from Now places the alarm line that many seconds in the past, so
        ' DialogDate < alarmTime means DialogDate is older than that span.
        alarmTime = DateAdd(DateInterval.Second, -WebpDefaultQuality, Now)
        warningTime = DateAdd(DateInterval.Second, 10, alarmTime)
        If DialogDate < warningTime Then
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
        End If
        If DialogDate < alarmTime Then
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
            CanvasController.OnAlarm()
            ViewerWindowInstance.OnAlarm()
        End If
    End Sub

    ''' <summary>
    ''' Loads the file into a new Bitmap and returns it. WebP files are first converted to a
    ''' temporary PNG by the external decoder. A GIF is checked for multiple frames to set
    ''' IsAnimatedFrame. Any other extension is read directly. IsLoadFailed and IsAnimatedFrame are
    ''' cleared on entry, so after the call they describe this load only.
    ''' </summary>
    Public Function LoadBitmap(作成するファイルのフルパス As String) As Bitmap
        IsLoadFailed = False
        IsAnimatedFrame = False
        Dim 作成時使用ロード用画像 As Bitmap = Nothing
        ' Fixed temporary PNG in WebpFolder shared by every WebP load, so two loads must not
        ' overlap or one would read the other's decoded output.
        Dim 一旦回避するファイルのフルパス As String = WebpFolder & "\" & "OutWebp.png"
        Dim 拡張子付きファイル名 As String = System.IO.Path.GetExtension(作成するファイルのフルパス)
        If 拡張子付きファイル名 = "" Then
        Else
            If 拡張子付きファイル名.ToLower = ".webp" Then
                Dim CmdL As String
                Dim ダブル引用符 As String = """"


                ' Builds the decoder command line: quoted decoder path, quoted input path, -o,
                ' quoted output PNG path; quoting keeps paths with spaces intact.
                CmdL = ダブル引用符 & DecoderFullPath & ダブル引用符 & " " & ダブル引用符 & 作成するファイルのフルパス & ダブル引用符 & " -o " & ダブル引用符 & 一旦回避するファイルのフルパス & ダブル引用符
                Try
                    ' A PNG left from an earlier run is deleted first so the existence check after
                    ' decoding refers only to this run; a failed delete marks the load as failed
                    ' so that old file is never read back.
                    If System.IO.File.Exists(一旦回避するファイルのフルパス) Then
                        System.IO.File.Delete(一旦回避するファイルのフルパス)
                    End If
                Catch ex As Exception
                    IsLoadFailed = True
                End Try
                ' Shell with Wait set to True blocks until the decoder process exits, so the
                ' output PNG is complete before it is opened.
                Shell(CmdL, AppWinStyle.MinimizedNoFocus, True)
                If IsLoadFailed = False AndAlso System.IO.File.Exists(一旦回避するファイルのフルパス) Then
                    Try
                        作成時使用ロード用画像 = System.Drawing.Image.FromFile(一旦回避するファイルのフルパス)
                        IsLoadFailed = False
                    Catch ex As Exception
                        IsLoadFailed = True
                    End Try
                End If
                ' When CanvasController reports WebP mode, the custom-cursor flag is cleared after
                ' each WebP load.
                If CanvasController.IsWebpMode Then
                    IsCursorCustom = False
                End If

            ElseIf 拡張子付きファイル名.ToLower = ".gif" Then
                Dim GifFileを表すImage As Bitmap


                GifFileを表すImage = Image.FromFile(作成するファイルのフルパス)
                ' Frames are counted along the first frame dimension the GIF reports. A 12-frame
                ' GIF gives 12 and sets IsAnimatedFrame; a single-frame GIF gives 1 and leaves it
                ' False.
                Dim dimensionObj As New Imaging.FrameDimension(GifFileを表すImage.FrameDimensionsList(0))
                Dim frameCount As Integer = GifFileを表すImage.GetFrameCount(dimensionObj)
                If frameCount >= 2 Then
                    IsAnimatedFrame = True
                End If
                ' The counting image is disposed before the file is opened again for the real
                ' load.
                GifFileを表すImage.Dispose()
                Try
                    作成時使用ロード用画像 = System.Drawing.Image.FromFile(作成するファイルのフルパス)
                    IsLoadFailed = False
                Catch ex As Exception
                    IsLoadFailed = True
                End Try

            Else
                Try
                    作成時使用ロード用画像 = System.Drawing.Image.FromFile(作成するファイルのフルパス)
                    IsLoadFailed = False
                Catch ex As Exception
                    IsLoadFailed = True
                End Try
            End If

        End If
        ' Image.FromFile keeps its source file locked until disposed, so the pixels are drawn into
        ' a fresh Bitmap of the same size and the loaded image is disposed. The returned bitmap
        ' holds no file handle, and the source or temporary PNG can be replaced afterwards. For an
        ' animated GIF only the frame active at load time, the first, is copied.
        Dim 作成時不可視ビット As New Bitmap(作成時使用ロード用画像.Width, 作成時使用ロード用画像.Height)
        Dim 作成時不可視処理 As Graphics = Graphics.FromImage(作成時不可視ビット)
        作成時不可視処理.DrawImage(作成時使用ロード用画像, 0, 0, 作成時使用ロード用画像.Width, 作成時使用ロード用画像.Height)
        作成時不可視処理.Dispose()
        作成時使用ロード用画像.Dispose()
        Return 作成時不可視ビット


    End Function




    ''' <summary>
    ''' Sets IsProgramFilesFolderFound. The WebP folder and decoder must exist and the block file
    ''' must be absent. Then at least two top-level folders on C: must start with "C:\Program
    ''' Files", compared without regard to case. Any failed check sets the flag False and returns at
    ''' once.
    ''' </summary>
    Public Sub DetectProgramFiles()
        If System.IO.Directory.Exists(WebpFolder) = False Then
            IsProgramFilesFolderFound = False
            Return
        End If
        If System.IO.File.Exists(DecoderFullPath) = False Then
            IsProgramFilesFolderFound = False
            Return
        End If
        If System.IO.File.Exists(WebpBlockFileName) Then
            IsProgramFilesFolderFound = False
            Return
        End If
        ' A host without a C: drive (Mono on Linux) has no Program Files folders to find.
        If System.IO.Directory.Exists("C:\") = False Then
            IsProgramFilesFolderFound = False
            Return
        End If
        Dim ファイル名 As String
        Dim チェック対象のドライブPATH As String = "C:\Program Files"
        Dim Drf() As String
        Drf = System.IO.Directory.GetDirectories("C:\")
        Dim 見つかった数 As Integer = 0
        ' Each top-level folder of C: is tested against the prefix. "C:\Program Files" plus
        ' "C:\Program Files (x86)" count 2, giving True; with only "C:\Program Files" the count is
        ' 1, giving False. "C:\Users" fails the prefix test.
        For Gnn As Integer = 0 To Drf.Length - 1
            ファイル名 = Drf(Gnn)
            ' The length check comes first so Mid is only asked for a prefix as long as the name,
            ' and names shorter than the prefix are skipped.
            If Len(ファイル名) >= Len(チェック対象のドライブPATH) Then
                If Mid(ファイル名, 1, Len(チェック対象のドライブPATH)).ToLower = チェック対象のドライブPATH.ToLower Then

                    見つかった数 = 見つかった数 + 1
                End If
            End If
        Next
        If 見つかった数 <= 1 Then
            IsProgramFilesFolderFound = False
        Else
            IsProgramFilesFolderFound = True
        End If
    End Sub


    ''' <summary>
    ''' Saves a Bitmap as WebP at the target path. The image is written to a fixed temporary PNG and
    ''' encoded by the external encoder into a fixed temporary WebP. That output then replaces the
    ''' target. Returns True only when the target exists after the copy; every failure returns
    ''' False.
    ''' </summary>
    Public Function SaveWebpFromBitmap(対象とするパス As String, 変換する画像 As Bitmap) As Boolean
        Dim 作成するファイルのフルパス As String = WebpFolder & "\" & "InCGpng.png"

        Dim 配置画像のフルパス As String = WebpFolder & "\" & "OutWebp.webp"
        ' The message boxes below appear only when this flag is True; it is set False here, so
        ' failures are silent and reported through the return value only.
        Dim Webp生成初期に無視指示フラグ As Boolean = False
        Dim 生成時オプション As String = " -q 80 -o "
        生成時オプション = " -q " & EncoderQuality.ToString & " -o "
        Try
            ' Old output is removed first so the existence check after encoding refers to this
            ' run. A failed delete ends the method with False.
            Try
                If System.IO.File.Exists(配置画像のフルパス) Then
                    System.IO.File.Delete(配置画像のフルパス)
                End If
            Catch ex As Exception
                If Webp生成初期に無視指示フラグ Then
                    MsgBox("WebPファイルの初期削除で失敗しました")
                End If
                Return False
            End Try
            変換する画像.Save(作成するファイルのフルパス, Imaging.ImageFormat.Png)

            Dim ダブル引用符 As String = Chr(34)
            ' Command line: quoted encoder path, quoted input PNG, the quality options, then the
            ' quoted output WebP path.
            Dim あべし As String = ダブル引用符 & EncoderFullPath & ダブル引用符 & " " & ダブル引用符 & 作成するファイルのフルパス & ダブル引用符 & 生成時オプション & ダブル引用符 & 配置画像のフルパス & ダブル引用符
            Try
                ' Waits for the encoder to exit so the existence check below sees its finished
                ' output.
                Shell(あべし, AppWinStyle.MinimizedNoFocus, True)
            Catch ex As Exception
                If Webp生成初期に無視指示フラグ Then
                    MsgBox("WebPファイルの生成途中で失敗しました")
                End If
                Return False
            End Try
            ' If the encoder produced no output, this block is skipped and the method falls
            ' through to the final Return False.
            If System.IO.File.Exists(配置画像のフルパス) Then
                Try
                    ' The old target is deleted before copying so FileCopy writes a fresh file; a
                    ' failed delete returns False and leaves the target as it was.
                    If System.IO.File.Exists(対象とするパス) Then
                        System.IO.File.Delete(対象とするパス)
                    Else
                        If Webp生成初期に無視指示フラグ Then
                            MsgBox("OldFile がないので削除不要です")
                        End If
                    End If
                Catch ex As Exception
                    If Webp生成初期に無視指示フラグ Then
                        MsgBox("OldFile の削除に失敗しました")
                    End If
                    Return False
                End Try
                Try
                    FileCopy(配置画像のフルパス, 対象とするパス)
                Catch ex As Exception
                    If Webp生成初期に無視指示フラグ Then
                        MsgBox("WebPファイルのコピーに失敗しました")
                    End If
                    Return False
                End Try
                ' Success is judged by the target file existing after the copy, not by the
                ' encoder's exit.
                If System.IO.File.Exists(対象とするパス) Then
                    If Webp生成初期に無視指示フラグ Then
                        MsgBox("WebPファイルの生成に無事成功しました")
                    End If
                    Return True
                Else
                    If Webp生成初期に無視指示フラグ Then
                        MsgBox("WebPファイルの生成に失敗しました")
                    End If
                    Return False
                End If
            End If
        Catch ex As Exception
            If Webp生成初期に無視指示フラグ Then
                MsgBox("WebPファイルの生成に失敗しました")
            End If
            Return False
        End Try


        Return False

    End Function

    ''' <summary>
    ''' Same pipeline as SaveWebpFromBitmap, but the source is an existing file. The file at the
    ''' first path is copied unchanged to the temporary PNG name and encoded. The result replaces
    ''' the file at the second path, so source and destination can differ. Returns True only when
    ''' the destination exists afterwards.
    ''' </summary>
    Public Function ConvertToWebp(対象とするパス As String, 対象とするフルパス As String) As Boolean
        Dim 作成するファイルのフルパス As String = WebpFolder & "\" & "InCGpng.png"

        Dim 配置画像のフルパス As String = WebpFolder & "\" & "OutWebp.webp"
        Dim Webp生成初期に無視指示フラグ As Boolean = False
        Dim 生成時オプション As String = " -q 80 -o "
        生成時オプション = " -q " & EncoderQuality.ToString & " -o "
        Try
            Try
                ' Removing the previous temporary WebP first keeps the existence check after
                ' encoding tied to this run; a delete failure returns False before anything else
                ' is touched.
                If System.IO.File.Exists(配置画像のフルパス) Then
                    System.IO.File.Delete(配置画像のフルパス)
                Else
                End If
            Catch ex As Exception
                If Webp生成初期に無視指示フラグ Then
                    MsgBox("WebPファイルの初期削除で失敗しました")
                End If
                Return False
            End Try
            Try
                ' The source is copied byte for byte, so the encoder receives the original file's
                ' format under a .png name.
                FileCopy(対象とするパス, 作成するファイルのフルパス)
            Catch ex As Exception
                If Webp生成初期に無視指示フラグ Then
                    MsgBox("WebPファイルの初期コピーに失敗しました")
                End If
                Return False
            End Try

            Dim ダブル引用符 As String = Chr(34)
            Dim あべし As String = ダブル引用符 & EncoderFullPath & ダブル引用符 & " " & ダブル引用符 & 作成するファイルのフルパス & ダブル引用符 & 生成時オプション & ダブル引用符 & 配置画像のフルパス & ダブル引用符
            Try
                ' Blocks until the encoder exits; an exception from starting the process returns
                ' False.
                Shell(あべし, AppWinStyle.MinimizedNoFocus, True)
            Catch ex As Exception
                If Webp生成初期に無視指示フラグ Then
                    MsgBox("WebPファイルの生成途中で失敗しました")
                End If
                Return False
            End Try
            ' Without encoder output the block is skipped and the method ends at the final Return
            ' False, leaving the destination untouched.
            If System.IO.File.Exists(配置画像のフルパス) Then
                Try
                    If System.IO.File.Exists(対象とするフルパス) Then
                        System.IO.File.Delete(対象とするフルパス)
                    Else
                        If Webp生成初期に無視指示フラグ Then
                            MsgBox("OldFile がないので削除不要です")
                        End If
                    End If
                Catch ex As Exception
                    If Webp生成初期に無視指示フラグ Then
                        MsgBox("OldFile の削除に失敗しました")
                    End If
                    Return False
                End Try
                Try
                    FileCopy(配置画像のフルパス, 対象とするフルパス)
                Catch ex As Exception
                    If Webp生成初期に無視指示フラグ Then
                        MsgBox("WebPファイルのコピーに失敗しました")
                    End If
                    Return False
                End Try
                ' True is returned only if the destination file exists after the copy.
                If System.IO.File.Exists(対象とするフルパス) Then
                    If Webp生成初期に無視指示フラグ Then
                        MsgBox("WebPファイルの生成に無事成功しました")
                    End If
                    Return True
                Else
                    If Webp生成初期に無視指示フラグ Then
                        MsgBox("WebPファイルの生成に失敗しました")
                    End If
                    Return False
                End If
            End If
        Catch ex As Exception
            If Webp生成初期に無視指示フラグ Then
                MsgBox("WebPファイルの生成に失敗しました")
            End If
            Return False
        End Try


        Return False

    End Function

    ''' <summary>
    ''' Returns the same fixed label for every argument; the value passed is not read.
    ''' </summary>
    Public Function GetNoneLabel(ByVal rgb値 As Integer) As String
        Dim ランク名 As String = "なし"
        Return ランク名

    End Function

    Public Sub CheckUnusedState()
        If IsModifierDown Or IsKeyDown = False Then
            Dim channgegataP As Integer = 0
        End If
    End Sub

    ''' <summary>
    ''' Each member has an explicit value, so the integers stored for these modes keep the same
    ''' meaning even if members are reordered.
    ''' </summary>
    Public Enum ZoomMode As Integer
        Original = 0
        FitWindow = 1
        FitWidth = 2
        FitHeight = 3
        Custom = 4
    End Enum

    Public Enum ViewAction As Integer
        None = 0
        NextImage = 1
        PreviousImage = 2
        FirstImage = 3
        LastImage = 4
        RandomImage = 5
        Reload = 6
        CloseView = 7
    End Enum

    Public Enum SortOrder As Integer
        ByName = 0
        ByDate = 1
        BySize = 2
        ByType = 3
        Random = 4
    End Enum

    Public Enum DisplayMode As Integer
        Normal = 0
        SemiTransparent = 1
        Transparent = 2
    End Enum

    Public Enum ToolbarStyle As Integer
        None = 0
        Small = 1
        Medium = 2
        Large = 3
        Vertical = 4
        Horizontal = 5
        Floating = 6
        Docked = 7
        Hidden = 8
    End Enum

    Public Enum CaptureMode As Integer
        None = 0
        FullScreen = 1
        Window = 2
        Region = 3
        Viewer = 4
        Clipboard = 5
        Cursor = 6
        Timed = 7
        Repeat = 8
    End Enum

    Public Enum TransitionKind As Integer
        None = 0
        Fade = 1
        Slide = 2
        Zoom = 3
    End Enum

    Public Enum BorderStyle2 As Integer
        None = 0
        Thin = 1
        Thick = 2
        Shadow = 3
    End Enum

    Public Enum ShortcutAction As Integer
        None = 0
        Open = 1
        Save = 2
        Copy = 3
        Paste = 4
        Delete = 5
        Rotate = 6
        Zoom = 7
        Quit = 8
    End Enum

    Public Enum ExportFormat As Integer
        Png = 0
        Jpeg = 1
        Bmp = 2
        Gif = 3
        Webp = 4
    End Enum

    ''' <summary>
    ''' Several members share values: Wait and Move are 1, Hidden and Zoom are 3, Custom and Crop
    ''' are 4. Comparisons therefore cannot tell those pairs apart, and converting the number back
    ''' to a name returns only one of them.
    ''' </summary>
    Public Enum CursorState As Integer
        Normal = 0
        Wait = 1
        Move = 1
        Hidden = 3
        Custom = 4
        Range = 2
        Zoom = 3
        Crop = 4
    End Enum
End Module
