''' <summary>
''' The palette 何かする (OptionsDialog), opened from the button pad's 何 before each step: its
''' radios, combos, buttons and countdown. Five runs, two at a time; the last, alone, takes the
''' screen shot.
''' </summary>
Public Class PaletteRun
    ''' <summary>
    ''' Filled in the order of the step scripts below, not in the order the runs finish, so Runs(1)
    ''' is the second script (the key list) and Runs(4) is the fifth (the grid shot).
    ''' </summary>
    Public ReadOnly Runs As New List(Of ViewerRun)
    ''' <summary>
    ''' Holds every recorded value from all five runs under one name. A name that two runs both
    ''' record keeps the later run's value, except "message" and "started", which get the run's
    ''' index appended.
    ''' </summary>
    Public ReadOnly Shown As New Dictionary(Of String, String)

    ''' <summary>
    ''' Reopens the palette before each step: it clicks the menu item, presses the pad's button and
    ''' waits a second after each. Every step relies on this because the palette closes after a
    ''' choice.
    ''' </summary>
    Private Const P As String = "click:OpenSimpleButtonMenuItem;sleep:1;press:ControlPanelForm.Button何;sleep:1"

    Public Sub New()
        ' One picture argument is shared by all runs. TheSuiteToolsAndThePasteToolStart compares
        ' the paste tool's command line against it with the quotes trimmed.
        Dim start = Pictures()
        ' There are five scripts, each a ";"-joined list of verb:argument actions, and each ends
        ' by clicking ExitMenuItem. A "value:Name=Path" action records what the tests later read
        ' as Shown("Name").
        Dim steps = {
            String.Join(";", "wait", P, P, "value:Title=OptionsDialog.Text", "press:OptionsDialog.CloseRadio", "value:Closed=OptionsDialog.Visible",
                P, "press:OptionsDialog.HelpRadio", "value:Help=ViewerState.IsBorderShown",
                P, "press:OptionsDialog.SimpleHelpRadio", "value:Glow=ViewerState.IsBorderGlowing",
                P, "mouse:OptionsDialog.TracingPaperRadio", "value:Tracing=ViewerState.AlphaMax", "value:TracingShown=ViewerState.SecondViewerInstance.Visible",
                P, "mouse:OptionsDialog.ClockRadio", "value:Clock=MainForm2.MenuItem293.Checked",
                P, "press:OptionsDialog.CircleRadio", "value:Circle=MainForm2.ImagesChanged", "value:Circle36=ViewerState.IsExportConfirmed", "sleep:2", "value:CircleShown=ViewerState.ThumbnailInstance.Visible", "press:ImageBrowserForm.MenuItemThirteen", "sleep:2",
                P, "press:OptionsDialog.Radio36Button", "value:Grid36=ViewerState.IsExportConfirmed",
                P, "press:OptionsDialog.ViewerCommandRadio", P, "press:OptionsDialog.ViewerTrayRadio", "click:ExitMenuItem"),
            String.Join(";", "wait", P, "press:OptionsDialog.TransparentRadio", "value:SeeThrough=ViewerState.AlphaMax",
                P, "value:FrozenBefore=ViewerState.IsCursorFrozen", "press:OptionsDialog.ExactTransparentRadio", "value:Frozen=ViewerState.IsCursorFrozen",
                P, "press:OptionsDialog.SettingsScreenRadio", "sleep:2", "value:Settings=OptionsForm.Visible", "close:OptionsForm",
                P, "press:OptionsDialog.CutOutRadio", "sleep:2", "value:CutTab=OptionsForm.MainTabs.SelectedTab.Name", "close:OptionsForm",
                P, "press:OptionsDialog.VersionInfoRadio", "sleep:2", "value:VersionTab=OptionsForm.MainTabs.SelectedTab.Name", "close:OptionsForm",
                P, "press:OptionsDialog.ListKeyRadio", "sleep:2", "value:KeyTab=OptionsForm.MainTabs.SelectedTab.Name", "press:OptionsForm.TitleTextBox", "sleep:1", "close:OptionsForm",
                P, "press:OptionsDialog.CropRadio", "value:Crop=MainForm2.IsCropStarted", "click:ExitMenuItem"),
            String.Join(";", "wait", P, "press:OptionsDialog.SlideShowRadio", "sleep:4", "value:Slideshow=OptionsForm2.Visible", "close:OptionsForm2",
                P, "press:OptionsDialog.ColorChangeRadio", "value:Colour=ColorSettingsForm.Visible",
                P, "press:OptionsDialog.GifSettingsRadio", "value:Gif=AnimationSettingsForm.Visible", "close:AnimationSettingsForm",
                P, "press:OptionsDialog.SimpleButtonRadio", "value:Pad=ControlPanelForm.Visible",
                P, "press:OptionsDialog.FineTuneRadio", "value:Fine=ControlPanelForm.Visible",
                P, "press:OptionsDialog.TextCompositeRadio", "sleep:1", "value:Compose=CompositionForm.Visible", "close:CompositionForm",
                P, "press:OptionsDialog.CaptureRadio", "sleep:2", "value:Capture=ViewerState.FilePath",
                P, "press:OptionsDialog.ContinuousCaptureRadio", "sleep:2", "value:Every=MainForm2.ActiveOperations", "value:Captures=ViewerState.FilePath",
                "click:ExitMenuItem"),
            String.Join(";", "wait", P, "press:OptionsDialog.SaveImageRadio", "sleep:1", "value:Save=SettingsDialog.Visible", "close:SettingsDialog",
                P, "press:OptionsDialog.TransparentGifSaveRadio", "sleep:1", "value:GifSave=ViewerState.IsCommandQueued", "close:SettingsDialog",
                P, "press:OptionsDialog.RenameRadio", "sleep:1", "value:Rename=RenameDialog.Visible", "close:RenameDialog",
                P, "press:OptionsDialog.NextButton=5,5", "value:Next=ViewerState.FilePath", "press:OptionsDialog.PrevButton=5,5", "value:Previous=ViewerState.FilePath",
                "value:Width=OptionsDialog.Width", "press:OptionsDialog.BigDisplayCheckBox", "value:Large=OptionsDialog.Width",
                "value:Same=OptionsDialog.SameDialogCheckBox.Checked",
                "set:OptionsDialog.BlurComboBox=2", "value:Blur=ViewerState.SelectedStarIndex",
                "set:OptionsDialog.PositionComboBox=9", "value:Zoom=ViewerState.PanX",
                "set:OptionsDialog.RotationComboBox=1", "value:Turned=ViewerState.ImageHover.Width",
                "set:OptionsDialog.OpacityComboBox=3", "value:Alpha=ViewerState.AlphaMax",
                "set:OptionsDialog.ModeComboBox=1", "value:Menu=MainForm2.ViewPanel.ContextMenuStrip.Name",
                P, "sleep:34", "value:Counted=OptionsDialog.Visible",
                P, "answer:Ok", "press:OptionsDialog.DoodleRadio", "sleep:2", "value:Doodle=OverlayDrawForm.Visible", "click:ExitMenuItem"),
            String.Join(";", "wait", P, "mouse:OptionsDialog.GridPaperRadio", "sleep:3", "shot:Grid", "value:Grid=ViewerState.IsBlinking", P, "press:OptionsDialog.GridPaperRadio",
                P, "answer:Ok", "press:OptionsDialog.FollowCursorRadio", "sleep:1",
                P, "press:OptionsDialog.PrintScreenRadio", "sleep:2", "value:Print=PrintForm.Visible", "close:PrintForm", "sleep:1",
                P, "press:OptionsDialog.SemiTransparentPasteRadio", "sleep:5", "value:Alive=OptionsDialog.Text", "click:ExitMenuItem")}
        ' With five scripts, i takes 0, 2 and 4, giving the pairs (0,1) and (2,3) and then the
        ' fifth script alone, which takes the screen shot.
        For i = 0 To steps.Length - 1 Step 2
            ' ToList builds both ViewerRuns before any wait, so with wait:=False the two scripts
            ' run side by side rather than one after the other.
            Dim pair = steps.Skip(i).Take(2).Select(Function(s) New ViewerRun(start, s, wait:=False)).ToList()
            For Each r In pair
                ' Waiting for each run in list order before adding it keeps Runs aligned with the
                ' script order, even when the second run ends first.
                r.WaitForEnd()
                Runs.Add(r)
            Next
        Next
        For Each r In Runs
            For Each pair In Values(r)
                If pair.Key = "message" OrElse pair.Key = "started" Then
                    ' The suffix is the run's index (0 to 4), so "started0" is the first script's
                    ' launches and "message4" is the fifth script's message box.
                    Shown(pair.Key & Runs.IndexOf(r)) = pair.Value
                Else
                    Shown(pair.Key) = pair.Value
                End If
            Next
        Next
    End Sub
End Class

''' <summary>
''' As an xUnit class fixture, PaletteRun is built once and shared, so all five runs happen once for
''' every test below.
''' </summary>
Public Class PaletteTests
    Implements IClassFixture(Of PaletteRun)

    Private ReadOnly Run As PaletteRun
    Private ReadOnly Shown As Dictionary(Of String, String)

    Public Sub New(ByVal run As PaletteRun)
        Me.Run = run
        ' Each test reads the merged values through this reference rather than going through the
        ' runs one by one.
        Shown = run.Shown
    End Sub

    <Fact>
    Public Sub ASecondPaletteClosesItselfAndCloseClosesTheFirst()
        ' Only the start of the title is checked, so anything the palette appends after the name
        ' does not matter.
        Assert.StartsWith("何かする", Shown("Title"))
        ' Closed, as the countdown closes it: no palette is open any more.
        Assert.Equal("InvalidOperationException", Shown("Closed"))
    End Sub

    <Fact>
    Public Sub HelpTracingPaperClockAndGridPaperApply()
        Assert.Equal("True", Shown("Help"))
        Assert.Equal("True", Shown("Glow"))
        ' Clicked with the mouse: the palette closes after the click and the viewer stays.
        Assert.DoesNotContain("error", Shown.Keys)
        ' The tracing paper step recorded ViewerState.AlphaMax, and this test expects it to be 70.
        Assert.Equal("70", Shown("Tracing"))
        Assert.Equal("True", Shown("TracingShown"))
        Assert.Equal("True", Shown("Clock"))
        Assert.Equal("True", Shown("Grid"))
        ' The grid paper: a line every 20 pixels over the picture (a gradient from top to bottom, so
        ' one colour along a row without it).
        Using screen As New Bitmap(Path.Combine(Run.Runs(4).ReportFolder, "Grid.png"))
            ' Integer division keeps x on a multiple of 20 near the middle. For example, a width
            ' of 1920 gives (1920 \ 40) * 20 = 960, and a height of 1080 gives y = 27 * 20 + 10 =
            ' 550, halfway between two lines.
            Dim x = (screen.Width \ 40) * 20
            Dim y = (screen.Height \ 40) * 20 + 10
            ' The pixel at x should sit on a line and the one 5 pixels right should not. The next
            ' check compares two points that are both off the line in the same row, which share a
            ' colour because the gradient runs vertically.
            Assert.NotEqual(screen.GetPixel(x, y), screen.GetPixel(x + 5, y))
            Assert.Equal(screen.GetPixel(x + 5, y), screen.GetPixel(x + 10, y))
        End Using
    End Sub

    <Fact>
    Public Sub CircleAnd36ViewAskForTheirList()
        ' The request (ImagesChanged) is asked for; the picture window takes it up on its next tick and opens the list.
        Assert.True(Shown("Circle") = "True" OrElse Shown("CircleShown") = "True")
        ' After the circle list, IsExportConfirmed is False. Only the 36 view's radio later sets
        ' it to True.
        Assert.Equal("False", Shown("Circle36"))
        Assert.Equal("True", Shown("Grid36"))
    End Sub

    <Fact>
    Public Sub TheSuiteToolsAndThePasteToolStart()
        ' Both suite tools were started from the first script, so both names accumulate in the
        ' same "started0" entry.
        Assert.Contains("Viewerのコマンド.exe", Shown("started0"))
        Assert.Contains("Viewer用トレイ表示.exe", Shown("started0"))
        Assert.Contains("半透明貼付3.exe " & Pictures().Trim(""""c), Shown("started4"))
        ' The paste tool's start ends the viewer.
        Assert.False(Shown.ContainsKey("Alive"))
    End Sub

    <Fact>
    Public Sub TransparentAndExactTransparencyApply()
        Assert.Equal("150", Shown("SeeThrough"))
        Assert.Equal("False", Shown("FrozenBefore"))
        Assert.Equal("True", Shown("Frozen"))
    End Sub

    <Fact>
    Public Sub SettingsCutOutVersionAndKeyListOpenTheSettingsOnTheirTab()
        Assert.Equal("True", Shown("Settings"))
        Assert.Equal("TabPage5型抜き", Shown("CutTab"))
        Assert.Equal("TabPage6バージョン情報", Shown("VersionTab"))
        Assert.Equal("TabPage7キー一覧", Shown("KeyTab"))
        ' A click on the key list writes it to the Desktop: its two header lines, then one line a
        ' key that the picture window and the lists take.
        Dim list = File.ReadAllLines(Run.Runs(1).Home & "/Desktop/Viewerショートカットキー一覧.txt")
        Assert.Contains("+ 拡大", list)
        Assert.Contains("- 縮小", list)
        Assert.Contains("Space 一覧円陣：次の画像", list)
    End Sub

    <Fact>
    Public Sub CropStartsTheCut()
        Assert.Equal("True", Shown("Crop"))
    End Sub

    <Fact>
    Public Sub WindowsOfTheSuiteOpen()
        For Each key In {"Slideshow", "Colour", "Gif", "Pad", "Fine", "Compose", "Save", "GifSave", "Rename", "Print", "Doodle"}
            ' The message shows the key and its actual value, so a failure names the window that
            ' did not open.
            Assert.True(Shown(key) = "True", key & "=" & Shown(key))
        Next
    End Sub

    <Fact>
    Public Sub CaptureOnceAndContinuousSaveScreenCaptures()
        Assert.Contains("画面キャプチャ00.png", Shown("Capture"))
        ' The continuous capture takes the screen again and again: a later number than the single one.
        Assert.Matches("画面キャプチャ0[1-9]\.png$", Shown("Captures"))
        ' Every is the value recorded from MainForm2.ActiveOperations during the continuous
        ' capture step, and this test expects 2.
        Assert.Equal("2", Shown("Every"))
    End Sub

    <Fact>
    Public Sub NextPreviousAndLargeMoveAndSize()
        Assert.EndsWith("p2.png", Shown("Next"))
        Assert.EndsWith("p1.png", Shown("Previous"))
        ' Only a change is checked: the width before the big display box is pressed must differ
        ' from the width after.
        Assert.NotEqual(Shown("Width"), Shown("Large"))
        ' One display: the palette stays on the viewer's screen.
        Assert.Equal("True", Shown("Same"))
    End Sub

    <Fact>
    Public Sub CombosShapeZoomTurnFadeAndSetTheMode()
        ' These are the values read right after each combo was set. For example, BlurComboBox set
        ' to 2 leaves SelectedStarIndex at 3.
        Assert.Equal("3", Shown("Blur"))
        Assert.Equal("640", Shown("Zoom"))
        Assert.Equal("240", Shown("Turned"))
        Assert.Equal("153", Shown("Alpha"))
        Assert.Equal("ContextMenuStripシンプルモード", Shown("Menu"))
    End Sub

    <Fact>
    Public Sub TheCountdownClosesThePalette()
        ' After 34 seconds with no choice, reading Visible gives the exception name, the same
        ' result as for a palette that has already closed.
        Assert.Equal("InvalidOperationException", Shown("Counted"))
    End Sub

    <Fact>
    Public Sub FollowCursorSaysHowToEndIt()
        ' The follow-cursor message comes from the fifth run, which pressed "answer:Ok" before
        ' choosing that radio.
        Assert.Contains("カーソル追いかけ状態に以降します", Shown("message4"))
    End Sub

End Class
