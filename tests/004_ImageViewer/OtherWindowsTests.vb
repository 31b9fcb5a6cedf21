''' <summary>
''' The viewer's other windows, each opened from the running viewer by the control, menu or
''' argument that names it: circle list, thumbnail strip, View button, button pad,
''' colours, GIF settings, print, doodle, command receiver, trajectory and the small forms.
''' </summary>
Public Class OtherWindowsTests

    Private ReadOnly Pictures As String = Folder.Make()

    ''' <summary>
    ''' Four pictures a, b, c, d of different sizes; returns a.
    ''' </summary>
    Private Function FourPictures() As String
        Folder.Picture(Pictures & "/b.png", 200, 300, Color.Green, Color.Yellow)
        Folder.Picture(Pictures & "/c.png", 300, 300, Color.Orange, Color.Purple)
        Folder.Picture(Pictures & "/d.png", 240, 200, Color.White, Color.Black)
        Return Folder.Picture(Pictures & "/a.png", 320, 240, Color.Red, Color.Blue)
    End Function

    ''' <summary>
    ''' The values a run's get steps wrote for a key, in order.
    ''' </summary>
    Private Shared Function Values(ByVal run As ViewerRun, ByVal key As String) As List(Of String)
        Dim result As New List(Of String)
        For Each file In Directory.GetFiles(run.ReportFolder, "*.txt")
            For Each line In IO.File.ReadAllLines(file)
                If line.StartsWith(key & "=") Then result.Add(line.Substring(key.Length + 1))
            Next
        Next
        Return result
    End Function

    Private Shared Function Value(ByVal run As ViewerRun, ByVal key As String, Optional ByVal index As Integer = 0) As String
        Dim all = Values(run, key)
        Assert.True(all.Count > index, key & " was reported " & all.Count & " time(s); errors: " & String.Join(" ", Values(run, "error")))
        Return all(index)
    End Function

    Private Const Quit As String = ";raise:ExitMenuItem"

    ''' <summary>
    ''' Four frames (red, green, blue, yellow) of 0.5 s each.
    ''' </summary>
    Private Function FourFrames() As String
        Dim gif = Pictures & "/four.gif"
        File.WriteAllBytes(gif, Convert.FromBase64String("R0lGODlhKAAeAPAAAP8AAAAAACH5BAAyAAAAIf8LTkVUU0NBUEUyLjADAQAAACwAAAAAKAAeAAACIYSPqcvtD6OctNqLs968+w+G4kiW5omm6sq27gvH8kxzBQAh+QQAMgAAACwAAAAAKAAeAIAA/wAAAAACIYSPqcvtD6OctNqLs968+w+G4kiW5omm6sq27gvH8kxzBQAh+QQAMgAAACwAAAAAKAAeAIAAAP8AAAACIYSPqcvtD6OctNqLs968+w+G4kiW5omm6sq27gvH8kxzBQAh+QQAMgAAACwAAAAAKAAeAID//wAAAAACIYSPqcvtD6OctNqLs968+w+G4kiW5omm6sq27gvH8kxzBQA7"))
        Return gif
    End Function

    ''' <summary>
    ''' A home whose trajectory folder holds the editor's "#2左右.dat" as 軌跡1.
    ''' </summary>
    Private Function TrajectoryHome() As String
        Dim home = Folder.Make()
        Dim tracks = home & "/.config/Galrero/Viewer軌跡"
        Directory.CreateDirectory(tracks)
        File.Copy(Path.Combine(ViewerRun.Beside, "軌跡Data", "#2左右.dat"), tracks & "/軌跡1.dat")
        Return home
    End Function

    <Fact>
    Public Sub TheCircleListShowsTheFolderAndTheChosenPictureGoesToTheViewer()
        ' 一覧円陣表示, then a click on the third circle (c.png, left of the wheel), then 一覧円陣を閉じる.
        Dim run As New ViewerRun(Q(FourPictures()), "wait;do:ViewerWindowInstance.MenuItem33;sleep:4;read:ThumbnailInstance.Visible;read:ThumbnailInstance.Thumbnails;" &
            "do:ThumbnailInstance.HandleMouseDown x,None 71 362;do:ThumbnailInstance.HandleMouseUp x,Left 71 362;sleep:2;read:FilePath;read:ImageHover;" &
            "do:ThumbnailInstance.MenuItemThirteen;sleep:2;read:ThumbnailInstance.Visible;read:IsExportOverwrite" & Quit)
        Assert.Equal("True", Value(run, "ThumbnailInstance.Visible"))
        ' Each picture got its thumbnail; the ring's other slots stay empty.
        Assert.Equal(4, Value(run, "ThumbnailInstance.Thumbnails").Split("|"c).Count(Function(t) t.StartsWith("160x160")))
        Assert.Equal("c.png", Path.GetFileName(Value(run, "FilePath")))
        Assert.StartsWith("300x300", Value(run, "ImageHover"))
        Assert.Equal("False", Value(run, "ThumbnailInstance.Visible", 1))
        Assert.Equal("False", Value(run, "IsExportOverwrite"))
    End Sub

    <Fact>
    Public Sub TheWheelSpinsTwentyPicturesOnAndTheViewerFollows()
        ' From 30 pictures the list offers 20枚進む/戻る.
        For i = 1 To 29
            Folder.Picture(Pictures & "/p" & i.ToString("00") & ".png", 40, 30, Color.FromArgb(i * 8, 0, 0), Color.Blue)
        Next
        Dim run As New ViewerRun(Q(Folder.Picture(Pictures & "/p00.png", 40, 30, Color.Black, Color.Blue)), "wait;do:ViewerWindowInstance.MenuItem33;sleep:6;read:ThumbnailInstance.MenuItemEighteen.Text;read:ThumbnailInstance.CurrentIndex;" &
            "do:ThumbnailInstance.MenuItemEighteen;sleep:3;read:ThumbnailInstance.CurrentIndex;read:FilePath;read:ThumbnailInstance.Visible" & Quit)
        Assert.Equal("20枚進む", Value(run, "ThumbnailInstance.MenuItemEighteen.Text"))
        Assert.NotEqual(Value(run, "ThumbnailInstance.CurrentIndex"), Value(run, "ThumbnailInstance.CurrentIndex", 1))
        Assert.NotEqual("p00.png", Path.GetFileName(Value(run, "FilePath")))
        Assert.Equal("True", Value(run, "ThumbnailInstance.Visible"))
    End Sub

    <Fact>
    Public Sub TheListSortsSwitchesToTheGridAndCopiesToTheDesktop()
        Dim home = Folder.Make()
        Directory.CreateDirectory(home & "/Desktop")
        Dim run As New ViewerRun(Q(FourPictures()), "wait;do:ViewerWindowInstance.MenuItem33;sleep:4;do:ThumbnailInstance.MenuItemFive;sleep:1;read:SelectedToolIndex;" &
            "do:ThumbnailInstance.MenuItemThirtyOne;sleep:2;read:IsExportConfirmed;read:ThumbnailInstance.SecondPictureBox.Visible;do:ThumbnailInstance.MenuItemForty;sleep:1;" &
            "do:ThumbnailInstance.MenuItemThirtyFour;sleep:1;read:IsExportConfirmed" & Quit, home)
        Assert.Equal("3", Value(run, "SelectedToolIndex"))
        Assert.Equal("True", Value(run, "IsExportConfirmed"))
        Assert.Equal("True", Value(run, "ThumbnailInstance.SecondPictureBox.Visible"))
        Assert.Equal("False", Value(run, "IsExportConfirmed", 1))
        ' The grid's first cell (the first picture by size: b.png 200x300 has the least area).
        Dim copies = Directory.GetFiles(run.Home & "/Desktop")
        Assert.Single(copies)
        Assert.Equal(File.ReadAllBytes(Pictures & "/" & Path.GetFileName(copies(0))), File.ReadAllBytes(copies(0)))
    End Sub

    <Fact>
    Public Sub DeletingFromTheListAsksAndSendsThePictureToTheTrash()
        Dim a = FourPictures()
        ' A "No" keeps the picture; the second delete is answered "Yes".
        Dim run As New ViewerRun(Q(a), "wait;do:ViewerWindowInstance.MenuItem33;sleep:4;do:ThumbnailInstance.DeleteMenuItem2;sleep:2;answer:No;sleep:2;read:ThumbnailInstance.Visible;" &
            "do:ThumbnailInstance.DeleteMenuItem2;sleep:2;answer:Yes;sleep:3;do:ThumbnailInstance.MenuItemFourteen")
        Assert.True(run.ExitedByItself)
        Assert.Equal("この画像をフォルダから削除してゴミ箱へ送りますか", Values(run, "message").First())
        Assert.False(File.Exists(a))
        Assert.True(File.Exists(run.Home & "/.local/share/Trash/files/a.png"))
        Assert.True(File.Exists(Pictures & "/b.png"))
    End Sub

    <Fact>
    Public Sub AFolderMovedAwayIsReportedAndTheListStaysUsable()
        ' The picture's folder is moved away while the viewer shows it; then 一覧円陣表示.
        Dim run As New ViewerRun(Q(FourPictures()), "wait;read:FilePath;sleep:4;answer:Ok;do:ViewerWindowInstance.MenuItem33;sleep:4;read:ThumbnailInstance.MainPictureBox.Enabled" & Quit, wait:=False)
        Dim deadline = Now.AddSeconds(60)
        Do While Values(run, "FilePath").Count = 0 AndAlso Now < deadline
            Threading.Thread.Sleep(200)
        Loop
        Directory.Move(Pictures, Pictures & ".moved")
        run.WaitForEnd()
        Assert.Equal("画像を格納しているフォルダが見つかりません", Values(run, "message").First())
        Assert.Equal("True", Value(run, "ThumbnailInstance.MainPictureBox.Enabled"))
        Assert.True(run.ExitedByItself)
    End Sub

    ''' <summary>
    ''' The colours of the strip's seven cells on the screen shot (the strip is drawn in the picture
    ''' window at the place of ImagePanel, whose bounds are given); an empty cell stays dark.
    ''' </summary>
    Private Shared Function StripCells(ByVal run As ViewerRun, ByVal shot As String, ByVal bounds As String) As Color()
        Dim n = Text.RegularExpressions.Regex.Matches(bounds, "-?\d+").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) CInt(m.Value)).ToArray()
        Dim cell = n(3)
        Using screen As New Bitmap(run.ReportFolder & "/" & shot & ".png")
            Return Enumerable.Range(0, 7).Select(Function(i) screen.GetPixel(n(0) + cell \ 2 + i * cell + cell \ 2, n(1) + cell \ 2)).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub TheStripAfterAGridPickJumpsToTheCellClickedAndShiftsWithItsArrows()
        ' The cell left of the centre clicked as the picture window takes the pen on the strip.
        Dim run As New ViewerRun(Q(FourPictures()), "wait;do:ViewerWindowInstance.MenuItem33;sleep:4;do:ThumbnailInstance.MenuItemThirtyOne;sleep:2;do:ThumbnailInstance.OnTileSelected x,x;sleep:3;" &
            "read:ViewerWindowInstance.ImagePanel.Visible;read:ViewerWindowInstance.ImagePanel.Bounds;shot:Strip;read:TimerInstance.PageFiles;" &
            "do:ViewerWindowInstance.OnPenMouseUp x,Left 200 10;sleep:2;read:FilePath;report;do:TimerInstance.ClickBarAt 10;sleep:2;read:TimerInstance.PageFiles" & Quit)
        Assert.Equal("True", Value(run, "ViewerWindowInstance.ImagePanel.Visible"))
        ' On its first show the four pictures fill four cells.
        Assert.Equal(4, StripCells(run, "Strip", Value(run, "ViewerWindowInstance.ImagePanel.Bounds")).Count(Function(c) CInt(c.R) + c.G + c.B > 100))
        ' The click leaves no other window open.
        Assert.DoesNotContain("Form", run.Reports().Last(Function(r) r.ContainsKey("forms"))("forms").Split(","c))
        ' The centre cell (3) is the shown picture, its neighbours by name around it.
        Dim cells = Value(run, "TimerInstance.PageFiles").Split("|"c).Select(AddressOf Path.GetFileName).ToList()
        Assert.Equal("a.png", cells(3))
        Dim left = cells(2)
        Assert.Equal(left, Path.GetFileName(Value(run, "FilePath")))
        ' ◀ moves the strip one picture: the one clicked is now in the centre.
        Assert.Equal(left, Path.GetFileName(Value(run, "TimerInstance.PageFiles", 1).Split("|"c)(3)))
    End Sub

    <Fact>
    Public Sub TheStripsArrowShowsTheNextPictures()
        ' Ten pictures of ten colours: ▶ at the strip's right end as the picture window takes it.
        For i = 0 To 9
            Folder.Picture(Pictures & "/s" & i & ".png", 40, 30, Color.FromArgb(i * 25, 250 - i * 25, 128), Color.FromArgb(i * 25, 250 - i * 25, 128))
        Next
        Dim run As New ViewerRun(Q(Pictures & "/s0.png"), "wait;do:ViewerWindowInstance.MenuItem33;sleep:4;do:ThumbnailInstance.MenuItemThirtyOne;sleep:2;do:ThumbnailInstance.OnTileSelected x,x;sleep:3;" &
            "read:ViewerWindowInstance.ImagePanel.Bounds;shot:Before;read:TimerInstance.PageFiles;do:ViewerWindowInstance.OnPenMouseUp x,Left 5000 10;sleep:4;shot:After;read:TimerInstance.PageFiles" & Quit)
        Assert.NotEqual(Value(run, "TimerInstance.PageFiles"), Value(run, "TimerInstance.PageFiles", 1))
        Dim bounds = Value(run, "ViewerWindowInstance.ImagePanel.Bounds")
        Assert.NotEqual(StripCells(run, "Before", bounds)(3), StripCells(run, "After", bounds)(3))
    End Sub

    <Fact>
    Public Sub TheViewButtonCyclesTheViewersAndItsCornerMarkSendsThePictureBack()
        Dim run As New ViewerRun(Q(FourPictures()), "wait;put:CanvasInstance.WindowState=Normal;sleep:3;read:CanvasInstance.Text;read:ToolbarInstance.Visible;" &
            "put:ViewerWindowInstance.TopMost=True;do:ToolbarInstance.Formバツ_MouseDown x,Left 1 1;read:ViewerWindowInstance.TopMost;" &
            "put:CanvasInstance.WindowState=Normal;sleep:3;read:CanvasInstance.Text;report;put:CanvasInstance.WindowState=Normal;sleep:3;read:CanvasInstance.Text" & Quit)
        Assert.Equal("透過", Value(run, "CanvasInstance.Text").Trim())
        Assert.Equal("True", Value(run, "ToolbarInstance.Visible"))
        ' Both pictures lose topmost (the shown one takes it back on the next second, as its tick does).
        Assert.Equal("False", Value(run, "ViewerWindowInstance.TopMost"))
        Assert.Equal("非表示", Value(run, "CanvasInstance.Text", 1).Trim())
        Assert.Equal("False,False", run.Report(1)("viewers"))
        Assert.Equal("View", Value(run, "CanvasInstance.Text", 2).Trim())
    End Sub

    <Fact>
    Public Sub AShowTimeEndsTheViewerByItself()
        Dim run As New ViewerRun(Q(FourPictures()) & " /J3", "")
        Assert.True(run.ExitedByItself)
        Assert.True(File.Exists(run.DataFolder & "/半透明Viewer設定_.dat"))
    End Sub

    <Fact>
    Public Sub TheButtonPadMovesOnGrowsAndOpensTheList()
        Dim run As New ViewerRun(Q(FourPictures()), "wait;click:OpenSimpleButtonMenuItem;sleep:2;read:ColorPickerInstance.Visible;read:ColorPickerInstance.ClientSize.Width;" &
            "do:ColorPickerInstance.Button大;read:ColorPickerInstance.ClientSize.Width;do:ColorPickerInstance.Button進む_MouseUp x,Left 1 1;sleep:2;read:FilePath;" &
            "do:ColorPickerInstance.Label濃く薄く_MouseDown x,Left 10 10;do:ColorPickerInstance.Label濃く薄く_MouseMove x,Left 10 60;read:AlphaMax;" &
            "do:ColorPickerInstance.Button円;sleep:4;read:ThumbnailInstance.Visible;read:ColorPickerInstance.Visible" & Quit)
        Assert.Equal("True", Value(run, "ColorPickerInstance.Visible"))
        Assert.True(CInt(Value(run, "ColorPickerInstance.ClientSize.Width", 1)) > CInt(Value(run, "ColorPickerInstance.ClientSize.Width")))
        Assert.Equal("b.png", Path.GetFileName(Value(run, "FilePath")))
        ' 濃く薄く dragged down: the picture grows lighter.
        Assert.True(CInt(Value(run, "AlphaMax")) < 255)
        Assert.Equal("True", Value(run, "ThumbnailInstance.Visible"))
        Assert.Equal("False", Value(run, "ColorPickerInstance.Visible", 1))
    End Sub

    <Fact>
    Public Sub SepiaFromTheColourWindowRedrawsThePictureAndIsKept()
        Dim run As New ViewerRun(Q(FourPictures()), "wait;do:ViewerWindowInstance.MenuItem223;sleep:2;read:WatcherInstance.Visible;do:WatcherInstance.OriginalColorsButton;sleep:2;read:ViewerWindowInstance.PictureBoxScreen.Image;" &
            "do:WatcherInstance.SepiaButton;sleep:2;read:ViewerWindowInstance.PictureBoxScreen.Image;read:ColumnWidth;" &
            "do:WatcherInstance.LoadColorsCheckBox;do:WatcherInstance.Preview1PictureBox_Click x,x;sleep:2;answer:Yes;sleep:2;do:WatcherInstance.LoadColorsCheckBox;" &
            "do:WatcherInstance.OriginalColorsButton;sleep:2;read:ViewerWindowInstance.PictureBoxScreen.Image;do:WatcherInstance.Preview1PictureBox_Click x,x;sleep:2;read:ViewerWindowInstance.PictureBoxScreen.Image" & Quit)
        Assert.Equal("True", Value(run, "WatcherInstance.Visible"))
        Assert.Equal("3", Value(run, "ColumnWidth"))
        Dim before = Color.FromArgb(Convert.ToInt32(Value(run, "ViewerWindowInstance.PictureBoxScreen.Image").Split(" "c)(1), 16))
        Dim after = Color.FromArgb(Convert.ToInt32(Value(run, "ViewerWindowInstance.PictureBoxScreen.Image", 1).Split(" "c)(1), 16))
        Assert.NotEqual(before, after)
        ' Sepia: red over green over blue.
        Assert.True(after.R > after.G AndAlso after.G > after.B, after.ToString())
        Assert.True(File.Exists(run.DataFolder & "/半透明Viewer色情報.dat"))
        ' Kept as preset 1 (色保存), back to the original, and preset 1 read again (色読込).
        Assert.Equal("1番に現在の色情報を保存しますか", Values(run, "message").First())
        Assert.Equal(Value(run, "ViewerWindowInstance.PictureBoxScreen.Image"), Value(run, "ViewerWindowInstance.PictureBoxScreen.Image", 2))
        Assert.Equal(Value(run, "ViewerWindowInstance.PictureBoxScreen.Image", 1), Value(run, "ViewerWindowInstance.PictureBoxScreen.Image", 3))
    End Sub

    ''' <summary>
    ''' Once the run has reached mark, the colour in the middle of the screen for three seconds: the
    ''' colours seen and the mean time (ms) each stayed.
    ''' </summary>
    Private Shared Function Frames(ByVal run As ViewerRun, ByVal mark As String) As Tuple(Of Integer, Double)
        Dim deadline = Now.AddSeconds(60)
        Do Until Values(run, "mark").Contains(mark) OrElse Now > deadline
            Threading.Thread.Sleep(100)
        Loop
        Dim seen As New List(Of Color)
        Dim screen = Windows.Forms.Screen.PrimaryScreen.Bounds
        Dim watch = Stopwatch.StartNew()
        Using pixel As New Bitmap(1, 1), g = Graphics.FromImage(pixel)
            Do While watch.ElapsedMilliseconds < 3000
                g.CopyFromScreen(screen.Width \ 2, screen.Height \ 2, 0, 0, New Size(1, 1))
                seen.Add(pixel.GetPixel(0, 0))
                Threading.Thread.Sleep(20)
            Loop
        End Using
        Dim changes = Enumerable.Range(1, seen.Count - 1).Count(Function(i) seen(i) <> seen(i - 1))
        Return Tuple.Create(seen.Distinct().Count(), 3000 / Math.Max(1, changes))
    End Function

    <Fact>
    Public Sub AGifPlaysAtItsDelayAndTheGifWindowDoublesItSkipsFramesAndOnlyHidesOnClose()
        Dim gif = FourFrames()
        Dim run As New ViewerRun(Q(gif), "wait;mark:Normal;sleep:5;do:ViewerWindowInstance.MenuItem102;sleep:2;read:LoaderInstance.Visible;do:LoaderInstance.Speed2xRadio;sleep:1;mark:Fast;sleep:5;" &
            "read:LoaderInstance.FrameCountLabel.Text;do:LoaderInstance.FrameSkipCheckBox;sleep:1;read:LoaderInstance.FrameCountLabel.Text;close:AnimationSettingsForm;sleep:1;read:LoaderInstance.Visible;read:LoaderInstance.IsDisposed" & Quit, wait:=False)
        Dim normal = Frames(run, "Normal")
        Dim fast = Frames(run, "Fast")
        run.WaitForEnd()
        ' The four frames in turn, each for its half second; at double speed for half of that.
        Assert.Equal(4, normal.Item1)
        Assert.InRange(normal.Item2, 350, 700)
        Assert.InRange(fast.Item2, 150, normal.Item2 * 0.75)
        Assert.Equal("True", Value(run, "LoaderInstance.Visible"))
        ' The window counts the frame shown, and the frames skipped once フレーム間引き is on.
        Assert.Matches("^[1-4]/4$", Value(run, "LoaderInstance.FrameCountLabel.Text"))
        Assert.Matches("^\(\d+\)[1-4]/4$", Value(run, "LoaderInstance.FrameCountLabel.Text", 1))
        Assert.Equal("False", Value(run, "LoaderInstance.Visible", 1))
        Assert.Equal("False", Value(run, "LoaderInstance.IsDisposed"))
    End Sub

    <Fact>
    Public Sub AGifIsShownWhenTheDataFolderTakesNoCopyOfIt()
        Dim home = Folder.Make()
        Dim data = home & "/.config/Galrero/半透明Viewer_"
        Directory.CreateDirectory(data)
        ' The Gif folder, where the viewer copies a GIF to play it, on a file system that takes no files.
        Process.Start("ln", "-s /proc " & Q(data & "/Gif")).WaitForExit()
        Dim run As New ViewerRun(Q(FourFrames()), "wait;report;click:ExitMenuItem", home)
        Assert.True(run.ExitedByItself)
        Assert.Equal("40x30", run.Report()("picture"))
    End Sub

    ''' <summary>
    ''' Needs a printer: CI runs cupsd with printer-driver-cups-pdf's queue (Out /tmp/cups-pdf).
    ''' </summary>
    <Fact>
    Public Sub SimplePrintSendsThePictureToThePrinter()
        Dim printed = "/tmp/cups-pdf"
        ' cups-pdf names the file after the job's title, so a new print may replace an older file.
        Dim started = Date.Now.AddSeconds(-1)
        Dim printedSince = Function() Directory.Exists(printed) AndAlso Directory.GetFiles(printed, "*.pdf", SearchOption.AllDirectories).Any(Function(f) File.GetLastWriteTime(f) > started)
        Dim run As New ViewerRun(Q(FourPictures()), "wait;do:ViewerWindowInstance.ZoomOutItem;sleep:3;read:HistoryInstance.Visible;read:HistoryInstance.PrinterLink.Text;" &
            "put:HistoryInstance.PaperSizeBox.SelectedIndex=1;put:HistoryInstance.CopiesSpin.Value=2;do:HistoryInstance.ShowFileNameBox;read:HistoryInstance.PaperSizeBox.SelectedItem;" &
            "do:HistoryInstance.PrintButton;sleep:5;answer:Yes;sleep:2;read:HistoryInstance.Visible;read:HistoryInstance.PrintDoc.PrinterSettings.Copies;read:HistoryInstance.PrintDoc.DefaultPageSettings.PaperSize" & Quit)
        Assert.Equal("True", Value(run, "HistoryInstance.Visible"))
        Assert.NotEqual("", Value(run, "HistoryInstance.PrinterLink.Text"))
        Assert.Equal("プリンタに画像を送りました 印刷画面を閉じますか？", Values(run, "message").Last())
        Assert.Equal("False", Value(run, "HistoryInstance.Visible", 1))
        ' The second paper of the list and two copies went with the job.
        Assert.Equal("2", Value(run, "HistoryInstance.PrintDoc.PrinterSettings.Copies"))
        Assert.Equal(Value(run, "HistoryInstance.PaperSizeBox.SelectedItem"), Value(run, "HistoryInstance.PrintDoc.DefaultPageSettings.PaperSize"))
        Dim deadline = Now.AddSeconds(30)
        Do While Not printedSince() AndAlso Now < deadline
            Threading.Thread.Sleep(500)
        Loop
        Assert.True(printedSince())
    End Sub

    <Fact>
    Public Sub ADoodleIsDrawnSavedAndBecomesThePicture()
        ' A stroke, the settings by a right-click, the eraser across its middle, 保存 (the dialog's
        ' offered name), a right-click again, then 決; the viewer still there half a minute later.
        Const RightClick As String = "mouse:OverlayDrawForm.Canvas=300,300,right;sleep:2;read:DrawingResources.Canvas.paintSettings.Visible;"
        Dim run As New ViewerRun(Q(FourPictures()), "wait;do:ViewerWindowInstance.MenuItem512;sleep:2;answer:Ok;sleep:2;read:DrawingResources.Canvas.Visible;" &
            "do:DrawingResources.Canvas.Canvas_MouseDown x,Left 200 200;do:DrawingResources.Canvas.Canvas_MouseMove x,Left 400 300;" & RightClick &
            "do:DrawingResources.Canvas.paintSettings.EraserRadioButton;do:DrawingResources.Canvas.paintSettings.CloseButton;sleep:2;" &
            "do:DrawingResources.Canvas.Canvas_MouseDown x,Left 290 240;do:DrawingResources.Canvas.Canvas_MouseMove x,Left 310 260;" & RightClick &
            "do:DrawingResources.Canvas.paintSettings.SaveButton;sleep:3;accept:;sleep:2;answer:Ok;sleep:2;" & RightClick &
            "do:DrawingResources.Canvas.paintSettings.ConfirmButton;sleep:3;read:ImageHover;read:AlphaMax;shot:Doodle;report;sleep:32;report" & Quit)
        Assert.Equal("True", Value(run, "DrawingResources.Canvas.Visible"))
        Assert.Equal({"True", "True", "True"}, Values(run, "DrawingResources.Canvas.paintSettings.Visible"))
        Dim saved = run.Home & "/Pictures/Viewer保存/落書き/落書き1.png"
        Assert.True(File.Exists(saved))
        Using doodle As New Bitmap(saved)
            ' The pen's sky blue at the stroke's start; its middle erased.
            Assert.Equal(Color.SkyBlue.ToArgb(), doodle.GetPixel(205, 202).ToArgb())
            Assert.True(doodle.GetPixel(300, 250).A < 10)
            Assert.StartsWith(doodle.Width & "x" & doodle.Height, Value(run, "ImageHover"))
        End Using
        Assert.True(File.Exists(run.Home & "/Pictures/Viewer保存/落書き/落書き0.png"))
        Assert.Equal("200", Value(run, "AlphaMax"))
        ' 決 shows the doodle on the see-through picture window, and the viewer stays.
        Dim reports = run.Reports().Where(Function(r) r.ContainsKey("viewers")).ToList()
        Assert.Equal("False,True", reports(0)("viewers"))
        Using screen As New Bitmap(run.ReportFolder & "/Doodle.png")
            Dim pen = screen.GetPixel(190, 200)
            Assert.True(Math.Abs(CInt(pen.R) - Color.SkyBlue.R) + Math.Abs(CInt(pen.G) - Color.SkyBlue.G) + Math.Abs(CInt(pen.B) - Color.SkyBlue.B) < 30, pen.ToString())
        End Using
        Assert.Equal(2, reports.Count)
    End Sub

    <Fact>
    Public Sub TheViewerTakesTheCommandFileOfTheExternalControl()
        Dim run As New ViewerRun(Q(FourPictures()), "wait;read:PanX;sleep:8;read:PanX;read:PanY;read:ZoomX;read:AlphaMax;read:ColumnWidth;sleep:60", wait:=False)
        Dim deadline = Now.AddSeconds(60)
        Do While Values(run, "PanX").Count = 0 AndAlso Now < deadline
            Threading.Thread.Sleep(200)
        Loop
        Dim commands = run.Home & "/.config/Galrero/DragDrop"
        Directory.CreateDirectory(commands)
        ' One for another viewer's picture first (not taken here), then one for all viewers.
        File.WriteAllText(commands & "/Viewer外部操作.outope", "file=other.png" & vbCrLf & "CGsize=200" & vbCrLf & "END" & vbCrLf)
        Threading.Thread.Sleep(2500)
        File.WriteAllText(commands & "/Viewer外部操作.outope", "file=AllFile" & vbCrLf & "X=0" & vbCrLf & "CGsize=50" & vbCrLf & "Opacity=50" & vbCrLf & "color=sepia" & vbCrLf & "END" & vbCrLf)
        Do While Values(run, "ColumnWidth").Count = 0 AndAlso Now < deadline
            Threading.Thread.Sleep(200)
        Loop
        ' Then one that closes the viewer.
        File.WriteAllText(commands & "/Viewer外部操作.outope", "file=AllFile" & vbCrLf & "close" & vbCrLf & "END" & vbCrLf)
        run.WaitForEnd()
        Assert.True(run.ExitedByItself)
        Assert.Equal(0, run.Running.ExitCode)
        Assert.Equal("3", Value(run, "ColumnWidth"))
        Assert.Equal("320", Value(run, "PanX"))
        Assert.Equal("160", Value(run, "PanX", 1))
        Assert.Equal("120", Value(run, "PanY"))
        Assert.Equal("0", Value(run, "ZoomX"))
        Assert.Equal("128", Value(run, "AlphaMax"))
    End Sub

    <Fact>
    Public Sub ATrajectoryOfTheEditorMovesThePicture()
        Dim home = TrajectoryHome()
        Dim run As New ViewerRun(Q(FourPictures()) & " /軌跡1", "wait;read:PasteDepth;read:ZoomX;sleep:1;read:ZoomX;sleep:1;read:ZoomX" & Quit, home)
        Assert.Equal("1", Value(run, "PasteDepth"))
        ' Left and right across the screen: the picture stands somewhere else each second.
        Assert.Equal(3, Values(run, "ZoomX").Distinct().Count())
    End Sub

    <Fact>
    Public Sub AGifOnATrajectoryPlaysOnOnceTheClockHasPassedMidnight()
        Dim home = TrajectoryHome()
        ' The last frame was drawn just before midnight, and the clock now reads the next day.
        Dim beforeMidnight = Date.Today.AddMilliseconds(-100).ToString("yyyy-MM-ddTHH:mm:ss.fff")
        Dim run As New ViewerRun(Q(FourFrames()) & " /軌跡1", "wait;put:Imaging2.CanvasController._lastAccessed=" & beforeMidnight &
            String.Concat(Enumerable.Repeat(";read:CursorHeight", 8)) & Quit, home)
        Assert.Equal(8, Values(run, "CursorHeight").Count)
        Assert.True(Values(run, "CursorHeight").Distinct().Count() > 1, String.Join(",", Values(run, "CursorHeight")))
    End Sub

    <Fact>
    Public Sub AMissingTrajectoryIsReportedAndTheViewerEnds()
        Dim run As New ViewerRun(Q(FourPictures()) & " /軌跡7", "")
        Assert.True(run.ExitedByItself)
        Assert.Equal("軌跡Dataファイル 「軌跡7.dat」 が見つかりません", Value(run, "message"))
    End Sub

    <Fact>
    Public Sub TheSmallWindowsDoTheirPart()
        ' The focus helpers stand at the start; an alert sound is played; a monitor label names its display.
        Dim run As New ViewerRun(Q(FourPictures()), "wait;read:CommandPanelInstance.Visible;read:HostHolder.Workspace.SoundATimef;" &
            "do:Imaging2.CanvasController.PlaySoundAlert 1;sleep:3;read:HostHolder.Workspace.SoundATimef;do:Imaging2.CanvasController._leftSetting.ShowMonitor 0;read:Imaging2.CanvasController._leftSetting.DisplayNumberLabel.Text" & Quit)
        Assert.Equal("True", Value(run, "CommandPanelInstance.Visible"))
        Assert.NotEqual(Value(run, "HostHolder.Workspace.SoundATimef"), Value(run, "HostHolder.Workspace.SoundATimef", 1))
        Assert.Equal("メインディスプレイ ＃１", Value(run, "Imaging2.CanvasController._leftSetting.DisplayNumberLabel.Text"))
        ' The time signal (/時報) starts its window, which waits for its minute.
        Dim signal As New ViewerRun(Q(Pictures & "/a.png") & " /時報", "wait;report" & Quit)
        Assert.Contains("TimeSignalForm", signal.Report()("forms"))
    End Sub

#Region "Print preview's file name"

    <Fact>
    Public Sub APrintNameOfTenOrMoreCharactersThatFitsIsShownWhole()
        ' "holidayphoto" (12 characters) with its "～" takes well under 70% of the 205 px preview.
        Dim run As New ViewerRun(Q(Folder.Picture(Pictures & "/holidayphoto.png", 320, 240, Color.Red, Color.Blue)), "wait;do:ViewerWindowInstance.ZoomOutItem;sleep:3;read:HistoryInstance.表示ファイル名" & Quit)
        Assert.Equal("holidayphoto.png", Value(run, "HistoryInstance.表示ファイル名"))
    End Sub

#End Region

End Class
