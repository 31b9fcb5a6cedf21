Imports App.Reset

''' <summary>
''' The jobs of 設定リセット through ResetSettingsForm as the program starts it. リセット実行 and
''' 未実行終了 end the process (End), so each runs in a runner process of its own (Run), whose HOME
''' holds the files that parts 004, 005, 009 and 012 write; the test then checks what is gone.
''' </summary>
Public Class ResetTests
    Private Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    ' Gone after リセット実行 with every box ticked that this host has (Startup and SendTo are "").
    Private Shared ReadOnly Ticked As String() = {
        ".config/Galrero/DragDrop/Viewer起動OK.Flag", ".config/Galrero/DragDrop/ViewerVersion.dat",
        ".config/Galrero/Viewer軌跡/軌跡1.dat", "Pictures/Viewer保存/軌跡data/#3三角.dat",
        "Pictures/Viewer保存/型マスク/mask.png", "Pictures/Gif調べない.txt",
        "Desktop/短切色々/半オプション通常の短切.lnk", "Desktop/短切色々/球状/半オプション軌跡の短切.lnk",
        "Desktop/半透明ViewerIcons/落書き作成の短切.lnk", "Desktop/半透明Viewer2の短切.lnk",
        "Desktop/Viewerメニューの短切.lnk", "Desktop/半透明Viewer_.lnk",
        ".config/Galrero/半透明Viewer_/半透明ViewerSize.dat", ".config/Galrero/半透明Viewer_/軌跡作成中.dat"}
    ' Gone whatever is ticked: the cache's thumbnail and flag folders, the drag-drop Gif folder, 透け紙Changer's files, the reset's own link.
    Private Shared ReadOnly Always As String() = {
        ".config/Galrero/半透明Viewer_/CGサムネイル12/t.png", ".config/Galrero/半透明Viewer_/ViewerFlagTemp/1.flag",
        ".config/Galrero/DragDrop/Gif/a.gif", ".config/Galrero/透け紙Changer/透け紙Changer.dat",
        "Desktop/設定_リセットの短切.lnk"}
    Private Shared ReadOnly Kept As String() = {
        ".config/Galrero/DragDrop/Viewer外部操作.outope", ".config/Galrero/DragDrop/ViewerApplicationStartupPath.txt",
        "Pictures/Viewer保存/外部操作設定/0初期設定.outope", "Pictures/Viewer保存/Sample/Sample1.png",
        "Desktop/半透明Viewer3a.lnk", "Desktop/画像集め.lnk"}
    ' The exe a link points at (the WScript.Shell stand-in's format), where it is not the viewer's.
    Private Shared ReadOnly Targets As New Dictionary(Of String, String) From {
        {"Desktop/半透明Viewer_.lnk", "半透明Viewer_.exe"}, {"Desktop/半透明Viewer3a.lnk", "半透明Viewer3a.exe"}, {"Desktop/画像集め.lnk", "ImageBrowser.exe"}}

    Private Shared Function StartForm() As ResetSettingsForm
        ' The start check (StartupForm) closes at once when there is no test flag.
        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TestFile.Flag")
        Dim form As New ResetSettingsForm()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Answers the message boxes that the next action opens, one answer each, in order.</summary>
    Private Shared Function Answer(ParamArray answers() As DialogResult) As Timer
        Dim pending As New Queue(Of DialogResult)(answers)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If top IsNot Nothing AndAlso pending.Count > 0 Then top.DialogResult = pending.Dequeue()
            End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>The runner process's part: one start of the program, worked as APPRESET_RUN says.</summary>
    <Fact>
    Public Sub Run()
        Dim mode = Environment.GetEnvironmentVariable("APPRESET_RUN")
        If mode Is Nothing Then Return
        Dim form = StartForm()
        If mode = "exit" Then form.ExitButton.PerformClick()
        If mode = "all" Then
            form.DeleteAllCheck.Checked = True
            ' Their steps list the Startup and SendTo folders, which are "" here: GetFiles("") throws.
            form.StartUpFolderCheck.Checked = False
            form.SendToFolderCheck.Checked = False
        Else
            form.VerifyInfoCheck.Checked = False
            form.SettingsFileCheck.Checked = False
            form.SettingsFolderCheck.Checked = False
        End If
        Answer(DialogResult.Yes, DialogResult.OK)
        form.ResetButton.PerformClick()
        Assert.Fail("the program did not end")
    End Sub

    ''' <summary>Makes the files in a new HOME, runs Run there and returns the files still there.</summary>
    Private Shared Function RunReset(mode As String, Optional viewerRan As Boolean = True) As List(Of String)
        Dim home = Path.Combine(Path.GetTempPath(), "appreset-" & Guid.NewGuid().ToString("N"))
        For Each f In Ticked.Concat(Always).Concat(Kept).Where(Function(x) viewerRan OrElse Not x.Contains("半透明Viewer_/"))
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(home, f)))
            Dim target = Bin & If(Targets.ContainsKey(f), Targets(f), "半透明Viewer2.exe")
            File.WriteAllText(Path.Combine(home, f), If(f.EndsWith(".lnk"), "[WScript.Shell shortcut]" & vbLf & "TargetPath=" & target & vbLf, "x"))
        Next
        ' Holds this process's own X connection open, so the X server is not resetting (as it does
        ' when its last client leaves) while the runner process connects.
        Application.DoEvents()
        Dim psi As New ProcessStartInfo("mono", String.Format("""{0}xunit.console.exe"" ""{0}AppReset.Tests.dll"" -method AppReset.Tests.ResetTests.Run -parallel none -noshadow", Bin)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Bin}
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        psi.EnvironmentVariables.Remove("XDG_DATA_HOME")
        psi.EnvironmentVariables("APPRESET_RUN") = mode
        Using p = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(120000))
            Assert.True(p.ExitCode = 0, output)
            ' The program's End stopped the runner inside Run, before it could sum up.
            Assert.DoesNotContain("SUMMARY", output)
        End Using
        Dim left = Ticked.Concat(Always).Concat(Kept).Where(Function(f) File.Exists(Path.Combine(home, f))).ToList()
        Assert.False(Directory.Exists(home & "/.config/Galrero/半透明Viewer_") AndAlso mode = "all")
        Directory.Delete(home, True)
        Return left
    End Function

    <Fact>
    Public Sub ResetWithAllTicked_DeletesEachStepsFilesAndKeepsTheOthers()
        Assert.Equal(Kept, RunReset("all"))
    End Sub

    <Fact>
    Public Sub ResetWithNoneTicked_DeletesOnlyTheAlwaysRunSteps()
        Assert.Equal(Ticked.Concat(Kept), RunReset("none"))
    End Sub

    <Fact>
    Public Sub ResetWhereTheViewerNeverRan_DeletesEachStepsFiles()
        Assert.Equal(Kept, RunReset("all", viewerRan:=False))
    End Sub

    <Fact>
    Public Sub ExitButton_EndsWithNothingDeleted()
        Assert.Equal(Ticked.Concat(Always).Concat(Kept), RunReset("exit"))
    End Sub

    <Fact>
    Public Sub DeleteAll_TicksEveryBoxAndUntickingOneClearsIt()
        Using form = StartForm()
            form.DeleteAllCheck.Checked = True
            Assert.All({form.SemiTransparentShortcutCheck, form.SampleShortcutCheck, form.OptionRemoveCheck, form.SampleShortcut4Check,
                        form.SphericalShortcutCheck, form.TrailFolderCheck, form.MaskFolderCheck, form.StartUpFolderCheck, form.SendToFolderCheck,
                        form.ScreenSaverCheck, form.VerifyInfoCheck, form.SettingsFileCheck, form.SettingsFolderCheck}, Sub(box) Assert.True(box.Checked))
            Assert.True(form.DeleteAllCheck.Checked)
            form.MaskFolderCheck.Checked = False
            Assert.False(form.DeleteAllCheck.Checked)
            Assert.True(form.TrailFolderCheck.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Reset_AnsweredNo_DeletesNothingAndStaysOpen()
        Dim size = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/Galrero/半透明Viewer_/半透明ViewerSize.dat"
        Directory.CreateDirectory(Path.GetDirectoryName(size))
        File.WriteAllText(size, "x")
        Using form = StartForm()
            Dim timer = Answer(DialogResult.No)
            form.ResetButton.PerformClick()
            timer.Stop()
            Assert.True(File.Exists(size))
            Assert.True(form.Visible)
        End Using
        File.Delete(size)
    End Sub
End Class
