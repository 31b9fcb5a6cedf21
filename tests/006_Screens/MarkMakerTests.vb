' Exercises the badge-making form through Mark's shared F. F is created and shown once per test
' process, so text, sizes and colours set by one test carry into the tests that follow. Each
' control change makes the form redraw and rewrite DesktopFile. Tests read that file back through
' Png and count matching pixels with Count. PreviewTests watches the screen from a background task
' while the UI thread is blocked inside the preview click. SampleSetTests checks what Load wrote:
' the sample pictures with their timestamps and the Unicode picture list.
Imports Screens

''' <summary>
''' The jobs of マーク作成, through its start form as the program shows it (see Mark).
''' </summary>
Public Class MarkMakerTests

    <Fact>
    Public Sub TypingACharacter_RedrawsTheBadgeAndSavesItOnTheDesktop_ALeadingBlankIsIgnored()
        ' Changing the text redraws and saves before the setter returns, so the file can be read
        ' straight away.
        F.SampleText.Text = "鶴"
        Dim saved = File.ReadAllBytes(DesktopFile)
        Using b = Png(DesktopFile)
            Assert.Equal(New Size(600, 600), b.Size)
            ' The corner (2,2) lies outside the disc and stays transparent. (300,15) lies on the
            ' ring near the top of the 600 px image, which is drawn black.
            Assert.Equal(0, b.GetPixel(2, 2).A)
            Assert.True(IsBlack(b.GetPixel(300, 15)))
            Assert.True(Count(b, AddressOf IsBlack) > 100)
        End Using
        F.SampleText.Text = " 亀"
        ' A leading blank is ignored, so " 亀" leaves the saved bytes exactly as "鶴" wrote them.
        Assert.Equal(saved, File.ReadAllBytes(DesktopFile))
        F.SampleText.Text = "亀"
        Assert.NotEqual(saved, File.ReadAllBytes(DesktopFile))
    End Sub

    <Fact>
    Public Sub FontMarginOffsetsAndGuides_ChangeTheBadge()
        ' The last font is selected, then index 0, then the last font again. The used-font list
        ' must still hold it only once, as the selected entry.
        Dim font = CStr(F.FontList.Items(F.FontList.Items.Count - 1))
        F.FontList.SelectedItem = font
        F.FontList.SelectedIndex = 0
        F.FontList.SelectedItem = font
        Assert.Equal(1, F.UsedFontList.Items.Cast(Of Object)().Count(Function(i) CStr(i) = font))
        Assert.Equal(font, F.UsedFontList.SelectedItem)

        F.SizeInput.Value = 200
        F.OffsetXInput.Value = 40
        F.OffsetYInput.Value = -30
        Try
            ' The glyph square is 140 px at (30 + 200 + 40, 30 + 200 - 30).
            Using b = Png(DesktopFile)
                ' The rectangle runs from 268 to 412 on X and from 198 to 342 on Y. That is the
                ' 140 px glyph square at (270, 200) with 2 px to spare on each side. The inside
                ' count equalling the whole-ring count means every black pixel lies in the glyph.
                Dim inside = Count(b, AddressOf IsBlack, New Rectangle(268, 198, 144, 144))
                Assert.True(inside > 20)
                Assert.Equal(inside, Count(b, AddressOf IsBlack))
            End Using
            F.GuideCheck.Checked = True
            ' Guides appear only in the preview image, not in the saved file, so the pixel at
            ' (270, 50) differs while they are on.
            Assert.NotEqual(Png(DesktopFile).GetPixel(270, 50), CType(F.PreviewPicture.Image, Bitmap).GetPixel(270, 50))
            F.GuideCheck.Checked = False
            Assert.Equal(Png(DesktopFile).GetPixel(270, 50), CType(F.PreviewPicture.Image, Bitmap).GetPixel(270, 50))
        Finally
            ' The shared form keeps these values for later tests, so they are put back even when
            ' an assertion fails.
            F.SizeInput.Value = 50
            F.OffsetXInput.Value = 0
            F.OffsetYInput.Value = 0
            F.GuideCheck.Checked = True
        End Try
    End Sub

    <Fact>
    Public Sub Colours_TheDialogSetsThemAndCancelGivesAClearDiscAndNoHalo()
        ' The handler is armed before the click because the colour dialog is modal.
        Answer(Sub(d)
                   F.ColorPicker.Color = Color.Red
                   Button(d, "OK").PerformClick()
               End Sub)
        F.CharColorButton.PerformClick()
        Using b = Png(DesktopFile)
            ' Colours are compared by ToArgb, because Color equality also compares how the colour
            ' was named.
            Assert.True(Count(b, Function(c) c.ToArgb() = Color.Red.ToArgb()) > 100)
        End Using
        Answer(Sub(d) d.DialogResult = DialogResult.Cancel)
        F.CircleInnerColorButton.PerformClick()
        Using b = Png(DesktopFile)
            ' After Cancel, the pixel at (50, 300) has alpha 1, so the disc is almost clear but
            ' not empty.
            Assert.Equal(1, b.GetPixel(50, 300).A)
            Assert.True(Count(b, AddressOf IsWhite) > 20)
        End Using
        Answer(Sub(d) d.DialogResult = DialogResult.Cancel)
        F.OutlineColorButton.PerformClick()
        Using b = Png(DesktopFile)
            Assert.Equal(0, Count(b, AddressOf IsWhite))
        End Using
    End Sub
End Class

''' <summary>
''' The preview click starts the suite's 半透明Viewer2.exe from the program's folder (the tests' bin)
''' by its "\" path and waits for it, hidden. The badge's disc is made yellow; the viewer runs under a
''' HOME of its own, is seen on the screen and is closed from another thread.
''' </summary>
Public Class PreviewTests

    <Fact>
    Public Sub ClickingThePreview_ShowsTheBadgeInTheViewerAndWaitsForIt()
        F.SampleText.Text = "鮨"
        Answer(Sub(d)
                   F.ColorPicker.Color = Color.Yellow
                   Button(d, "OK").PerformClick()
               End Sub)
        F.CircleInnerColorButton.PerformClick()
        Dim home = Environment.GetEnvironmentVariable("HOME")
        ' The viewer inherits HOME when it starts, so it gets a fresh folder. The value is
        ' restored once the click returns.
        Environment.SetEnvironmentVariable("HOME", Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName)
        ' The null ALSA device sends any sound from the viewer to nowhere.
        File.WriteAllText(Environment.GetEnvironmentVariable("HOME") & "/.asoundrc", "pcm.!default { type null }" & vbLf)
        Dim shown = False, hidden = False
        ' The click blocks the UI thread while it waits for the viewer, so the watching runs on a
        ' pool thread. Killing the viewer there is what lets the click return.
        Dim watch = Threading.Tasks.Task.Run(
            Sub()
                Dim viewer As Process = Nothing
                Dim wait = Stopwatch.StartNew()
                Try
                    Do Until shown OrElse wait.Elapsed.TotalSeconds > 60
                        If viewer Is Nothing Then viewer = StartedViewer()
                        ' More than 5000 sampled yellow pixels means the viewer's badge is on
                        ' screen; the preview alone gives under 2000.
                        shown = viewer IsNot Nothing AndAlso Yellow() > 5000
                        Threading.Thread.Sleep(100)
                    Loop
                    ' The form is read while the viewer still runs, so this records whether it is
                    ' hidden during the wait.
                    hidden = Not F.Visible
                Finally
                    If viewer IsNot Nothing Then viewer.Kill()
                End Try
            End Sub)
        Try
            Click(F.PreviewPicture)
        Finally
            Environment.SetEnvironmentVariable("HOME", home)
        End Try
        watch.Wait()
        Assert.True(shown)
        Assert.True(hidden)
        ' After the viewer ends, the click shows the form again.
        Assert.True(F.Visible)
    End Sub

    ''' <summary>The process this one started from 半透明Viewer2.exe, if any.</summary>
    Private Shared Function StartedViewer() As Process
        Dim self = CStr(Process.GetCurrentProcess().Id)
        For Each d In Directory.GetDirectories("/proc")
            Try
                Dim stat = File.ReadAllText(d & "/stat")
                ' In /proc/<pid>/stat, the text after the last ")" (skipping ") ") begins with the
                ' state and then the parent id. For "45 (mono) S 12 …" this gives "S 12 …", and
                ' field 1 is "12". The last ")" is used because the name itself can contain ")".
                If stat.Substring(stat.LastIndexOf(")"c) + 2).Split(" "c)(1) = self AndAlso File.ReadAllText(d & "/cmdline").Contains("半透明Viewer2.exe") Then Return Process.GetProcessById(CInt(Path.GetFileName(d)))
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            End Try
        Next
        ' A process can end or be unreadable between listing and reading, which is why such errors
        ' are skipped.
        Return Nothing
    End Function

    ''' <summary>The badge's yellow on the screen: pixels counted every fourth in each direction (the viewer's 600 px badge gives about 7500, the program's preview under 2000).</summary>
    Private Shared Function Yellow() As Integer
        Dim screen = Windows.Forms.Screen.PrimaryScreen.Bounds
        Using shot As New Bitmap(screen.Width, screen.Height)
            Using g = Graphics.FromImage(shot)
                g.CopyFromScreen(0, 0, 0, 0, screen.Size)
            End Using
            Dim n = 0
            ' Stepping by 4 both ways samples one pixel in 16. A pixel counts as yellow when red
            ' and green are above 200 and blue is below 60.
            For y = 0 To screen.Height - 1 Step 4
                For x = 0 To screen.Width - 1 Step 4
                    Dim c = shot.GetPixel(x, y)
                    If c.R > 200 AndAlso c.G > 200 AndAlso c.B < 60 Then n += 1
                Next
            Next
            Return n
        End Using
    End Function
End Class

''' <summary>The first start's sample set and the picture list, written from Load.</summary>
Public Class SampleSetTests

    <Fact>
    Public Sub FirstStart_DrawsThe29SamplesTimedInListOrder()
        Dim f0 = F
        ' The files are sorted by write time, and their names must then follow Samples character
        ' by character.
        Dim files = Directory.GetFiles(Folder, "*_.png").OrderBy(Function(p) File.GetLastWriteTime(p)).ToList()
        Assert.Equal(Samples.Select(Function(c) "マーク" & c & "_.png"), files.Select(Function(p) Path.GetFileName(p)))
        Dim start = File.GetLastWriteTime(Application.ExecutablePath)
        ' Each stamp is the executable's time plus its place in the list, in minutes: the first
        ' sample +1 and the 29th +29.
        Assert.Equal(start.AddMinutes(1), File.GetLastWriteTime(files(0)))
        Assert.Equal(start.AddMinutes(29), File.GetLastWriteTime(files(28)))
        Using b = Png(files(0))
            Assert.Equal(New Size(600, 600), b.Size)
            Assert.True(IsBlack(b.GetPixel(300, 15)))
        End Using
    End Sub

    Private Shared Function ListedFiles() As String()
        Dim lines = File.ReadAllLines(AppState.PicListFileName, Text.Encoding.Unicode)
        Assert.Equal({"Viewer用画像一覧リスト", "注意 : (テキストを開いて変更した場合の動作は保証しません)"}, lines.Take(2))
        Assert.Equal("END", lines.Last())
        Assert.Equal(lines(2), lines(3))
        ' Four lines are dropped (two headers and the two equal lines) along with the trailing
        ' END. With 29 samples, 34 lines leave 29 paths. Backslashes become "/" so the paths match
        ' Path.Combine results.
        Return lines.Skip(4).Take(lines.Length - 5).Select(Function(p) Path.GetFullPath(p.Replace("\", "/"))).ToArray()
    End Function

    <Fact>
    Public Sub PicList_ListsTheSamplesAtTheFirstStart_ALaterStartWithoutAListListsTheWholeFolder()
        ' Reading F creates the form, so the first Load has written the list.
        Dim f0 = F
        Assert.Equal(Samples.Select(Function(c) Path.Combine(Folder, "マーク" & c & "_.png")), ListedFiles())

        File.Delete(AppState.PicListFileName)
        ' With the list deleted and the count reset, the new form's Load lists the whole folder.
        ' The order is ignored.
        AppState.PictureCount = 0
        Dim again As New MarkMakerForm()
        again.Show()
        Application.DoEvents()
        again.Hide()
        Assert.Equal(Directory.GetFiles(Folder).OrderBy(Function(p) p), ListedFiles().OrderBy(Function(p) p))
    End Sub
End Class
