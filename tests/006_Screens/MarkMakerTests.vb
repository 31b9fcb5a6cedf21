Imports Screens

''' <summary>
''' The jobs of マーク作成, through its start form as the program shows it (see Mark).
''' </summary>
Public Class MarkMakerTests

    <Fact>
    Public Sub TypingACharacter_RedrawsTheBadgeAndSavesItOnTheDesktop_ALeadingBlankIsIgnored()
        F.SampleText.Text = "鶴"
        Dim saved = File.ReadAllBytes(DesktopFile)
        Using b = Png(DesktopFile)
            Assert.Equal(New Size(600, 600), b.Size)
            Assert.Equal(0, b.GetPixel(2, 2).A)
            Assert.True(IsBlack(b.GetPixel(300, 15)))
            Assert.True(Count(b, AddressOf IsBlack) > 100)
        End Using
        F.SampleText.Text = " 亀"
        Assert.Equal(saved, File.ReadAllBytes(DesktopFile))
        F.SampleText.Text = "亀"
        Assert.NotEqual(saved, File.ReadAllBytes(DesktopFile))
    End Sub

    <Fact>
    Public Sub FontMarginOffsetsAndGuides_ChangeTheBadge()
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
                Dim inside = Count(b, AddressOf IsBlack, New Rectangle(268, 198, 144, 144))
                Assert.True(inside > 20)
                Assert.Equal(inside, Count(b, AddressOf IsBlack))
            End Using
            F.GuideCheck.Checked = True
            Assert.NotEqual(Png(DesktopFile).GetPixel(270, 50), CType(F.PreviewPicture.Image, Bitmap).GetPixel(270, 50))
            F.GuideCheck.Checked = False
            Assert.Equal(Png(DesktopFile).GetPixel(270, 50), CType(F.PreviewPicture.Image, Bitmap).GetPixel(270, 50))
        Finally
            F.SizeInput.Value = 50
            F.OffsetXInput.Value = 0
            F.OffsetYInput.Value = 0
            F.GuideCheck.Checked = True
        End Try
    End Sub

    <Fact>
    Public Sub Colours_TheDialogSetsThemAndCancelGivesAClearDiscAndNoHalo()
        Answer(Sub(d)
                   F.ColorPicker.Color = Color.Red
                   Button(d, "OK").PerformClick()
               End Sub)
        F.CharColorButton.PerformClick()
        Using b = Png(DesktopFile)
            Assert.True(Count(b, Function(c) c.ToArgb() = Color.Red.ToArgb()) > 100)
        End Using
        Answer(Sub(d) d.DialogResult = DialogResult.Cancel)
        F.CircleInnerColorButton.PerformClick()
        Using b = Png(DesktopFile)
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
''' The preview click starts 半透明Viewer2.exe from the program's folder and waits for it. A script that
''' writes its arguments stands in for the viewer, in a folder made the program's own for the
''' test (the process's first argument, from which Application.StartupPath comes).
''' </summary>
Public Class PreviewTests
    <Runtime.InteropServices.DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(argc As Integer, argv As String()) As Integer
    End Function

    <Fact>
    Public Sub ClickingThePreview_OpensTheBadgeInTheViewerAndWaits_NothingWithoutTheViewer()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim viewer = Path.Combine(dir, "半透明Viewer2.exe")
        Dim args = Path.Combine(dir, "args.txt")
        F.SampleText.Text = "鮨"
        Dim runner = Environment.GetCommandLineArgs()
        mono_runtime_set_main_args(1, {Path.Combine(dir, "Screens.exe")})
        Try
            Click(F.PreviewPicture)
            Assert.False(File.Exists(args))

            File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > '" & args & "'" & vbLf & "sleep 1" & vbLf & "echo closed >> '" & args & "'" & vbLf)
            Process.Start("chmod", "+x """ & viewer & """").WaitForExit()
            Click(F.PreviewPicture)
            Assert.Equal({DesktopFile.Replace("/マーク.png", "\マーク.png"), "closed"}, File.ReadAllLines(args))
            Assert.True(F.Visible)
        Finally
            mono_runtime_set_main_args(runner.Length, runner)
        End Try
    End Sub
End Class

''' <summary>The first start's sample set and the picture list, written from Load.</summary>
Public Class SampleSetTests

    <Fact>
    Public Sub FirstStart_DrawsThe29SamplesTimedInListOrder()
        Dim f0 = F
        Dim files = Directory.GetFiles(Folder, "*_.png").OrderBy(Function(p) File.GetLastWriteTime(p)).ToList()
        Assert.Equal(Samples.Select(Function(c) "マーク" & c & "_.png"), files.Select(Function(p) Path.GetFileName(p)))
        Dim start = File.GetLastWriteTime(Application.ExecutablePath)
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
        Return lines.Skip(4).Take(lines.Length - 5).Select(Function(p) Path.GetFullPath(p.Replace("\", "/"))).ToArray()
    End Function

    <Fact>
    Public Sub PicList_ListsTheSamplesAtTheFirstStart_ALaterStartWithoutAListListsTheWholeFolder()
        Dim f0 = F
        Assert.Equal(Samples.Select(Function(c) Path.Combine(Folder, "マーク" & c & "_.png")), ListedFiles())

        File.Delete(AppState.PicListFileName)
        AppState.PictureCount = 0
        Dim again As New MarkMakerForm()
        again.Show()
        Application.DoEvents()
        again.Hide()
        Assert.Equal(Directory.GetFiles(Folder).OrderBy(Function(p) p), ListedFiles().OrderBy(Function(p) p))
    End Sub
End Class
