Namespace Core
Module AppGlobals
    Public _offsetX As Integer
    Public _offsetY As Integer
    ''' <summary>
    ''' Screen coordinates of the overlay's top-left corner.
    ''' </summary>
    Public _startX As Integer
    Public _startY As Integer
    ''' <summary>
    ''' Must be set before ViewerForm loads or is redrawn.
    ''' </summary>
    Public _overlayImage As Bitmap
    Public _spareImage As Bitmap
    Public _delaySeconds As Integer
    Public _spareId As Integer
    Public _spareText As String
    Public _dataFolder As String
    Public _delayText As String
    Public ViewerForm As New TransparentForm

    ''' <summary>
    ''' Passed to CByte as the overlay's constant alpha, so it must stay within 0 to 255; 128 is
    ''' about half strength.
    ''' </summary>
    Public _overlayOpacity As Integer = 128 '透明度
    Public _spareCount As Integer = 30
    Public _spareFlagE As Boolean = True
    Public _spareFlagF As Boolean = True
    Public _spareNumberA As Integer = 0
    Public _spareNumberB As Integer = 0
    Public _spareNumberC As Integer = 0
    Public _spareNumberD As Integer = 0
    Public _spareNumberE As Integer = 100
    Public _startTime As DateTime = Now
    Public _spareFlagG As Boolean = False
    Public _viewerSettingsPath As String = Application.StartupPath & "\Viewer初期設定.dat"
    Public _spareFlagA As Boolean = False
    ''' <summary>
    ''' SettingsStore.Load appends the program's subfolder to this.
    ''' </summary>
    Public _appDataFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
    Public _spareFlagB As Boolean = False
    Public _marginX As Integer = 0
    Public _marginY As Integer = 0
    Public _fadeStep As Integer = 50
    Public _showStartupCheck As Boolean = True
    Public _playSound As Boolean = False
    Public _showMessages As Boolean = True
    Public _closeAfterLoad As Boolean = False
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
