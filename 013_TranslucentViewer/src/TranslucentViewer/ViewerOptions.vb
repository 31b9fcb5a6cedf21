Namespace TranslucentViewer
Friend Module ViewerOptions
    'フォントと大きさ←、半透明率、説明表示するか、タスクトレイ表示するか
    Public TextScale As Single = 1.0!
    Public DefaultFont As Font = System.Windows.Forms.Control.DefaultFont
    Public OptionsPath As String

    Public OptionsDataFileName As String = "オプションData.dat"
    Public OptionsListFileName As String = "オプションData一覧.dat"
    Public AutoStart As Boolean = False
    Public ConfirmOnLeave As Boolean = False
    Public ConfirmOnSelect As Boolean = False

    Public ExecutablePath As String = Application.ExecutablePath
    Public AppDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    ''' <summary>
    ''' A prefix, not a folder: names are appended right after the underscore inside Galrero under
    ''' application data.
    ''' </summary>
    Public ViewerDataPrefix As String = AppDataFolder & "\Galrero\半透明Viewer_"
    ''' <summary>
    ''' Same value as ViewerDataPrefix, built without AppDataFolder.
    ''' </summary>
    Public ViewerDataPrefixDirect As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"

End Module
End Namespace
