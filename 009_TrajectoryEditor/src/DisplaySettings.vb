''' <summary>
''' Holds the program's shared display, playback and editing state as public module-level fields
''' that any code in the project can read and change directly; the module has no methods, checks or
''' required call order.
''' </summary>
Module DisplaySettings
    ''' <summary>
    ''' Fields with no initializer start at 0 or False. PlayScale, ZoomX and ZoomY are 0 until
    ''' assigned and must be set before serving as factors or divisors.
    ''' </summary>
    Public PlayScale As Single
    Public PlayAngle As Integer
    Public RotationSpeed As Single
    Public PlayAlpha As Integer
    Public IconAlpha As Integer
    Public OffsetX As Single
    Public OffsetY As Single
    Public ZoomX As Single
    Public ZoomY As Single
    Public EnlargedScale As Single
    Public EnlargedAngle As Integer
    Public AlphaSpeed As Single
    Public EnlargedX As Single
    Public EnlargedY As Single
    Public ScaleSpeed As Single
    Public AlphaValue As Single
    Public PanX As Single
    Public PanY As Single
    Public Mode As Integer = 0
    Public Phase As Integer = 0
    Public Selection As Integer = 0
    Public Cursor As Integer = 0
    Public IsTrailVisible As Boolean = False
    ''' <summary>
    ''' Playback starts idle and not done; nothing here keeps these two flags consistent with each
    ''' other.
    ''' </summary>
    Public IsPlaybackIdle As Boolean = True
    Public IsPlaybackDone As Boolean = False
    Public ImageDesktopRatio As Integer = 50
    Public DefaultScale As Single = 1
    Public EnlargedAlpha As Integer = 0
    ''' <summary>
    ''' MaxSpeed and MinSpeed both start at 10.0, so the pair allows one value until either is
    ''' reassigned; nothing enforces Min not exceeding Max.
    ''' </summary>
    Public MaxSpeed As Single = 10.0
    Public MinSpeed As Single = 10.0
    ''' <summary>
    ''' MaxZoom and MinZoom likewise both start at 10.0.
    ''' </summary>
    Public MaxZoom As Single = 10.0
    Public MinZoom As Single = 10.0
    Public IsSmoothing As Boolean = True
    Public IsLoop As Boolean = False
    Public LastFilePath As String = ""
    Public LastFolder As String = ""
    Public RetryCount As Integer = 0
    Public IsDirty As Boolean = False
End Module
