Partial Class ThumbnailBarForm

    ''' <summary>
    ''' Builds the strip's images: the back and forward arrows (half a cell each) and the seven
    ''' cells of PageFiles (the picture of each, fitted into its cell), then draws the bar.
    ''' </summary>
    Private Sub BuildStripImage()
        If _cellSize <= 1 Then UpdateCellSize()
        Dim half As Integer = Math.Max(1, _cellSize \ 2)
        _backArrowImage = DrawArrow(half, "◀")
        _forwardArrowImage = DrawArrow(half, "▶")
        StripMiddleImage = New Bitmap(_cellSize * 7, _cellSize)
        Using g As Graphics = Graphics.FromImage(StripMiddleImage)
            g.Clear(Color.Black)
            For i As Integer = 0 To 6
                If PageFiles(i) = "" OrElse Not IO.File.Exists(PageFiles(i)) Then Continue For
                Using picture As Bitmap = ViewerState.LoadBitmap(PageFiles(i))
                    Dim scale As Double = Math.Min(_cellSize / picture.Width, _cellSize / picture.Height)
                    Dim w As Integer = CInt(picture.Width * scale), h As Integer = CInt(picture.Height * scale)
                    g.DrawImage(picture, i * _cellSize + (_cellSize - w) \ 2, (_cellSize - h) \ 2, w, h)
                End Using
            Next
        End Using
        RenderBar()
    End Sub

    Private Function DrawArrow(ByVal width As Integer, ByVal arrow As String) As Bitmap
        Dim image As New Bitmap(width, _cellSize)
        Using g As Graphics = Graphics.FromImage(image), font As New Font(Control.DefaultFont.FontFamily, Math.Max(6, width \ 2))
            g.Clear(Color.DimGray)
            g.DrawString(arrow, font, Brushes.White, 0, (_cellSize - font.Height) \ 2)
        End Using
        Return image
    End Function

End Class
