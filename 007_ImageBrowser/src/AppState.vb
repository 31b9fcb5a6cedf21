''' <summary>
''' The program's shared state: the loaded image list (1-based; slot 0 is a placeholder), the
''' display scales and flags, and the one instance of each helper form.
''' </summary>
Module AppState

    ''' <summary>
    ''' One loaded image. The files name some fields in several ways; the properties below join
    ''' those names to the one field.
    ''' </summary>
    Public Structure ImageEntry
        Public FileName As String       ' full path
        Public Name As String           ' file name without the folder
        Public Thumbnail As Bitmap
        Public IsChecked As Boolean
        Public IsAnimated As Boolean    ' two or more frames, not TIFF
        Public SizeText As String       ' "W × H Pixel  N Bytes"
        Public DisplayName As String    ' file name fitted to the 96-pixel cell
        Public Width As Integer
        Public Height As Integer
        Public FileSize As Integer      ' in bytes
        Public ModifiedAt As Date
        Public CreatedAt As Date
        Public Rating As Integer        ' 0 (none) to 5 stars
        Public FileSizeText As String   ' short size, e.g. " 1.4KB "
        Public LastWriteLimit As Date   ' modified day, for the date filter
        Public CreationLimit As Date     ' created day, for the date filter
        Public 表示対象 As Boolean       ' matches every active filter

        Public Property FilePath As String
            Get
                Return FileName
            End Get
            Set(value As String)
                FileName = value
            End Set
        End Property
    End Structure

    Public Entries(0) As ImageEntry
    ''' <summary>Number of loaded entries, the last valid index of Entries.</summary>
    Public EntryCount As Integer = 0
    ''' <summary>Index of the entry stored last by ImageCacheForm.TryAddImage.</summary>
    Public LastAddedIndex As Integer = 0
    ''' <summary>Thumbnails per grid row.</summary>
    Public ThumbnailsPerRow As Integer = 4
    ''' <summary>Scroll range of the grid in pixels.</summary>
    Public ScrollRange As Integer = 1
    ''' <summary>Whole years added to the date keys of each entry.</summary>
    Public YearOffset As Integer = 0

    Public DisplayFont As Font = Control.DefaultFont
    Public MinScale As Single = 1
    Public MaxScale As Single = 1
    Public FontScale As Single = 1
    Public UnitScale As Single = 1

    ''' <summary>The picture shown by the viewer window (one frame of an animation).</summary>
    Public ViewerBitmap As Bitmap = New Bitmap(10, 10)
    ''' <summary>The red cross drawn for a picture that cannot be read (MainForm.CreateCheckIcon).</summary>
    Public UnreadableBitmap As Bitmap
    ''' <summary>Display quality of the viewer, 1 to 8 (MainForm.SetInterpolationMode).</summary>
    Public QualityLevel As Integer = 1
    ''' <summary>Factor on each animation frame's delay.</summary>
    Public FrameDelayFactor As Single = 1
    ''' <summary>Playing time of the current animation in seconds.</summary>
    Public AnimationSeconds As Single = 0
    Public QualityNames() As String = {"", "通常", "モザイク", "低品質", "高品質", "拡大用高品質1", "拡大用高品質2", "縮小用高品質1", "縮小用高品質2"}
    Public RatingLabels() As String = {"_", "★", "★★", "★★★", "★★★★", "★★★★★"}

    ''' <summary>Screen position and size the viewer keeps to on the chosen monitor.</summary>
    Public WindowWidth As Integer
    Public WindowHeight As Integer
    Public OffsetX As Integer
    Public OffsetY As Integer
    ''' <summary>Snap distances of the viewer to the left and top screen edges.</summary>
    Public ItemWidth As Integer
    Public ItemHeight As Integer
    ''' <summary>Index of the monitor in MainForm's screen list the viewer uses.</summary>
    Public SelectedIndex As Integer

    Public StatusText As String = ""
    ''' <summary>Path of the translucent viewer found by MainForm.FindViewerExecutable.</summary>
    Public ViewerExePath As String = ""
    ''' <summary>The list of shell column names that PhotoMetadata reads.</summary>
    Public ItemListFileName As String = "plopaty項目一覧.dat"

    Public IsAnimated As Boolean        ' the picture just read is animated
    Public IsLoading As Boolean         ' viewer maximized on the chosen monitor
    Public IsReadingSubfolders As Boolean ' a folder with subfolders is being read
    Public IsGridHidden As Boolean      ' grid painting is held back
    Public ShowHidden As Boolean        ' entries are stored without refreshing the grid
    Public IsFullScreen As Boolean
    Public ShowFileSize As Boolean      ' file sizes shown on the thumbnails
    Public IsConverting As Boolean      ' list paths are saved unchanged
    Public IsEnabled As Boolean
    Public AutoPlay As Boolean          ' swap width and height for quarter turns
    Public SoundEnabled As Boolean
    Public ShowToolbar As Boolean
    Public WebpInstalled As Boolean

    Public BigImageWindow As New BigImageForm
    Public TrayWindow As New TrayForm
    Public ImageListWindow As New ImageListForm
    Public ImageCache As New ImageCacheForm
    Public Metadata As New PhotoMetadata
    Public DotWindow As New DotForm

    ''' <summary>The WebP decoder that the WebP settings program (webp設定.exe) puts in place.</summary>
    Private ReadOnly WebpFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\Webp設定"
    Private LastBeep As Date = Date.MinValue

    Public Sub DetectWebpInstall()
        WebpInstalled = IO.File.Exists(WebpFolder & "\dwebp.exe")
    End Sub

    ''' <summary>
    ''' Decodes a WebP file through dwebp into a PNG in the WebP folder and returns a copy of it, so
    ''' the PNG is not kept open.
    ''' </summary>
    Public Function LoadImage(ByVal path As String) As Bitmap
        Dim png As String = WebpFolder & "\OutWebp.png"
        If IO.File.Exists(png) Then IO.File.Delete(png)
        Dim start As New ProcessStartInfo(WebpFolder & "\dwebp.exe", """" & path & """ -o """ & png & """")
        start.UseShellExecute = False
        start.CreateNoWindow = True
        Process.Start(start).WaitForExit()
        Using decoded As Image = Image.FromFile(png)
            Return New Bitmap(decoded)
        End Using
    End Function

    ''' <summary>
    ''' Beeps at most once a second, so a run of refused files gives one sound. Kind 0 is the
    ''' "done" sound, any other kind the "refused" one.
    ''' </summary>
    Public Sub PlayThrottledBeep(ByVal kind As Integer)
        If (Now - LastBeep).TotalMilliseconds < 1000 Then Exit Sub
        LastBeep = Now
        If kind = 0 Then
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
        Else
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Beep)
        End If
    End Sub

End Module
