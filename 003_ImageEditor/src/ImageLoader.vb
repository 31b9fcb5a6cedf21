''' <summary>
''' Reads the images that both open dialogs offer. A .webp file goes through the dwebp decoder in
''' the shared Webp設定 folder, as in the viewer: it is decoded to OutWebp.png there and read back.
''' Every other file is read by GDI+.
''' </summary>
Module ImageLoader

    Public WebpFolder As String
    Public DecoderFullPath As String
    ''' <summary>
    ''' Both are True when the decoder is installed: the first adds *.Webp to the image filter, the
    ''' second adds a Webp entry of its own.
    ''' </summary>
    Public enable_webp_mode As Boolean = False
    Public WebpSupported As Boolean = False

    Public Sub Define_Global()
        WebpFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\Webp設定"
        DecoderFullPath = WebpFolder & "\dwebp.exe"
        WebpSupported = System.IO.File.Exists(DecoderFullPath)
        enable_webp_mode = WebpSupported
    End Sub

    ''' <summary>
    ''' Returns a new 32-bit copy, so the file is not kept open. A file that cannot be read throws.
    ''' </summary>
    Public Function LoadImage(ByVal filePath As String) As Bitmap
        Dim loaded As Image
        If System.IO.Path.GetExtension(filePath).ToLower = ".webp" Then
            Dim outPath As String = WebpFolder & "\OutWebp.png"
            ' A stale result of an earlier file must not be read when this decode fails.
            If System.IO.File.Exists(outPath) Then System.IO.File.Delete(outPath)
            Shell("""" & DecoderFullPath & """ """ & filePath & """ -o """ & outPath & """", AppWinStyle.MinimizedNoFocus, True)
            loaded = Image.FromFile(outPath)
        Else
            loaded = Image.FromFile(filePath)
        End If
        Dim bmp As New Bitmap(loaded.Width, loaded.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.DrawImage(loaded, 0, 0, loaded.Width, loaded.Height)
        g.Dispose()
        loaded.Dispose()
        Return bmp
    End Function

End Module
