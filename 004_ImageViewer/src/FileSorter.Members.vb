Partial Public Class FileSorter

    ' The list's sorts under the names the display-order setting calls them by.
    Public Sub SortByName()
        SetFileNames()
    End Sub

    Public Sub SortBySize()
        SortByImageSize()
    End Sub

    Public Sub SortByModified()
        SortByModifiedTime()
    End Sub

    Public Sub SortByCreated()
        SortByCreationTime()
    End Sub

    Public Sub SortRandom()
        ShuffleOrder()
    End Sub

End Class
