' Tests drive the program's one main form as a user would: Session helpers raise mouse events on
' its controls, then the tests read labels, private fields by reflection, and the shared AppState.
' The constructor fills a fresh folder with six one-colour pictures and loads them. It also turns
' viewer launch off and sets the hover and mark fields, so each test starts from the same state
' even though all of them share the form. Cell converts a 1-based entry number into a pointer
' position, and the hover, click and right-click tests depend on it. The viewer tests open
' BigImageWindow through its check box and close it again.
Imports ImageBrowser

''' <summary>
''' The thumbnail grid (120-pixel cells, five a row here): hovering, clicking, scrolling, the
''' details of the current entry, and the viewer window.
''' </summary>
Public Class BrowseTests

    ''' <summary>
    ''' NewFolder adds a random suffix, and xUnit builds a new instance for each test, so every test
    ''' loads its own six files rather than ones another test changed.
    ''' </summary>
    Private ReadOnly Folder As String = NewFolder("browse")

    Public Sub New()
        For i As Integer = 1 To 6
            ' Widths 101 to 106 make each entry's size text unique, and red steps of 40 (40 to
            ' 240) stay inside the 0–255 channel range.
            Picture(Folder, "p" & i & ".jpg", 100 + i, 80, Color.FromArgb(40 * i, 0, 0))
        Next
        LoadFolder(Folder)
        Main.LaunchViewerCheckBox.Checked = False
        ' ClearList puts LastViewedTime a year ahead so that hovering picks nothing. Moving it
        ' five seconds back lets a MouseMove over the grid select an entry straight away.
        Field("LastViewedTime") = Now.AddSeconds(-5)
        Field("IsMarked") = False
    End Sub

    ' A point inside the cell of an entry (1-based), at scroll position 0.
    Private Shared Function Cell(index As Integer) As Point
        ' With five a row, entry 7 gives ((6 Mod 5)·120+20, (6 \ 5)·120+20) = (140, 140), which is
        ' the second cell of the second row. The +20 keeps the point inside the cell rather than
        ' on its edge.
        Return New Point(((index - 1) Mod AppState.ThumbnailsPerRow) * 120 + 20, ((index - 1) \ AppState.ThumbnailsPerRow) * 120 + 20)
    End Function

    <Fact>
    Public Sub HoverShowsTheEntryUnderThePointer()
        Raise(Main.AllPictureBox, "MouseMove", New MouseEventArgs(MouseButtons.None, 0, Cell(2).X, Cell(2).Y, 0))
        ' Hovering over cell 2, at (140, 20), makes entry 2 current and shows its name and its
        ' 102×80 size.
        Assert.Equal(2, Field("_currentIndex"))
        Assert.Equal("p2.jpg", Main.FileNameLabel.Text)
        Assert.Equal("102 × 80 Pixel   " & FileLen(Path.Combine(Folder, "p2.jpg")) & " Bytes", Main.SizeLabel.Text)
    End Sub

    <Fact>
    Public Sub ClickSelectsAndAClickOnTheSelectedEntryTogglesItsCheck()
        ' The first click only makes entry 3 current and leaves all six checks on. The second
        ' click lands on the entry that is already current, so it clears that entry's check and
        ' the count drops to 5/6.
        Click(Main.AllPictureBox, Cell(3).X, Cell(3).Y)
        Assert.Equal(3, Field("_currentIndex"))
        Assert.Equal("111111", Checks())
        Click(Main.AllPictureBox, Cell(3).X, Cell(3).Y)
        Assert.Equal("110111", Checks())
        Assert.Equal("選択 5/6", Main.SelectedCountLabel.Text)
    End Sub

    <Fact>
    Public Sub WheelStripAndFlickScrollTheGrid()
        ' Twenty-four more files bring the list to 30 entries, which is six full rows.
        For i As Integer = 7 To 30
            Main.OpenPath(Picture(Folder, "q" & i & ".png", 20, 20, Color.White))
        Next
        Main.UpdateView()
        ' The scroll range is 120 pixels a full row.
        Assert.Equal((30 \ AppState.ThumbnailsPerRow) * 120 + 1, AppState.ScrollRange)
        ' A wheel delta of −120 scrolls down exactly one row of 120 pixels.
        Raise(Main, "MouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120))
        Assert.Equal(120, Field("ScrollPosition"))
        ' The top band of the strip goes up a tenth of the range.
        Click(Main.VerticalBarPictureBox, 5, 2)
        ' With 30 entries the range is 6·120+1 = 721, so the band moves up 72.1: 120 − 72.1 =
        ' 47.9, and CInt rounds that to 48.
        Dim afterBand As Integer = CInt(120 - AppState.ScrollRange / 10)
        Assert.Equal(afterBand, Field("ScrollPosition"))
        ' A quick drag upward keeps the grid moving down after the button is released.
        Raise(Main.AllPictureBox, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 300, 0))
        Wait(100)
        Raise(Main.AllPictureBox, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 50, 200, 0))
        Wait(300)
        Assert.True(CInt(Field("ScrollPosition")) > afterBand)
    End Sub

    <Fact>
    Public Sub RightClickShowsTheDetailsOfTheEntry()
        Main.OpenPath(RatedPicture(Folder, "star.jpg", 3))
        ' Entries(0) is the empty slot ClearList leaves, so the array index equals the 1-based
        ' entry number that Cell expects; here that is 7, the first cell of row two.
        Dim index = Array.FindIndex(AppState.Entries, Function(e) e.Name = "star.jpg")
        Click(Main.AllPictureBox, Cell(index).X, Cell(index).Y, MouseButtons.Right)
        Assert.Equal(Folder, Main.FolderLabel.Text)
        Assert.Equal("star.jpg", Main.FileNameLabel.Text)
        Assert.Equal("評価 ★★★", Main.RatingLabel.Text)
        Assert.Equal(Color.Orange, Main.RatingLabel.ForeColor)
        Assert.Equal("更新日時 " & File.GetLastWriteTime(Path.Combine(Folder, "star.jpg")).ToString(), Main.UpdatedTimeLabel.Text)
        Assert.Same(Main.MainContextMenu, Main.AllPictureBox.ContextMenuStrip)
    End Sub

    <Fact>
    Public Sub ViewerShowsTheCurrentPictureAndAClickCyclesItsInformation()
        Main.LaunchViewerCheckBox.Checked = True
        Dim viewer = AppState.BigImageWindow
        Assert.True(viewer.Visible)
        Assert.Equal("画像1番 : p1.jpg", viewer.Text)
        Assert.Equal(New Size(101, 80), AppState.ViewerBitmap.Size)
        ' Click sends MouseDown/MouseUp, and the Click event is raised separately; CGBigType is
        ' then read by reflection from the viewer and must be 1.
        Click(viewer.BigPictureBox, 50, 50)
        Raise(viewer.BigPictureBox, "Click", EventArgs.Empty)
        Assert.Equal(1, GetType(BigImageForm).GetField("CGBigType", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(viewer))
        ' The original size fits the window to the picture; a drag then moves it.
        Main.ShowOriginalSizeCheckBox.Checked = True
        Assert.Equal(New Size(101, 80), viewer.ClientSize)
        Dim before = viewer.Location
        ' Dragging from (40, 40) to (70, 60) is a move of (30, 20), and the window must follow by
        ' exactly that amount.
        Raise(viewer.BigPictureBox, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 40, 40, 0))
        Raise(viewer.BigPictureBox, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 70, 60, 0))
        Assert.Equal(New Point(before.X + 30, before.Y + 20), viewer.Location)
        Main.ShowOriginalSizeCheckBox.Checked = False
        ' A press in the top-right corner closes the viewer and clears its check box.
        Raise(viewer.BigPictureBox, "MouseMove", New MouseEventArgs(MouseButtons.None, 0, viewer.BigPictureBox.Width - 5, 5, 0))
        Raise(viewer.BigPictureBox, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, viewer.BigPictureBox.Width - 5, 5, 0))
        Assert.False(viewer.Visible)
        Assert.False(Main.LaunchViewerCheckBox.Checked)
    End Sub

    <Fact>
    Public Sub ViewerKeepsShowingThePictureWhenNormalQualityIsChosen()
        Main.LaunchViewerCheckBox.Checked = True
        Dim viewer = AppState.BigImageWindow
        viewer.NormalQualityItem.PerformClick()
        Dim box = viewer.BigPictureBox
        Using shown As New Bitmap(box.Width, box.Height)
            box.DrawToBitmap(shown, New Rectangle(Point.Empty, box.Size))
            ' The bitmap pixel (50, 40) is near the centre of the 101×80 picture, and the drawn
            ' box is sampled at its own centre. The picture has a single colour, so the two pixels
            ' match only if the picture is still drawn after the quality change.
            Assert.Equal(AppState.ViewerBitmap.GetPixel(50, 40), shown.GetPixel(box.Width \ 2, box.Height \ 2))
        End Using
        viewer.Close()
    End Sub

    <Fact>
    Public Sub ViewerPlaysAnAnimatedGif()
        Main.OpenPath(AnimatedGif(Folder, "anim.gif"))
        ' The current entry has to be the GIF before the viewer opens, because opening it shows
        ' the current entry.
        Field("_currentIndex") = Array.FindIndex(AppState.Entries, Function(e) e.Name = "anim.gif")
        Assert.True(AppState.Entries(CInt(Field("_currentIndex"))).IsAnimated)
        Main.LaunchViewerCheckBox.Checked = True
        Assert.True(AppState.BigImageWindow.BigTimer.Enabled)
        Assert.Equal(2, Main.FrameCount)
        Dim colours As New HashSet(Of Integer)
        ' Twenty samples 50 ms apart cover about a second; the set must end up holding exactly the
        ' two frame colours, red and blue.
        For i As Integer = 1 To 20
            Wait(50)
            colours.Add(AppState.ViewerBitmap.GetPixel(25, 25).ToArgb())
        Next
        Assert.Equal({Color.Red.ToArgb(), Color.Blue.ToArgb()}.OrderBy(Function(c) c), colours.OrderBy(Function(c) c))
        AppState.BigImageWindow.Close()
        Assert.False(AppState.BigImageWindow.BigTimer.Enabled)
    End Sub

End Class
