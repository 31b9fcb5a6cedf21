' Holds file flags, the trash and picture folder paths, and a workspace form in shared modules.
Option Strict Off
Option Explicit On


Module FileState
    Public SavedPath As String
    Public IsSaving As Boolean = False
    Public IsLoading As Boolean = False
End Module

Module HostHolder
    Public Workspace As SoundTestForm = New SoundTestForm()
End Module

Module TrashFolder
    ''' <summary>
    ''' The path is resolved once at module initialization; the folder is not created here.
    ''' </summary>
    Public TrashFolderPath As String = Application.StartupPath & "\ゴミ箱もどき"
End Module

Module PictureFolders
    Public PictureIndex As Integer
    Public PictureCount As Integer
    Public PicturesFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
End Module
