Imports System.IO

Partial Public Class ImageBrowserForm

    ' The list's file paths under the names the other forms use.
    Public Property Files As String()
        Get
            Return FilePaths
        End Get
        Set(value As String())
            FilePaths = value
        End Set
    End Property

    Public Property FileNames As String()
        Get
            Return FilePaths
        End Get
        Set(value As String())
            FilePaths = value
        End Set
    End Property

    Public Property Entries As String()
        Get
            Return FilePaths
        End Get
        Set(value As String())
            FilePaths = value
        End Set
    End Property

    Public Property ThumbnailFiles As String()
        Get
            Return FilePaths
        End Get
        Set(value As String())
            FilePaths = value
        End Set
    End Property

    ''' <summary>
    ''' The name a link shows for each entry ("" for a plain file).
    ''' </summary>
    Public Property Aliases As String()
        Get
            Return Captions
        End Get
        Set(value As String())
            Captions = value
        End Set
    End Property

    Public ReadOnly Property EntryCount As Integer
        Get
            If FilePaths Is Nothing Then Return 0
            Return FilePaths.Length
        End Get
    End Property

    ' Values kept per entry of the list.
    Public Notes(0) As String
    Public Comments(0) As String
    Public Tags(0) As String
    Public ShortcutPaths(0) As String
    Public ColumnIndexes(0) As Integer
    Public PageNumbers(0) As Integer
    Public RowIndexes(0) As Integer
    Public GroupNumbers(0) As Integer
    Public PositionX(0) As Integer
    Public PositionY(0) As Integer
    Public WidthValues(0) As Integer
    Public HeightValues(0) As Integer
    Public LoadedThumbnails(0) As Bitmap

    ' The number of pictures of each rating, 0 to 5 stars (ColumnWidths), under the callers' names.
    Public ReadOnly Property RatingCounts As Integer()
        Get
            Return ColumnWidths
        End Get
    End Property

    Public ReadOnly Property StarCounts As Integer()
        Get
            Return ColumnWidths
        End Get
    End Property

    Public ReadOnly Property KindCounts As Integer()
        Get
            Return ColumnWidths
        End Get
    End Property

    ' The list's state as the other forms read and set it.
    Public CurrentNumber As Integer
    Public ScrollIndex As Integer
    Public ScrollOffset As Integer
    Public TargetScrollOffset As Integer
    Public VisibleCount As Integer
    Public DisplayIndex As Integer
    Public FocusIndex As Integer
    Public MarkedIndex As Integer
    Public HighlightIndex As Integer = -1
    Public ComplementIndex As Integer = -1
    Public CorrectionIndex As Integer = -1
    Public StartIndex As Integer
    Public MatchIndex As Integer
    Public SeekIndex As Integer
    Public CurrentPage As Integer
    Public OriginalPage As Integer
    Public FrameCount As Integer
    Public LastFrameIndex As Integer
    Public NeedsRefresh As Boolean
    Public IsAutoRefresh As Boolean
    Public IsDragging As Boolean
    Public IsResizing As Boolean
    Public IsProcessing As Boolean
    Public IsRatingPending As Boolean
    Public IsCircleSetup As Boolean
    Public IsLoadingPage As Boolean
    Public IsMenuShown As Boolean
    Public IsSaving As Boolean
    Public IsRestorePending As Boolean
    Public IsVisibleOnStart As Boolean
    Public IsTopMostEnabled As Boolean
    Public IsDockEnabled As Boolean
    Public IsReading As Boolean
    Public IsSearching As Boolean
    Public IsUpdating As Boolean
    Public ejd As Boolean
    Public ehn As Boolean
    Public efd As Boolean

    ''' <summary>
    ''' 各円陣にファイル名を表示 (the same setting as IsAutoRefresh).
    ''' </summary>
    Public ReadOnly Property ShowCaptions As Boolean
        Get
            Return IsAutoRefresh
        End Get
    End Property

    ' The list's menus and controls under the names the other forms use (matched by caption).
    Friend ReadOnly Property ToolItem1 As ToolStripMenuItem
        Get
            Return MenuItemFour
        End Get
    End Property

    Friend ReadOnly Property ToolItem2 As ToolStripMenuItem
        Get
            Return MenuItemFive
        End Get
    End Property

    Friend ReadOnly Property ToolItem3 As ToolStripMenuItem
        Get
            Return MenuItemSix
        End Get
    End Property

    Friend ReadOnly Property ToolItem4 As ToolStripMenuItem
        Get
            Return MenuItemSeven
        End Get
    End Property

    Friend ReadOnly Property ToolItem5 As ToolStripMenuItem
        Get
            Return MenuItemEight
        End Get
    End Property

    Friend ReadOnly Property AutoRefreshMenuItem As ToolStripMenuItem
        Get
            Return CheckedMenuItemOne
        End Get
    End Property

    Friend ReadOnly Property AutoLoadMenuItem As ToolStripMenuItem
        Get
            Return CheckedMenuItemTwo
        End Get
    End Property

    Friend ReadOnly Property AudioItem As ToolStripMenuItem
        Get
            Return MenuItemEleven
        End Get
    End Property

    Friend ReadOnly Property ClickSoundItem As ToolStripMenuItem
        Get
            Return MenuItemTwelve
        End Get
    End Property

    Friend ReadOnly Property ConfirmDeleteItem As ToolStripMenuItem
        Get
            Return MenuItemTen
        End Get
    End Property

    Friend ReadOnly Property ConfirmDeleteMenuItem As ToolStripMenuItem
        Get
            Return MenuItemTen
        End Get
    End Property

    Friend ReadOnly Property ConfirmDeleteItem2 As ToolStripMenuItem
        Get
            Return MenuItemThirtyEight
        End Get
    End Property

    Friend ReadOnly Property ConfirmDeleteMenuItem2 As ToolStripMenuItem
        Get
            Return MenuItemThirtyEight
        End Get
    End Property

    Friend ReadOnly Property ConfirmDeleteButton As ToolStripMenuItem
        Get
            Return MenuItemThirtyEight
        End Get
    End Property

    Friend ReadOnly Property MenuItem62 As ToolStripMenuItem
        Get
            Return MenuItemTen
        End Get
    End Property

    Friend ReadOnly Property OriginalSizeLayoutItem As ToolStripMenuItem
        Get
            Return MenuItemThirtyEight
        End Get
    End Property

    Friend ReadOnly Property DesktopCopyItem As ToolStripMenuItem
        Get
            Return CopyToDesktopMenuItem2
        End Get
    End Property

    Friend ReadOnly Property DesktopCopyItem2 As ToolStripMenuItem
        Get
            Return MenuItemForty
        End Get
    End Property

    Friend ReadOnly Property DrawPanel As PictureBox
        Get
            Return MainPictureBox
        End Get
    End Property

    Friend ReadOnly Property SelectionPanel As PictureBox
        Get
            Return SecondPictureBox
        End Get
    End Property

    Friend ReadOnly Property ImagePanel As PictureBox
        Get
            Return MainPictureBox
        End Get
    End Property

    ' Methods the other forms and this form's handlers call.
    Private Sub RefreshDisplay()
        Refresh()
    End Sub

    Public Sub RefreshThumbnails()
        LoadFolderPages()
    End Sub

    Public Sub ClearThumbnails()
        ResetBoard()
    End Sub

    Public Sub ArrangeThumbnails()
        FitCircleToBounds()
    End Sub

    Private Sub ResizeToFit()
        FitCircleToBounds()
    End Sub

    Private Sub PositionWindow()
        CenterControls()
    End Sub

    Private Sub LoadThumbnails()
        LoadFolderPages()
    End Sub

    Private Sub ProcessShortcutKeys()
        PollNavigationKeys()
    End Sub

    Private Sub ProcessPointerMove(ByVal x As Integer, ByVal y As Integer, ByVal button As MouseButtons)
        UpdateHoverState(x, y, button)
    End Sub

    ''' <summary>
    ''' Shows the entry at CurrentIndex in the viewer; False when it is not a file.
    ''' </summary>
    Private Function LoadCurrentImage() As Boolean
        If FilePaths Is Nothing OrElse CurrentIndex < 0 OrElse CurrentIndex >= FilePaths.Length Then Return False
        If Not IO.File.Exists(FilePaths(CurrentIndex)) Then Return False
        ViewerState.FilePath = FilePaths(CurrentIndex)
        ViewerState.ViewerWindowInstance.LoadCurrentImage2()
        Return True
    End Function

    ''' <summary>
    ''' Closes the list and returns to the picture.
    ''' </summary>
    Private Sub CloseViewer()
        OnFormDeactivated(Me, EventArgs.Empty)
    End Sub

    Public Function ResolveIndex(ByVal position As Integer, ByRef skip As Boolean) As Integer
        Dim found As Boolean
        Dim index As Integer = ResolveItemIndex(position, found)
        skip = Not found
        Return index
    End Function

    Public Sub ApplyStartIndex()
        CurrentIndex = StartIndex
        Refresh()
    End Sub

    Public Sub Unfreeze()
        LayoutFrozen = False
    End Sub


    ''' <summary>
    ''' Grows the per-entry arrays above (and ViewerState.PictureEntries / FrameInfos) to at
    ''' least one slot per entry of FilePaths. The list loaders resize FilePaths and a few
    ''' arrays; the others are kept in step here before a pass reads every entry.
    ''' </summary>
    Public Sub EnsureEntryArrays()
        Dim n As Integer = Math.Max(1, EntryCount)
        If Ratings.Length < n Then ReDim Preserve Ratings(n - 1)
        If Notes.Length < n Then ReDim Preserve Notes(n - 1)
        If Comments.Length < n Then ReDim Preserve Comments(n - 1)
        If Tags.Length < n Then ReDim Preserve Tags(n - 1)
        If ShortcutPaths.Length < n Then ReDim Preserve ShortcutPaths(n - 1)
        If ColumnIndexes.Length < n Then ReDim Preserve ColumnIndexes(n - 1)
        If PageNumbers.Length < n Then ReDim Preserve PageNumbers(n - 1)
        If RowIndexes.Length < n Then ReDim Preserve RowIndexes(n - 1)
        If GroupNumbers.Length < n Then ReDim Preserve GroupNumbers(n - 1)
        If PositionX.Length < n Then ReDim Preserve PositionX(n - 1)
        If PositionY.Length < n Then ReDim Preserve PositionY(n - 1)
        If WidthValues.Length < n Then ReDim Preserve WidthValues(n - 1)
        If HeightValues.Length < n Then ReDim Preserve HeightValues(n - 1)
        If LoadedThumbnails.Length < n Then ReDim Preserve LoadedThumbnails(n - 1)
        If Captions Is Nothing Then Captions = New String(n - 1) {}
        If Captions.Length < n Then ReDim Preserve Captions(n - 1)
        If ViewerState.PictureEntries Is Nothing OrElse ViewerState.PictureEntries.Length < n Then ReDim Preserve ViewerState.PictureEntries(n - 1)
        If ViewerState.FrameInfos Is Nothing OrElse ViewerState.FrameInfos.Length < n Then ReDim Preserve ViewerState.FrameInfos(n - 1)
    End Sub


    ''' <summary>
    ''' How many entries the list holds: LoadFolderPages sets it when the circle list loads, the
    ''' slideshow settings read it (it paces their count display) also when the list came from the
    ''' viewer's own start.
    ''' </summary>
    Public Property FrameWidth As Int32
        Get
            Return EntryCount
        End Get
        Set(value As Int32)
        End Set
    End Property

    ''' <summary>
    ''' The rating (★ count) of each entry: the list's Indices, under the name the start's reader
    ''' and the slideshow settings use.
    ''' </summary>
    Public Property Ratings As Int32()
        Get
            Return Indices
        End Get
        Set(value As Int32())
            Indices = value
        End Set
    End Property

    ' The reading of the list (EvaluateAll) keeps each rating under this name.
    Public ReadOnly Property FileKinds As Int32()
        Get
            Return Indices
        End Get
    End Property

    ''' <summary>
    ''' 各円陣の下にﾌｧｲﾙ名を表示 as the picture window's menu (MenuItem35) sets it: the setting
    ''' IsAutoRefresh that the start sets and ShowCaptions reads.
    ''' </summary>
    Public Property IsSmoothing As Boolean
        Get
            Return IsAutoRefresh
        End Get
        Set(value As Boolean)
            IsAutoRefresh = value
        End Set
    End Property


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
