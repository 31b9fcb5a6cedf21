''' <summary>
''' まとめ設定's launcher checks: each closes the panel (opened anew from the tray each time) and
''' runs its job; the last one, 終了, ends the viewer.
''' </summary>
Public Class LauncherRun
    ''' <summary>
    ''' First and Second are two separate viewer sessions started on the same picture. First's
    ''' script has no click:ExitMenuItem, so its last press must end the process by itself.
    ''' </summary>
    Public ReadOnly First, Second As ViewerRun
    ''' <summary>
    ''' One and Two hold the key=value results of First and Second. The tests look them up by the
    ''' names given in the value: steps.
    ''' </summary>
    Public ReadOnly One, Two As Dictionary(Of String, String)
    ''' <summary>
    ''' This folder is apart from the shared pictures and holds only o1.png and o2.png, so the load
    ''' check can count exactly two listed files.
    ''' </summary>
    Public ReadOnly Other As String = Folder.Make()

    ''' <summary>
    ''' xUnit builds this fixture once for SettingsLauncherTests, so both sessions run here, one
    ''' after the other, before any test reads their results.
    ''' </summary>
    Public Sub New()
        Dim start = Pictures()
        Folder.Picture(Other & "/o1.png", 300, 200, Color.Black, Color.White)
        Folder.Picture(Other & "/o2.png", 100, 100, Color.Black, Color.White)
        ' Every launcher closes the panel, so each press follows a fresh OpenSettings. The answer:
        ' and choose: steps come before the press whose dialog they feed, and each wait: step
        ' names the value that must be reached before the value: read after it.
        First = New ViewerRun(start, String.Join(";", "wait",
            OpenSettings, "press:OptionsForm.ActionButton", "value:Colour=ColorSettingsForm.Visible",
            OpenSettings, "press:OptionsForm.OptionCheckBox35", "value:Gif=AnimationSettingsForm.Visible",
            OpenSettings, "press:OptionsForm.StartupCheck", "value:Buttons=ControlPanelForm.Visible",
            OpenSettings, "press:OptionsForm.ResetButton", "value:Circle=ViewerState.IsExportConfirmed", "wait:ViewerState.ThumbnailInstance.Visible=True", "value:CircleAsked=ViewerState.ThumbnailInstance.Visible", "press:ImageBrowserForm.MenuItemThirteen", "sleep:2",
            OpenSettings, "press:OptionsForm.ApplyButton2", "value:Grid36=ViewerState.IsExportConfirmed",
            OpenSettings, "press:OptionsForm.OptionCheck26", "value:SeeThrough=ViewerState.SecondViewerInstance.Visible",
            OpenSettings, "press:OptionsForm.OptionCheckBox24", "sleep:2",
            OpenSettings, "answer:Ok", "press:OptionsForm.ShowTrayIconCheck", "sleep:1",
            OpenSettings, "press:OptionsForm.OptionCheck33", "value:Compose=CompositionForm.Visible", "close:CompositionForm",
            OpenSettings, "press:OptionsForm.HelpCheck", "sleep:2", "close:OptionsForm",
            OpenSettings, "choose:" & Other & "/o1.png", "press:OptionsForm.BrowseButton", "wait:ViewerState.FilePath=" & Other & "/o1.png", "value:Loaded=ViewerState.FilePath",
            "value:Listed=ViewerState.ThumbnailInstance.FilePaths.Length",
            OpenSettings, "value:ReloadEnabled=OptionsForm.EnableHotkeyCheck.Enabled",
            OpenSettings, "press:OptionsForm.ApplyButton"))
        ' Values reads the report files, so it is called only after the First run has been made.
        One = Values(First)
        ' After the continuous capture, the click on 切り抜きをやめる comes before the next OpenSettings.
        ' The doodle press gets two No answers, and the presses after it up to ManualCheck need no
        ' reopening, since the declined doodle leaves the panel open.
        Second = New ViewerRun(start, String.Join(";", "wait",
            OpenSettings, "press:OptionsForm.SecondaryButton", "wait:OptionsForm2.Visible=True", "value:Slideshow=OptionsForm2.Visible", "close:OptionsForm2", "sleep:1",
            OpenSettings, "press:OptionsForm.OptionCheck34", "sleep:2", "value:Capture=ViewerState.FilePath",
            OpenSettings, "press:OptionsForm.OptionCheckBox32", "sleep:2", "value:Captures=ViewerState.FilePath", "value:Every=MainForm2.ActiveOperations",
            "click:Layer.K切り抜きをやめるToolStripMenuItem",
            OpenSettings, "press:OptionsForm.OptionCheck31", "sleep:1", "value:Named=SettingsDialog.Visible", "close:SettingsDialog", "sleep:1",
            OpenSettings, "press:OptionsForm.OptionCheckBox30", "sleep:2", "value:Print=PrintForm.Visible", "close:PrintForm", "sleep:1",
            OpenSettings, "answer:No", "answer:No", "press:OptionsForm.ShowBorderCheck", "sleep:1", "value:Doodle=OptionsForm.ShowBorderCheck.Checked",
            "press:OptionsForm.OptionRadio01", "answer:Yes", "press:OptionsForm.OptionCheck20", "sleep:1", "value:Reset=ViewerState.BlinkRate",
            "press:OptionsForm.ManualCheck", "value:DisplayOnly=MainForm2.ViewPanel.ContextMenuStrip.Name",
            OpenSettings, "press:OptionsForm.OptionCheck32", "sleep:1", "value:Crop=MainForm2.IsCropStarted",
            "click:ExitMenuItem"))
        Two = Values(Second)
    End Sub
End Class

Public Class SettingsLauncherTests
    Implements IClassFixture(Of LauncherRun)

    Private ReadOnly Runs As LauncherRun
    Private ReadOnly One, Two As Dictionary(Of String, String)

    Public Sub New(ByVal runs As LauncherRun)
        Me.Runs = runs
        One = runs.One
        Two = runs.Two
    End Sub

    <Fact>
    Public Sub ColourGifAndSimpleButtonsOpenTheirWindows()
        Assert.Equal("True", One("Colour"))
        Assert.Equal("True", One("Gif"))
        Assert.Equal("True", One("Buttons"))
    End Sub

    <Fact>
    Public Sub CircleAnd36ViewAskForTheirList()
        Assert.Equal("False", One("Circle"))
        Assert.Equal("True", One("CircleAsked"))
        Assert.Equal("True", One("Grid36"))
    End Sub

    <Fact>
    Public Sub TransparentViewShowsTheSeeThroughWindow()
        Assert.Equal("True", One("SeeThrough"))
    End Sub

    <Fact>
    Public Sub FileDetailsAndPasteStartTheirToolsWithThePicture()
        ' The started key joins every tool start with "|", so each tool is found by Contains. Trim
        ' strips the double quotes at the ends of the path Pictures returns.
        Assert.Contains("ファイル詳細情報表示.exe " & Pictures().Trim(""""c), One("started"))
        Assert.Contains("半透明貼付3.exe " & Pictures().Trim(""""c), One("started"))
    End Sub

    <Fact>
    Public Sub CursorFollowSaysHowToEndIt()
        Assert.Contains("カーソル追いかけ状態に以降します", One("message"))
    End Sub

    <Fact>
    Public Sub TextCompositeOpensTheCompositeWindow()
        Assert.Equal("True", One("Compose"))
    End Sub

    <Fact>
    Public Sub LoadImageShowsTheChosenFileWithItsFolder()
        Assert.Equal(Runs.Other & "/o1.png", One("Loaded"))
        ' The two listed files are o1.png and o2.png, the only files in Other.
        Assert.Equal("2", One("Listed"))
        ' Its folder was read, so ﾌｫﾙﾀﾞ全読み has nothing to do.
        Assert.Equal("False", One("ReloadEnabled"))
    End Sub

    <Fact>
    Public Sub ExitEndsTheViewerAndWritesItsSettings()
        ' This passes only if the last launcher pressed in First ended the process.
        Assert.True(Runs.First.ExitedByItself)
        Assert.True(File.Exists(Runs.First.DataFolder & "/半透明Viewer設定_.dat"))
    End Sub

    <Fact>
    Public Sub SlideshowOpensTheSlideshowSettings()
        Assert.Equal("True", Two("Slideshow"))
    End Sub

    <Fact>
    Public Sub CaptureOnceAndContinuousSaveScreenCaptures()
        Assert.Contains("画面キャプチャ00.png", Two("Capture"))
        ' The continuous capture takes the screen again and again (until 切り抜きをやめる).
        Assert.Matches("画面キャプチャ0[1-9]\.png$", Two("Captures"))
        Assert.Equal("1", Two("Every"))
    End Sub

    <Fact>
    Public Sub NamedSaveAndPrintOpenTheirDialogs()
        Assert.Equal("True", Two("Named"))
        Assert.Equal("True", Two("Print"))
    End Sub

    <Fact>
    Public Sub DoodleDeclinedTwiceLeavesThePanel()
        ' Both doodle questions are recorded, joined by "|" in the order they were written.
        Assert.Contains("画面に落書きしますか|落書き画像を読み込みますか", Two("message"))
        Assert.Equal("False", Two("Doodle"))
    End Sub

    <Fact>
    Public Sub ResetViewSettingsAsksAndRestoresTheMinimumSize()
        Assert.Contains("Viewerの表示設定を初期化しますか", Two("message"))
        ' 300 is the minimum size that OptionRadio01 sets in SettingsRun; after the reset is
        ' answered Yes, the value must differ from it.
        Assert.NotEqual("300", Two("Reset"))
    End Sub

    <Fact>
    Public Sub CropStartsTheCut()
        Assert.Equal("True", Two("Crop"))
    End Sub

    <Fact>
    Public Sub DisplayOnlyMenuPutsTheToolMenuOnThePicture()
        Assert.Equal("ContextMenuStripシンプルモード", Two("DisplayOnly"))
    End Sub

End Class
