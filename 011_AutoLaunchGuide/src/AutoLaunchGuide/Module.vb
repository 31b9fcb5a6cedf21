Namespace AutoLaunchGuide
Module AppState
    ''' <summary>
    ''' The guide expects "Windows10" or "Windows11"; anything else shows the Vista/7 steps.
    ''' </summary>
    Public WindowsVersion As String
    Public IsInitialized As Boolean = False

    'ファイル
    Public AppDataFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
    ''' <summary>
    ''' Paths are fixed at module initialisation and built by plain concatenation.
    ''' </summary>
    Public DragDropFolder As String = AppDataFolder & "\Galrero\DragDrop"
    Public ViewerDataFolder As String = AppDataFolder & "\Galrero\半透明Viewer_"

    Public ViewerVersionFile As String = ViewerDataFolder & "\ViewerVersion.dat"
    Public DisplayOnlyFile As String = ViewerDataFolder & "\表示のみ.dat"

    Public IsFlagSet As Boolean = False

End Module


Module RuntimeState
    '閉じるボタンと後始末
    Public CloseRequested As Boolean = False
    Public PendingText As String = ""
    Public ArgumentList(0) As String
End Module


End Namespace
