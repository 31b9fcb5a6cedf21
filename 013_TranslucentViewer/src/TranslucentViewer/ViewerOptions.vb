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
    ''' The viewer's data folder 半透明Viewer_ inside Galrero under application data; the data files
    ''' are made in it.
    ''' </summary>
    Public ViewerDataFolder As String = AppDataFolder & "\Galrero\半透明Viewer_"
    ''' <summary>
    ''' Same value as ViewerDataFolder, built without AppDataFolder.
    ''' </summary>
    Public ViewerDataFolderDirect As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"

End Module
End Namespace
