''' <summary>
''' Holds program-wide shared settings as public module fields: drawing scale, screen sizes and
''' their starting values, toolbar bitmaps, rotate and alpha indices, playback speed and time ratio,
''' state flags, tour progress, and file path strings. Any form can read or change these fields
''' directly, with no locking and no change notice.
''' </summary>
Module AppState
    Public DrawScale As Single
    Public ScreenWidth As Integer
    Public ScreenHeight As Integer
    Public PositionIcon As Bitmap
    Public ScaleIcon As Bitmap
    Public RotateIcon As Bitmap
    Public AlphaIcon As Bitmap
    Public PlayIcon As Bitmap
    Public StopIcon As Bitmap
    Public ResetIcon As Bitmap
    Public StartScreenWidth As Integer
    Public StartScreenHeight As Integer
    Public RotateIndex As Integer
    Public AlphaIndex As Integer
    ''' <summary>
    ''' PlaybackSpeed starts at 1 and TimeRatio at 100. MotionData.PlaybackTimeRatio also starts at
    ''' 100 but is a separate field, so changing one does not change the other.
    ''' </summary>
    Public PlaybackSpeed As Single = 1
    Public TimeRatio As Integer = 100
    Public IsStoppedEarly As Boolean = False
    Public IsViewerLoop As Boolean = False
    Public IsLibraryChanged As Boolean = False
    Public IsOrderChanged As Boolean = False
    Public CurrentPosition As Integer = 0
    Public CurrentScale As Integer = 0
    ''' <summary>
    ''' Each path is built once, when the module's fields are initialized, by joining a system or
    ''' startup folder with a name that begins with a backslash.
    ''' </summary>
    Public PosSaveFilePath As String = Application.StartupPath & "\PosSave.dat"
    Public TranslucentSessionPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"
    Public TrailLogPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\Viewer軌跡"
    Public TrailDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\軌跡data"
    Public IsTourOn As Boolean = False
    Public TourStep As Integer = 0
    ''' <summary>
    ''' Reference width over the measured width of a "■", set when the numeric form loads.
    ''' </summary>
    Public FontScale As Single
End Module
