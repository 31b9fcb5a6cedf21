Imports AutoLaunchGuide

''' <summary>
''' The jobs of Viewerメニュー: the guide (MainForm) as the start opens it, the GIF scan
''' (GifScanForm, shown beside it at the start) on folders made here, and the notice form.
''' </summary>
Public Class AutoLaunchGuideTests
    ' A 2 x 2 GIF89a of two frames: an animated GIF.
    Private Shared ReadOnly AnimatedGif As Byte() = Convert.FromBase64String("R0lGODlhAgACAPAAAP8AAAAA/yH5BAAAAAAAIf8LTkVUU0NBUEUyLjADAQAAACwAAAAAAgACAAACAoRRACH5BAAAAAAALAAAAAACAAIAAAICjFMAOw==")

    Private Shared Function ShowGuide(version As String) As MainForm
        AppState.WindowsVersion = version
        Dim form As New MainForm()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Shared Sub NextStep(form As MainForm, times As Integer)
        For i = 1 To times
            form.NextButton.PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub GuideStepsThroughTheFoundVersionAndWraps()
        ' As the start does. Mono names the OS "Unix", so the Vista / 7 steps are shown here.
        Dim found = AppState.DetectWindowsVersion()
        Assert.Equal("不明", found)
        Using form = ShowGuide(found)
            Assert.Equal("画像クリック時の自動起動手順 For Windows Vista / 7", form.Text)
            Assert.Equal("手順 1.  画像ファイルを右クリック", form.StepLabel.Text)
            Assert.Equal(New Size(480, 360), form.MainPicture.Image.Size)
            ' Sized to the widest and the tallest of the first eight screenshots.
            Assert.Equal(New Size(660, 480), form.MainPicture.Size)
            Assert.False(form.StatusLabel.Visible)

            NextStep(form, 1)
            Assert.StartsWith("手順 2.", form.StepLabel.Text)
            Assert.Equal(New Size(600, 420), form.MainPicture.Image.Size)
            NextStep(form, 1)
            Assert.Equal(New Size(560, 400), form.MainPicture.Image.Size)
            NextStep(form, 4)
            Assert.StartsWith("手順 6.", form.StepLabel.Text)
            Assert.Equal(New Size(480, 360), form.MainPicture.Image.Size)
            NextStep(form, 1)
            Assert.Equal("手順 1.  画像ファイルを右クリック", form.StepLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Windows10And11StepsUseTheirOwnPicturesAndLength()
        Using form = ShowGuide("Windows10")
            Assert.EndsWith("For Windows 10", form.Text)
            NextStep(form, 5)
            Assert.StartsWith("手順 4-2.", form.StepLabel.Text)
            Assert.Equal(New Size(500, 460), form.MainPicture.Image.Size)
            NextStep(form, 2)
            Assert.Equal(New Size(620, 430), form.MainPicture.Image.Size)
            NextStep(form, 4)
            Assert.StartsWith("手順 7.", form.StepLabel.Text)
            NextStep(form, 1)
            Assert.StartsWith("手順 1.", form.StepLabel.Text)
        End Using
        Using form = ShowGuide("Windows11")
            NextStep(form, 2)
            ' The tall list screenshot is zoomed in AltPicture, which takes MainPicture's place.
            Assert.True(form.AltPicture.Visible)
            Assert.False(form.MainPicture.Visible)
            Assert.Equal(New Size(420, 900), form.AltPicture.Image.Size)
            Assert.Equal(form.ContentPanel.Height, form.AltPicture.Height)
            NextStep(form, 2)
            Assert.True(form.MainPicture.Visible)
            Assert.Equal(New Size(660, 450), form.MainPicture.Image.Size)
            NextStep(form, 6)
            Assert.StartsWith("手順 7.", form.StepLabel.Text)
            NextStep(form, 1)
            Assert.StartsWith("手順 1.", form.StepLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingTheStepTextCyclesItsSize()
        Using form = ShowGuide("")
            Dim sizes As New List(Of Single)
            For i = 1 To 4
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.StepLabel, {EventArgs.Empty})
                sizes.Add(form.StepLabel.Font.Size)
            Next
            Assert.Equal({17.0F, 22.0F, 27.0F, 12.0F}, sizes)
        End Using
    End Sub

    ''' <summary>
    ''' A GifScanForm whose folders are under a new temp folder: it scans dir\scan, where the given
    ''' animated GIFs are written (a.gif at the top, the others in sub\).
    ''' </summary>
    Private Shared Function NewScan(dir As String, gifs As Integer) As GifScanForm
        Directory.CreateDirectory(dir & "\scan\sub")
        Directory.CreateDirectory(dir & "\Pictures")
        For i = 1 To gifs
            File.WriteAllBytes(dir & If(i = 1, "\scan\a.gif", "\scan\sub\b" & i & ".GIF"), AnimatedGif)
        Next
        Dim form As New GifScanForm()
        form._startupPath = dir & "\scan"
        form._appDataDir = dir & "\appdata"
        form._gifListPath = dir & "\Pictures\PicList\Gif少し.GifList"
        form._ignoreListPath = dir & "\Pictures\Gif調べない.txt"
        form._ignoreListAppDataPath = dir & "\appdata\Gif調べない.txt"
        Return form
    End Function

    Private Shared Function NewDir() As String
        Return Path.Combine(Path.GetTempPath(), "011gif" & Guid.NewGuid().ToString("N"))
    End Function

    Private Shared Sub WaitClosed(form As Form)
        Dim started = Now
        Do Until form.IsDisposed OrElse (Now - started).TotalSeconds > 30
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub GifScanListsTheAnimatedGifsAndClosesItself()
        Dim dir = NewDir()
        Dim form = NewScan(dir, 2)
        ' Not a picture at all: skipped, not a failure.
        File.WriteAllText(dir & "\scan\broken.gif", "not a gif")
        form.Show()
        WaitClosed(form)

        Dim lines = File.ReadAllLines(dir & "\Pictures\PicList\Gif少し.GifList", Text.Encoding.Unicode)
        Assert.Equal({"Viewer用画像一覧リスト", "注意 : (テキストを開いて変更した場合の動作は保証しません)", "2", "2"}, lines.Take(4))
        Assert.Equal({"a.gif", "b2.GIF"}, lines.Skip(4).Take(2).Select(Function(p) Path.GetFileName(p)))
        Assert.True(File.Exists(lines(5)))
        Assert.Equal("END", lines(6))
        Assert.False(File.Exists(dir & "\Pictures\Gif調べない.txt"))
    End Sub

    <Fact>
    Public Sub GifScanWithOneGifWritesTheNotesAndTheNextStartSkips()
        Dim dir = NewDir()
        Dim form = NewScan(dir, 1)
        form.Show()
        WaitClosed(form)
        Assert.Contains("Gif動画ファイルが見つかりませんでした", File.ReadAllText(dir & "\Pictures\Gif調べない.txt"))
        Assert.Contains("Gif動画ファイルが見つかりませんでした", File.ReadAllText(dir & "\appdata\Gif調べない.txt"))
        Assert.False(File.Exists(dir & "\Pictures\PicList\Gif少し.GifList"))

        ' One note is enough: the scan does not run again, whatever the folder now holds.
        File.Delete(dir & "\Pictures\Gif調べない.txt")
        Dim again = NewScan(dir, 3)
        again.Show()
        Assert.True(again.IsDisposed)
        Assert.False(File.Exists(dir & "\Pictures\PicList\Gif少し.GifList"))
    End Sub

    <Fact>
    Public Sub GifScanStopButtonClosesTheFormAndTheScanWritesNothing()
        Dim dir = NewDir()
        Dim form = NewScan(dir, 0)
        ' Held at scan\sub, as a pause does, so the stop comes while the scan runs.
        Dim paused = GetType(GifScanForm).GetField("_isPaused", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        paused.SetValue(form, True)
        form.Show()
        form.StopButton.PerformClick()
        Assert.True(form.IsDisposed)
        paused.SetValue(form, False)
        ' The worker sets _scanEnd as it ends, stopped or not.
        Dim started = Now
        Do While form._scanEnd = Nothing AndAlso (Now - started).TotalSeconds < 10
            Threading.Thread.Sleep(20)
        Loop
        Assert.NotEqual(Nothing, form._scanEnd)
        Assert.False(File.Exists(dir & "\Pictures\Gif調べない.txt"))
        Assert.False(File.Exists(dir & "\appdata\Gif調べない.txt"))
        Assert.False(File.Exists(dir & "\Pictures\PicList\Gif少し.GifList"))
    End Sub

    <Fact>
    Public Sub NoticeGrowsForLongTextAndClosesItselfAfterItsDelay()
        RuntimeState.CloseRequested = False
        Using form As New LaunchNoticeForm()
            form.MessageLabel.Text = "一" & vbCrLf & "二" & vbCrLf & "三" & vbCrLf & "四" & vbCrLf & "五"
            Dim started = Now
            form.Show()
            ' Four line breaks: two more lines than the designer's 56 px label, and no DetailLabel.
            Assert.True(form.MessageLabel.Height > 56 + 20)
            Assert.Equal(form.MessageLabel.Height - 56, form.ClientSize.Height - 67)
            Assert.False(form.DetailLabel.Visible)
            Assert.Equal(9.0F, form.MessageLabel.Font.Size)
            Assert.Equal(6500, form.DelayTimer.Interval)
            WaitClosed(form)
            Assert.True((Now - started).TotalSeconds >= 6)
            Assert.True(RuntimeState.CloseRequested)
        End Using
    End Sub
End Class
