' Drives the trajectory editor through the shared start form: each test sets keys (usually with
' PathOf), acts through menu items, the host's inputs or raised mouse events, then checks the
' MotionData key arrays, AppState or DisplaySettings. The form and the key arrays are shared by
' every test, so a test that reads keys builds its own path first. Dialogs are answered by queuing
' actions with Modal before the click that opens them; the clock then hands each new modal window
' to the next action.
Imports TrajectoryEditor.MotionData

''' <summary>The numeric editor, the image, the large view, the time ratio and the view toggles.</summary>
<Collection("Editor")>
Public Class FormTests

    ''' <summary>
    ''' Types a file name into the open dialog and presses Open, once the dialog has drawn its file
    ''' view (Mono's dialog locks up when Open is pressed while it still makes thumbnails).
    ''' </summary>
    Friend Shared Function Pick(file As String) As Action(Of Form)
        Return Sub(f)
                   Pump(1000)
                   ' Matching the exact ComboBox type skips derived combo boxes, and the last
                   ' plain one is where the name is typed.
                   f.Controls.OfType(Of ComboBox).Last(Function(c) c.GetType() Is GetType(ComboBox)).Text = file
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
               End Sub
    End Function

    ''' <summary>Clicks the list row that shows key k (row 0 is the header).</summary>
    Private Sub ClickRow(list As PictureBox, k As Integer)
        ' Each row is taken as a sixth of the list's height, so key k sits at (k + 1.5) / 6 of it:
        ' k = 2 on a 120-pixel list gives y = 3.5 / 6 × 120 = 70.
        Dim at As New Point(10, CInt((k + 1.5) / 6 * list.Height))
        Mouse(list, "MouseDown", MouseButtons.Left, at)
        Mouse(list, "MouseUp", MouseButtons.Left, at)
    End Sub

    <Fact>
    Public Sub NumericEditor_ListRowsAreSelectedAndTheInputsWriteTheKeys()
        PathOf(20, 20, 50, 50, 80, 20)
        Dim host As MotionEditorForm = F.Host
        ClickRow(host.PositionPictureBox, 2)
        Assert.Equal(80D, host.PositionXInput.Value)
        host.PositionTimeInput.Value = 700
        Assert.Equal(700, PositionKeys(2).PositionX)
        ' Length is the running sum of the times: 0 + 1000 + 700 = 1700.
        Assert.Equal(1700, PositionKeys(2).Length)
        host.PositionYInput.Value = 35
        Assert.Equal(35, PositionKeys(2).EndFrame)
        ClickRow(host.ScalePictureBox, 1)
        ' A size of 1 % or less is stored as 1 %.
        host.ScalePercentInput.Value = -20
        Assert.Equal(1D, host.ScalePercentInput.Value)
        Assert.Equal(1, ScaleKeys(1).KeyStart)
        ClickRow(host.RotationPictureBox, 2)
        host.RotationPercentInput.Value = 270
        ' Only the selected row's key changes; the other rotation keys keep their 0.
        Assert.Equal({0, 0, 270}, RotateKeys.Select(Function(k) k.Unit).ToArray())
        ClickRow(host.TransparencyPictureBox, 1)
        host.TransparencyPercentInput.Value = 30
        Assert.Equal(30, AlphaKeys(1).Step)

        host.MainTabControl.SelectedTab = host.ExecuteTab
        host.TimeRatioInput.Value = 150
        Assert.Equal(150, AppState.TimeRatio)
        ' Put back to 100 so the tests after this one play at normal speed.
        host.TimeRatioInput.Value = 100
        Dim onEditTab As Boolean = False
        ' Queued before the click, because the button opens the library window modally and only
        ' returns once it is closed.
        Modal(Loaded(Sub(list)
                         onEditTab = list.MainTabControl.SelectedTab Is list.FileEditTab
                         list.Close()
                     End Sub))
        host.EditTrajectoryButton.PerformClick()
        Assert.True(onEditTab)
    End Sub

    <Fact>
    Public Sub NumericEditor_RemovingTheSelectedBottomRowKeepsTheInputsWorking()
        PathOf(20, 20, 50, 50, 80, 20)
        Dim host As MotionEditorForm = F.Host
        host.MainTabControl.SelectedTab = host.PositionTab
        ClickRow(host.PositionPictureBox, 2)
        ' The right half of the end row's time cell (columns 3..15 of a quarter "0000") removes.
        Dim w As Single
        Using g As Graphics = host.PositionPictureBox.CreateGraphics(), f As New Font("ＭＳ 明朝", 12)
            w = g.MeasureString("0000", f).Width / 4 + 1
        End Using
        ' w is a quarter of "0000" plus one pixel, so 13 of them fall inside columns 3..15 of the
        ' time cell.
        Dim at As New Point(CInt(w * 13), 4 * 18 + 8)
        Modal(Yes)
        Mouse(host.PositionPictureBox, "MouseDown", MouseButtons.Left, at)
        Mouse(host.PositionPictureBox, "MouseUp", MouseButtons.Left, at)
        Assert.True(Answered())
        Assert.Equal(2, PositionKeys.Length)
        host.PositionTimeInput.Value = 700
        Assert.Equal(700, PositionKeys(1).PositionX)
        ' With key 2 gone, key 1 is the end row, and its Length is 0 + 700 = 700.
        Assert.Equal(700, PositionKeys(1).Length)
    End Sub

    <Fact>
    Public Sub Image_IsLoadedFromTheDialogAndAFileThatIsNoImageLeavesTheGlyph()
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        Using image As New Bitmap(64, 32)
            image.Save(Path.Combine(folder, "a.png"))
        End Using
        File.WriteAllText(Path.Combine(folder, "b.png"), "not an image")
        Modal(Pick(Path.Combine(folder, "a.png")))
        F.MenuItem142.PerformClick()
        Assert.Equal(New Size(64, 32), AppState.StopIcon.Size)
        Assert.Equal("64 × 32Pixel", F.Host.ImageSizeLabel.Text)
        Modal(Pick(Path.Combine(folder, "b.png")))
        F.MenuItem142.PerformClick()
        ' A file that cannot be read as an image leaves the stop icon as the position glyph, whose
        ' size the label then shows.
        Assert.Same(AppState.PositionIcon, AppState.StopIcon)
        Assert.Equal("48 × 48Pixel", F.Host.ImageSizeLabel.Text)
        ' The viewer is then not started with the earlier a.png: the launch asks for a picture.
        File.Delete(ArgsFile)
        ' The dialog is closed without a pick, so no viewer start should write the arguments file.
        Modal(Sub(dialog)
                  Pump(1000)
                  dialog.Close()
              End Sub)
        F.MenuItem312.PerformClick()
        Assert.True(Answered())
        Assert.False(File.Exists(ArgsFile))
    End Sub

    <Fact>
    Public Sub PlayLarge_FillsTheScreenPlaysInScreenPixelsAndAClickStopsIt()
        PathOf(10, 10, 90, 90)
        ' 40 % opacity gives 40 / 100 × 255 = 102 as the enlarged alpha checked below.
        AlphaKeys(1).Step = 40
        Tracker.RecalculateTimings()
        F.MenuItem132.PerformClick()
        Assert.Equal(Screen.PrimaryScreen.Bounds, F.EnlargedView.Bounds)
        ' The path takes 1000 ms, so after 1500 ms the play has ended and the view is hidden.
        Pump(1500)
        Assert.False(F.EnlargedView.Visible)
        ' Path points are percentages of the screen: the end point 90 maps to 90 % of the width
        ' and height.
        Assert.Equal(AppState.ScreenWidth * 90 / 100, DisplaySettings.EnlargedX, 1)
        Assert.Equal(AppState.ScreenHeight * 90 / 100, DisplaySettings.EnlargedY, 1)
        Assert.Equal(102, DisplaySettings.EnlargedAlpha)

        ' A 60-second second key keeps the play running, so the click lands mid-way and stops it
        ' while x is still near its start of 10 %.
        PositionKeys(1).PositionX = 60000
        Tracker.RecalculateTimings()
        F.MenuItem132.PerformClick()
        Pump(300)
        Mouse(F.EnlargedView.PictureBoxLarge, "Click")
        Pump(300)
        Assert.False(F.RefreshTimer.Enabled)
        Assert.True(AppState.IsStoppedEarly)
        Assert.InRange(DisplaySettings.EnlargedX, 0, AppState.ScreenWidth * 0.2)
    End Sub

    <Fact>
    Public Sub TimeRatio_MultipliesEveryTimeAndWritesTheSessionTrajectory()
        PathOf(20, 20, 80, 20)
        PositionKeys(1).PositionY = 100 : RotateKeys(1).ValueY = 50
        F.MenuItem302.PerformClick()
        Dim ratio As RatioForm = Application.OpenForms.OfType(Of RatioForm).Last()
        ratio.RatioUpDown.Value = 2.5D
        ratio.RunButton.PerformClick()
        ' Every time and value is multiplied by 2.5: 1000 to 2500, 100 to 250 and 50 to 125.
        Assert.Equal(2500, PositionKeys(1).PositionX)
        Assert.Equal(250, PositionKeys(1).PositionY)
        Assert.Equal(125, RotateKeys(1).ValueY)
        Dim session As String = AppState.TranslucentSessionPath & "/軌跡作成中.dat"
        Assert.Equal("AllTime ,軌跡作成中,2750", File.ReadAllLines(session)(1))
    End Sub

    <Fact>
    Public Sub TimeRatio_SessionTrajectoryReloadsValuesWiderThanTheirFields()
        PathOf(20, 20, 80, 20)
        ' 100000 × 10 = 1000000 is wider than the usual field; KeyEnd is left out of the ratio and
        ' stays -1000.
        PositionKeys(1).PositionX = 100000 : RotateKeys(1).KeyEnd = -1000
        F.MenuItem302.PerformClick()
        Dim ratio As RatioForm = Application.OpenForms.OfType(Of RatioForm).Last()
        ratio.RatioUpDown.Value = 10
        ratio.RunButton.PerformClick()
        ' The keys are overwritten first, so the values checked below can only come from the
        ' reloaded file.
        PathOf(1, 2, 3, 4)
        Tracker.LoadTrajectory(AppState.TranslucentSessionPath & "/軌跡作成中.dat")
        Assert.Equal(1000000, PositionKeys(1).PositionX)
        Assert.Equal(-1000, RotateKeys(1).KeyEnd)
    End Sub

    <Fact>
    Public Sub ViewMenu_TogglesGridCirclesAndLabelsAndShowsTheNumericEditor()
        Dim before As Boolean() = {F.MenuItem05.Checked, F.MenuItem06.Checked, F.MenuItem112.Checked}
        F.MenuItem05.PerformClick()
        F.MenuItem06.PerformClick()
        F.MenuItem112.PerformClick()
        Assert.Equal(before.Select(Function(b) Not b).ToArray(), {F.MenuItem05.Checked, F.MenuItem06.Checked, F.MenuItem112.Checked})
        F.Host.WindowState = FormWindowState.Minimized
        F.MenuItem122.PerformClick()
        Assert.Equal(FormWindowState.Normal, F.Host.WindowState)
        ' The three toggles are flipped back so the shared form leaves this test as it found it.
        F.MenuItem05.PerformClick()
        F.MenuItem06.PerformClick()
        F.MenuItem112.PerformClick()
    End Sub
End Class
