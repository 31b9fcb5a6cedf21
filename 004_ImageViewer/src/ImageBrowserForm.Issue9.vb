Imports System.IO

Partial Public Class ImageBrowserForm

    ''' <summary>
    ''' The folder whose pictures the list holds, under the names the other forms use.
    ''' </summary>
    Public Property CurrentFolder As String
        Get
            Return If(_imageFolder, "")
        End Get
        Set(value As String)
            _imageFolder = value
        End Set
    End Property

    Public Property FolderPath As String
        Get
            Return CurrentFolder
        End Get
        Set(value As String)
            CurrentFolder = value
        End Set
    End Property

    Public Property FolderName As String
        Get
            Return CurrentFolder
        End Get
        Set(value As String)
            CurrentFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Makes the list's thumbnails (LoadFolderPages, "Wait n/N", the 強制終了 offer): each picture of FilePaths drawn
    ''' into a square Thumbnails(i), its place in the square kept in ContentX/BlueValues (left/top)
    ''' and ContentWidth/AlphaValues (width/height) for the circles and the 36 grid. A file that is
    ''' no picture keeps no thumbnail (the slot shows the placeholder).
    ''' </summary>
    Private Sub LoadThumbnailImages()
        SizeThumbnailArrays(Me, EventArgs.Empty)
        Dim side As Integer = ColorDepth * 4
        For i As Integer = 0 To FilePaths.Length - 1
            StatusLabel.Text = " Wait " & Format(i + 1, "00") & "/" & FilePaths.Length & " "
            StatusLabel.Refresh()
            HandleExitPrompt(i)
            FolderNames(i) = Path.GetFileName(Path.GetDirectoryName(FilePaths(i)))
            Thumbnails(i) = Nothing
            Try
                Using stream As New FileStream(FilePaths(i), FileMode.Open, FileAccess.Read), picture As Image = Image.FromStream(stream)
                    Dim scale As Double = side / Math.Max(picture.Width, picture.Height)
                    Dim w As Integer = Math.Max(1, CInt(picture.Width * scale))
                    Dim h As Integer = Math.Max(1, CInt(picture.Height * scale))
                    Dim square As New Bitmap(side, side)
                    Using g As Graphics = Graphics.FromImage(square)
                        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        g.DrawImage(picture, (side - w) \ 2, (side - h) \ 2, w, h)
                    End Using
                    Thumbnails(i) = square
                    ContentX(i) = CShort((side - w) \ 2)
                    BlueValues(i) = CShort((side - h) \ 2)
                    ContentWidth(i) = CShort(w)
                    AlphaValues(i) = CShort(h)
                End Using
            Catch ex As Exception
                ContentX(i) = 0
                BlueValues(i) = 0
                ContentWidth(i) = CShort(side)
                AlphaValues(i) = CShort(side)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Keeps the thumbnail and entry arrays as long as FilePaths, as the list paints them (also before its
    ''' thumbnails are made).
    ''' </summary>
    Private Sub SizeThumbnailArrays(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        Dim count As Integer = Math.Max(FilePaths.Length, Thumbnails.Length)
        If Thumbnails.Length < count Then ReDim Preserve Thumbnails(count - 1)
        If ContentX.Length < count Then ReDim Preserve ContentX(count - 1)
        If BlueValues.Length < count Then ReDim Preserve BlueValues(count - 1)
        If ContentWidth.Length < count Then ReDim Preserve ContentWidth(count - 1)
        If AlphaValues.Length < count Then ReDim Preserve AlphaValues(count - 1)
        If Indices.Length < count Then ReDim Preserve Indices(count - 1)
        If FolderNames.Length < count Then ReDim Preserve FolderNames(count - 1)
        If ExtensionList.Length < count Then ReDim Preserve ExtensionList(count - 1)
    End Sub

End Class
