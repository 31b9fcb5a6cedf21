''' <summary>
''' Shares one TrashForm instance, a trash folder path under the startup directory, and two Boolean
''' flags application-wide.
''' </summary>
Module AppGlobals
    Public TrashBinService As New TrashForm
    Public TrashBinPath As String = Application.StartupPath & "\ゴミ箱もどき"
End Module
Module AppFlags
    Public StoredPath As String
    Public IsActive As Boolean = False
    Public IsPaused As Boolean = False
End Module
