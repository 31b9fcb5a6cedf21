' Shared program state kept as public module fields. SettingsStore loads values into them, and
' TransparentForm reads the image, position and opacity from them when it draws, so neither needs
' a reference to the other.
Namespace Core
Module AppGlobals
    Public _overlayWidth As Integer
    Public _overlayHeight As Integer
    Public _startX As Integer
    Public _startY As Integer
    Public _overlayImage As Bitmap
    Public _currentPicture As Bitmap
    Public _fitMode As Integer
    Public _maxAlpha As Integer
    Public _windowsVersion As String
    Public _dataFolder As String
    Public _intervalText As String
    Public ViewerForm As New TransparentForm

    ''' <summary>
    ''' Passed through CByte as the constant alpha of the layered-window blend, so only 0 to 255
    ''' works; 128 draws the overlay at about half strength.
    ''' </summary>
    Public _overlayOpacity As Integer = 128 '透明度
    Public _intervalSeconds As Integer = 30
    Public _overlayShown As Boolean = True
    Public _loadingControls As Boolean = True
    Public _spareNumberA As Integer = 0
    Public _intervalStart As Integer = 0
    Public _nextChangeTime As Integer = 0
    Public _nowSeconds As Integer = 0
    Public _maxOpacity As Integer = 100
    Public _startTime As DateTime = Now
    Public _choosingFolder As Boolean = False
    Public _viewerSettingsPath As String = Application.StartupPath & "\Viewer初期設定.dat"
    Public _startupShortcut As Boolean = False
    ''' <summary>
    ''' SettingsStore.Load appends the program's own subfolder to this value in place, so after Load
    ''' it names that subfolder.
    ''' </summary>
    Public _appDataFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
    Public _savedFolderMissing As Boolean = False
    Public _imageIndex As Integer = 0
    Public _shuffleSeed As Integer = 0
    Public _opacityBarValue As Integer = 50
    Public _timedChange As Boolean = True
    Public _playSound As Boolean = False
    Public _randomOrder As Boolean = True
    Public _refreshOnStart As Boolean = False
    Public Settings As New SettingsStore

    Public Enum Phase As Integer
        Idle = 0
        Prepare = 1
        Load = 2
        Render = 3
        Present = 4
        Pause = 5
        Finish = 6
    End Enum
End Module
End Namespace
