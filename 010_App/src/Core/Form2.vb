Namespace Core
''' <summary>
''' Holds the default picture folder, My Pictures, that the settings fall back to.
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form

    Public Function Detail_Folder() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    End Function
End Class
End Namespace
