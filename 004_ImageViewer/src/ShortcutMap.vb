''' <summary>
''' Deletes a picture file by moving it to the recycle bin (the stubs' RecycleBin under Mono).
''' </summary>
Public Class ShortcutMap

    Public Sub SendToRecycleBin(ByVal path As String)
        RecycleBin.DeleteFile(path, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
    End Sub

    Public Sub DeleteFile(ByVal path As String)
        SendToRecycleBin(path)
    End Sub

End Class
