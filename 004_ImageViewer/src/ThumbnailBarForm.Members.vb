Imports System.IO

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
        RenderBar()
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

    Public Sub LayoutAndShowWindow()
        LayoutWindow()
        ShowWindow()
    End Sub

    ' The picture window's pen events on the strip.
    Public Sub ClickBarAt(ByVal x As Integer)
        OnBarClick(x)
    End Sub


    ''' <summary>
    ''' Draws the strip's parts that RenderBar puts side by side: the ◀ and ▶ arrows (half a cell
    ''' wide each) and StripMiddleImage, the seven cells with the pictures of PageFiles (the list's
    ''' thumbnail where the circle list made one, else the file itself); an empty cell stays dark.
    ''' The strip shown (PreviewImage) is composed again from them.
    ''' </summary>
    Private Sub BuildStripImage()
        If _cellSize <= 1 Then UpdateCellSize()
        Dim cell As Integer = Math.Max(2, _cellSize)
        _backArrowImage = DrawArrow("◀", cell)
        _forwardArrowImage = DrawArrow("▶", cell)
        Dim strip As New Bitmap(cell * 7, cell)
        Using g As Graphics = Graphics.FromImage(strip)
            g.Clear(Color.FromArgb(40, 40, 40))
            For i As Integer = 0 To 6
                Dim picture As Image = Nothing
                Dim owned As Boolean = False
                Dim index As Integer = PageIndices(i)
                Dim list = ViewerState.ThumbnailInstance
                If index >= 0 AndAlso index < list.Thumbnails.Length AndAlso index < list.FilePaths.Length AndAlso list.FilePaths(index) = PageFiles(i) Then picture = list.Thumbnails(index)
                If picture Is Nothing AndAlso PageFiles(i) <> "" AndAlso File.Exists(PageFiles(i)) Then
                    Try
                        Using stream As New FileStream(PageFiles(i), FileMode.Open, FileAccess.Read)
                            picture = Image.FromStream(stream)
                            owned = True
                        End Using
                    Catch ex As Exception
                    End Try
                End If
                If picture Is Nothing Then Continue For
                Dim scale As Double = cell / Math.Max(picture.Width, picture.Height)
                Dim w As Integer = CInt(picture.Width * scale)
                Dim h As Integer = CInt(picture.Height * scale)
                g.DrawImage(picture, i * cell + (cell - w) \ 2, (cell - h) \ 2, w, h)
                If owned Then picture.Dispose()
            Next
        End Using
        StripMiddleImage = strip
        RenderBar()
    End Sub

    Private Function DrawArrow(ByVal arrow As String, ByVal cell As Integer) As Bitmap
        Dim image As New Bitmap(Math.Max(1, cell \ 2), cell)
        Using g As Graphics = Graphics.FromImage(image), font As New Font(" ", Math.Max(6, cell \ 4))
            g.Clear(Color.Black)
            Dim size = g.MeasureString(arrow, font)
            g.DrawString(arrow, font, Brushes.White, (image.Width - size.Width) / 2, (image.Height - size.Height) / 2)
        End Using
        Return image
    End Function

End Class
