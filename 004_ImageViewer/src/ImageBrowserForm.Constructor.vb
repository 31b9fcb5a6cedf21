' Holds the form's state (flags, counters, timestamps, per-item arrays, a drawing surface and icon
' bitmaps copied from embedded resources), plus the constructor and Dispose. Every field
' initializer runs after the base Form constructor and before InitializeComponent, so the
' resources used here must load before any control exists. The constructor builds the designer
' controls first and only then calls BindControls. Dispose releases the designer container and
' then hands off to the base class.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Math
Imports System.Security.Cryptography

Partial Public Class ImageBrowserForm
    Inherits Form

    ''' <summary>
    ''' A 512 by 532 pixel surface created once per form; its size is set here and is independent of
    ''' the window size.
    ''' </summary>
    Private _canvasBitmap As New Bitmap(512, 532)

    Public IsCapturing As Boolean = False
    Private _angleStep As Single = 0.0 'かすれ度
    Public FrameIndex As Int32 = 0

    Private _isDragging As Boolean = True

    Private _autoRefresh As Boolean = True '2.6.8.34 最初に更新

    Public AllAngle As Int32 = 0

    'ウィンドウの移動をボタンで制御する
    Private _isDragging2 As Boolean = False
    Private _clickCount As Int32 = 0
    Private _lastKey As Int32 = 0
    Private _currentFrame As Int32 = -1000
    Private _hasMovedFar As Boolean = False

    Public IsEnabledMode As Boolean = True '2.6.6.15

    Private _lastRatio As Single = 0.0F


    Private _isAnimating As Boolean = False
    ''' <summary>
    ''' This is a separate field from the private NeedsRedraw below, because the leading underscore
    ''' gives a different name even though Visual Basic ignores case. The same holds for
    ''' _isAnimating and IsAnimating, and for _isLocked and IsLocked.
    ''' </summary>
    Public _needsRedraw As Boolean = False
    Public AutoAdvance As Boolean = False
    Public FadeOutRequested As Boolean = False

    ''' <summary>
    ''' Shadows hides Form.Opacity with a Single field, so writing this value through an
    ''' ImageBrowserForm reference leaves the window's real opacity unchanged, while a plain Form
    ''' reference still reaches the base property.
    ''' </summary>
    Public Shadows Opacity As Single = 0.01
    Public FirstRunPending As Boolean = False

    '2.6.7
    Public FadeInStartedAt As DateTime = Now

    '全画面移行後十秒はマウスカーソルとタイトルをずっと表示する
    Public FadeOutStartedAt As DateTime = Now
    Public FadeCompletePending As Boolean = False

    Public IsFiltered As Boolean = False


    Public IsVisible As Boolean = False '2.7.5.4
    Public AutoSpinStarted As Boolean = False '2.7.5.19

    ''' <summary>
    ''' An upper bound of 0 gives each of these arrays one element (Nothing for bitmaps and strings,
    ''' 0 for numbers), so they must be resized before more items are stored.
    ''' </summary>
    Public Thumbnails(0) As Bitmap

    ''' <summary>
    ''' Short limits each value to -32768 through 32767, and a larger value throws an overflow on
    ''' assignment.
    ''' </summary>
    Public ContentX(0) As Short
    Public ContentWidth(0) As Short
    Public BlueValues(0) As Short '右下のギコを指定してた値　画像読み込み時

    '実際に描画する　座標に変換した値
    Public AlphaValues(0) As Short
    Public ColorDepth As Int32 = 40
    Public Indices(0) As Int32
    Public FolderNames(0) As String
    Public ExtensionList(0) As String

    Public FrameHeight As Int32 = -1 '表示中のスコアのインデックス

    Public DrawFrame As Boolean = False

    Public LastSlot As Int32 = 0 'アニメーション中のコマ番号

    ''' <summary>
    ''' Clone gives the form its own copy of each resource bitmap, so drawing on or disposing these
    ''' leaves the shared resource images untouched.
    ''' </summary>
    Public LeftImage As Bitmap = CType(AppResources.IconResources.LeftIcon.Clone, Bitmap)
    Public PlaceholderImage As Bitmap = CType(AppResources.IconResources.PlaceholderIcon.Clone, Bitmap)
    Public CenterImage As Bitmap = CType(AppResources.IconResources.CenterIcon.Clone, Bitmap)
    Public IsDirty As Boolean = False
    ''' <summary>
    ''' An upper bound of 5 means six slots, indexes 0 through 5.
    ''' </summary>
    Public ColumnWidths(5) As Int32

    Public DisplayScale As Single = 1.0F
    Public MaxZoom As Single = 1.0F
    Public BlendAlpha As Single = 1.0F
    Public Brightness As Single = 1.0F

    'もし座標と縦横幅を動的に作るなら。
    '今の所 この数値を使えば自由自在にウィンドウレイアウトを作れる。100だからだめだった。0.1 - 5.0倍
    Public BaseLevel As Int32 = 625
    Public ItemSpacing As Int32 = 0
    Public BaseValue As Int32 = 0
    Public StepCount As Int32 = 10
    Public MaxSteps As Int32 = 20


    'アニメgif保存
    Public IsAnimating As Boolean = False
    Private _isFirstLoad As Boolean = True
    Private _isEdgeHit As Boolean = False
    Private _isHandled As Boolean = False
    ''' <summary>
    ''' This takes the first frame-dimension GUID of the animated resource image, which GDI+ needs
    ''' to count or select that image's frames. It throws during construction if that list is empty.
    ''' </summary>
    Private _frameDimension As FrameDimension = New FrameDimension(AppResources.IconResources.AnimatedImage.FrameDimensionsList(0))

    Public IsAutoPlay As Boolean = True

    Private _isClosing As Boolean = False

    Public AutoFit As Boolean = False

    Private _directoryPath As String = ""
    Public IsRecursive As Boolean = False

    Public ActiveItem As Int32 = -1

    ''' <summary>
    ''' A fixed list of 31 strings, where some begin with a full-width space and one ends with a
    ''' space, so text matching must keep that padding.
    ''' </summary>
    Private _cachedItems As Object() = New Object() {"　アルト", "ワゴンR", "ビビオ", "ミラ", "　パジェロ", "プレオ", "　ムーブ", "タント", "エブリ", "ミニカ", "　ekワゴン", "Kei", "モコ",
                                          "テリオスキッド", "トッポ", "オプティ", "ピノ ", "エッセ", "ザッツ", "キャロル", "ラピュタ", "ザッツ", "ステラ", "バモス", "ジムニー", "スペーシア",
                                          "セルボ", "フレア", "ゼスト", "デイズ", "パレット"}


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This is called after InitializeComponent so the designer controls it uses already exist.
        BindControls()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' These are declared after the constructor, but their initializers still run before its body.
    ''' </summary>
    Public IsActive As Boolean = True

    Private UseLargeLabel As Boolean = False

    Public IsExporting As Boolean = False
    Public ForceRefresh As Boolean = False
    Private NeedsRedraw As Boolean = True

    Private LastStyleIndex As Int32 = -1
    Private SourceWidth As Int32 = 0
    Private SourceHeight As Int32 = 0
    Private OriginX As Int32 = 0
    Private OriginY As Int32 = 0

    Private OffsetX As Int32 = 0

    Private OffsetY As Int32 = 0
    Private _endIndex As Int32 = 0

    Private HighlightVisible As Boolean = False
    Public _isLocked As Boolean = False
    Private _delayMs As Int32 = 0
    Private IsBlank As Boolean = False

    Public IsLocked As Boolean = False

    Public IsPinned As Boolean = False
    Private _isCollapsed As Boolean = False
    Public ConfirmDelete As Boolean = False
    Public InputCooldown As Boolean = False

    Private _isSaving As Boolean = False

    Private SuppressRefresh As Boolean = False

    Private _isCropped As Boolean = False '2.6.7.23
    Private ShowShadow As Boolean = False
    Private _hoverHandled As Boolean = False '2.6.7.28
    Private _lastClickTime As DateTime = Now '2.6.7.40
    Private SuppressCursor As Boolean = False '2.6.7.49
    Public SelectedIndex As Int32 = 0 '2.6.7.77
    Private ShowOverlayMenu As Boolean = False '2.6.7.77

    Private _isAligned As Boolean = False '2.6.7.131
    Private LayoutFrozen As Boolean = False '2.6.7.217

    Private _hasPendingClick As Boolean = False '2.6.8.43
    Private HideSelectionFrame As Boolean = False '2.6.8.71
    Private _lastKeyTime As DateTime = Now '2.6.8.36
    Private _noteText As String = "TEST 後で消す"
    Private ShowMarker As Boolean = False '2.6.7.98

    Private MarkerColumn As Int32 = 0 '2.6.7.103
    Private MarkerRow As Int32 = 0 '2.6.7.103

    Private _isExpanded As Boolean = False '2.6.9.11
    Private StartTime2 As DateTime = Now
    Private IsBusy As Boolean = False
    Private ScaleFactor As Single = 1.0

    Private SizeLabel As Label = New Label
    Private FontLabel As Label = New Label

    Private IsLayoutApplied As Boolean = False

    Private ShowIndexNumbers As Boolean = True '2.6.9.40

    Private ShowFileNames As Boolean = True '2.6.9.65

    Public IsMapMode As Boolean = False '2.7.5.30
    Private SuppressHint As Boolean = False

    Public IsFullScreen As Boolean = True

    Public ButtonStrokeMode As Boolean = True

    Private StackFront As Boolean = True '2.7.2.94

    Private IsMenuVisible As Boolean = False

    Public IsFullScreen2 As Boolean = True

    Public ConfirmExit As Boolean = True

    Private SelectedLabel As String = "#"
    Private CursorLabel As String = "#"

    Private _isLoadedFromCache As Boolean = False

    Private _canClose As Boolean = False

    Private _scrollSpeed As Int32 = 1
    Private _isFastScroll As Boolean = False

    Public IsHidden As Boolean = False
    Private KeyHandled As Boolean = False

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even if disposing the container throws. When disposing
        ' is False, only the base class is called.
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
