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

    ''' <summary>
    ''' Reads the word after "Windows" in the OS name, as the viewer's DetectWindowsVersion does:
    ''' "Microsoft Windows 11 Pro" gives "Windows11". An OS name without "Windows" gives "不明".
    ''' </summary>
    Public Function DetectWindowsVersion() As String
        Dim words() As String = Split(My.Computer.Info.OSFullName, " ")
        For i As Integer = 0 To words.Length - 2
            If words(i) = "Windows" Then Return "Windows" & words(i + 1)
        Next
        Return "不明"
    End Function

End Module


Module RuntimeState
    '閉じるボタンと後始末
    Public CloseRequested As Boolean = False
    Public PendingText As String = ""
    Public ArgumentList(0) As String
End Module


End Namespace
