''' <summary>
''' One viewer run that takes the tray menu's jobs in turn, as a user would: simple buttons, the
''' settings screen, hibernate (declined, then accepted: the stand-in does not suspend), main
''' display, and Viewer終了.
''' </summary>
Public Class TrayRun
    Public ReadOnly Run As ViewerRun
    Public ReadOnly Picture As String = Folder.Picture(Folder.Make() & "/a.png", 320, 240, Color.Red, Color.Blue)

    Public Sub New()
        Run = New ViewerRun(Q(Picture), String.Join(";",
            "wait", "report",
            "click:OpenSimpleButtonMenuItem", "report",
            "value:Arrows=ControlPanelForm.Panel1.Visible", "value:Original=ControlPanelForm.Button元型.Visible", "close:ControlPanelForm",
            "do:Imaging2.CanvasController.IconContextMenu.Show", "sleep:1", "get:Viewer.OpenSimpleButtonMenuItem.Enabled",
            "get:Viewer.OpenSettingsMenuItem.Enabled", "do:Imaging2.CanvasController.IconContextMenu.Close",
            "click:OpenSettingsMenuItem", "wait:ViewerState.SecondViewerInstance.Visible=True", "sleep:2", "report", "close:OptionsForm", "sleep:1", "value:Menu=MainForm2.PictureBoxScreen.ContextMenuStrip.Items",
            "answer:No", "click:HibernateMenuItem", "report",
            "answer:Yes", "click:HibernateMenuItem", "report",
            "raise:NormalDisplayMenuItem", "report",
            "click:ExitMenuItem"))
    End Sub

    Public Function Report(ByVal index As Integer) As Dictionary(Of String, String)
        Return Run.Report(index)
    End Function
End Class

Public Class TrayTests
    Implements IClassFixture(Of TrayRun)

    Private ReadOnly Tray As TrayRun

    Public Sub New(ByVal tray As TrayRun)
        Me.Tray = tray
    End Sub

    <Fact>
    Public Sub SimpleButtonsOpenTheButtonPad()
        Assert.DoesNotContain("ControlPanelForm", Tray.Report(0)("forms").Split(","c))
        Assert.Contains("ControlPanelForm", Tray.Report(1)("forms").Split(","c))
        ' On its own buttons with 元型: the manga-scroll arrows cover them only in manga mode.
        Dim shown = Values(Tray.Run)
        Assert.Equal("False", shown("Arrows"))
        Assert.Equal("True", shown("Original"))
        ' Once the pad is closed, the tray menu offers it and the settings again.
        Assert.Equal("True", shown("Viewer.OpenSimpleButtonMenuItem.Enabled"))
        Assert.Equal("True", shown("Viewer.OpenSettingsMenuItem.Enabled"))
    End Sub

    <Fact>
    Public Sub OpenTheSettingsShowsTheSettingsScreen()
        Assert.Contains("OptionsForm", Tray.Report(2)("forms").Split(","c))
        ' Closed, they leave the picture its full menu, not the slideshow's.
        Assert.Contains("設定画面を開く", Values(Tray.Run)("Menu").Split("|"c))
        Assert.DoesNotContain("スライドショー終了", Values(Tray.Run)("Menu").Split("|"c))
    End Sub

    <Fact>
    Public Sub HibernateAsksFirstAndDeclinedShowsThePictureAgain()
        Assert.Equal("画面を閉じて休止状態にしますか", Tray.Report(3)("message"))
        ' Declined: the picture window shown before (the see-through one, since the settings
        ' click above switched to it) comes back.
        Assert.Equal("False,True", Tray.Report(2)("viewers"))
        Assert.Equal("False,True", Tray.Report(3)("viewers"))
        ' Accepted: both picture windows are closed and the stand-in "hibernates" (does nothing);
        ' the viewer carries on.
        Assert.Equal("False,False", Tray.Report(4)("viewers"))
    End Sub

    <Fact>
    Public Sub WithOneDisplayTheDisplayChoicesAreHiddenAndMainIsChosen()
        Assert.Equal("False,False", Tray.Report(5)("displays"))
        Assert.Equal("True,False", Tray.Report(5)("displayChecked"))
    End Sub

    <Fact>
    Public Sub ViewerExitEndsItAndWritesTheSettings()
        Assert.True(Tray.Run.ExitedByItself)
        For Each name In {"半透明ViewerSize.dat", "半透明Viewer設定_.dat", "半透明Viewer色情報.dat"}
            Assert.True(File.Exists(Tray.Run.DataFolder & "/" & name), name)
        Next
        ' Its running flag is gone.
        Assert.False(File.Exists(Tray.Run.DataFolder & "/半透明ViewerF.dat"))
    End Sub

End Class

Public Class QuitTests

    <Fact>
    Public Sub TheSettingsWrittenOnQuitAreReadOnTheNextStart()
        Dim picture = Folder.Picture(Folder.Make() & "/a.png", 320, 240, Color.Red, Color.Blue)
        Dim first As New ViewerRun(Q(picture), "wait;click:ExitMenuItem")
        Dim settings = first.DataFolder & "/半透明Viewer設定_.dat"
        Dim lines = File.ReadAllLines(settings)
        Assert.Equal("False", lines(14))
        ' Line 15 is the viewer's 円陣左右表示時元型サイズ表示 (IsConfirmDelete), as the user sets it.
        lines(14) = "True"
        File.WriteAllLines(settings, lines)
        Dim second As New ViewerRun(Q(picture), "wait;report;click:ExitMenuItem", first.Home)
        Assert.Equal("True", second.Report()("confirmDelete"))
        Assert.Equal("True", File.ReadAllLines(settings)(14))
    End Sub

    <Fact>
    Public Sub ForceQuitEndsEveryViewer()
        Dim picture = Folder.Picture(Folder.Make() & "/a.png", 320, 240, Color.Red, Color.Blue)
        Dim other As New ViewerRun(Q(picture), "wait;report;sleep:80", wait:=False)
        Dim deadline = Now.AddSeconds(60)
        Do While other.Reports().Count = 0 AndAlso Now < deadline
            Threading.Thread.Sleep(500)
        Loop
        Dim quitter As New ViewerRun(Q(picture), "wait;click:ForceExitMenuItem", other.Home)
        Assert.True(quitter.ExitedByItself)
        ' The other viewer saw the 強制終了.flag and ended (long before its 80 s).
        Assert.True(other.Running.WaitForExit(15000))
        Assert.False(Directory.Exists(other.DataFolder & "/ViewerFlagTemp"))
    End Sub

End Class
