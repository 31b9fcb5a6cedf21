Partial Class ThumbnailBarForm

    Public fod As Boolean
    Public foz As Boolean
    Public fns As Integer
    Public TargetPage As Integer
    Public PageNumber As Integer
    Public PreviousPageNumber As Integer
    Public PendingOffset As Integer
    Public SeekOffset As Integer
    Public IsSeekPending As Boolean

    ' The strip's pages (index and file of each cell).
    Public Property PageIndexes As Integer()
        Get
            Return PageIndices
        End Get
        Set(value As Integer())
            PageIndices = value
        End Set
    End Property

    Public Property PageNames As String()
        Get
            Return PageFiles
        End Get
        Set(value As String())
            PageFiles = value
        End Set
    End Property

    Public Sub UpdatePages()
        BuildStripImage()
    End Sub

    Public Sub UpdatePageLabel()
        RenderBar()
    End Sub

    Public Sub RefreshPage()
        RenderBar()
    End Sub

    Public Sub Restart()
        ResetThumbnails()
    End Sub

    Public Sub fqg()
        LoadThumbnails()
    End Sub

    Public Sub fqc()
        ShowWindow()
    End Sub

    ' The picture window's pen events on the strip.
    Public Sub frg(ByVal x As Integer)
        SetMouseOrigin(x)
    End Sub

    Public Sub frj()
        ShowStrip()
    End Sub

    Public Sub frm()
        HideStrip()
    End Sub

    Public Sub fro(ByVal x As Integer, ByVal y As Integer)
        HandleMouseMove(x, y)
    End Sub

    Public Sub frp(ByVal x As Integer)
        OnBarClick(x)
    End Sub

End Class
