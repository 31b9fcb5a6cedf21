''' <summary>
''' Steps and pictures the settings-screen runs share: the settings screen まとめ設定 opened from the tray
''' menu (設定画面開く), the palette 何かする from the button pad's 何, and the tools the viewer
''' starts, stood in for by copies of ViewerRun.exe that note their start (started=...).
''' </summary>
Friend Module Panels
    ''' <summary>
    ''' Two steps sit in one string: joined with ";" into a script, it becomes
    ''' click:OpenSettingsMenuItem then sleep:3, the pause giving the panel time to appear.
    ''' </summary>
    Public Const OpenSettings As String = "click:OpenSettingsMenuItem;sleep:3"
    ''' <summary>
    ''' It opens the button pad from the tray menu, then presses its 何 button, with a pause after
    ''' each.
    ''' </summary>
    Public Const OpenPalette As String = "click:OpenSimpleButtonMenuItem;sleep:2;press:ControlPanelForm.Button何;sleep:2"

    ''' <summary>
    ''' This is the path of the shared picture folder; it stays Nothing until Pictures first runs.
    ''' </summary>
    Private _pictures As String

    ''' <summary>
    ''' A folder of four pictures (320x240, 200x300, 1920x1080 JPEG, 640x480); the viewer starts on
    ''' the first. The tools stand beside the viewer from the first call on.
    ''' </summary>
    Public Function Pictures() As String
        ' Only the first call makes the folder, the pictures and the tool copies. Later calls
        ' return the same file, so all fixtures and runs share one folder.
        If _pictures Is Nothing Then
            _pictures = Folder.Make()
            Folder.Picture(_pictures & "/p1.png", 320, 240, Color.Red, Color.Blue)
            Folder.Picture(_pictures & "/p2.png", 200, 300, Color.Yellow, Color.Green)
            Folder.Picture(_pictures & "/p4.png", 640, 480, Color.Blue, Color.White)
            ' A blank 1920x1080 bitmap is saved as the one JPEG, which gives the slideshow lists
            ' their jpg (1) entry and their 1281～1920 width count.
            Using b As New Bitmap(1920, 1080)
                b.Save(_pictures & "/p3.jpg", Imaging.ImageFormat.Jpeg)
            End Using
            For Each tool In {"Viewerのコマンド.exe", "Viewer用トレイ表示.exe", "半透明貼付3.exe", "ファイル詳細情報表示.exe"}
                ' File.Copy without overwrite throws if the target exists, hence the Exists check.
                ' Each tool is then ViewerRun.exe under the tool's name.
                If Not File.Exists(ViewerRun.Beside & "/" & tool) Then File.Copy(ViewerRun.Beside & "/ViewerRun.exe", ViewerRun.Beside & "/" & tool)
            Next
        End If
        Return Q(_pictures & "/p1.png")
    End Function

    ''' <summary>
    ''' Every key=value the run's processes wrote, value: lines included; the last one wins,
    ''' except that messages and tool starts are joined with "|".
    ''' </summary>
    Public Function Values(ByVal run As ViewerRun) As Dictionary(Of String, String)
        Dim all As New Dictionary(Of String, String)
        ' Each .txt file in the run's report folder is read. A key set in two files keeps the
        ' value from the file that GetFiles lists later.
        For Each file In Directory.GetFiles(run.ReportFolder, "*.txt")
            ' Lines without "=" are skipped. The key ends at the first "=", so
            ' "Bounds={X=0,Y=0,Width=800,Height=600}" gives the key Bounds and the whole braces as
            ' its value.
            For Each line In IO.File.ReadAllLines(file).Where(Function(l) l.Contains("="))
                Dim key = line.Substring(0, line.IndexOf("="c))
                Dim value = line.Substring(key.Length + 1)
                ' For message and started, a second value is appended: "a" then "b" leaves "a|b".
                ' Any other key is simply overwritten.
                If (key = "message" OrElse key = "started") AndAlso all.ContainsKey(key) Then value = all(key) & "|" & value
                all(key) = value
            Next
        Next
        Return all
    End Function
End Module

''' <summary>
''' まとめ設定's settings on the running viewer, one after the other, then quit; a second start
''' with the same HOME shows what was saved.
''' </summary>
Public Class SettingsRun
    Public ReadOnly Run As ViewerRun
    ''' <summary>
    ''' Shown holds the first session's values; Again holds those of the second session, which is
    ''' started with the same home folder.
    ''' </summary>
    Public ReadOnly Shown As Dictionary(Of String, String)
    Public ReadOnly Again As Dictionary(Of String, String)

    Public Sub New()
        ' The *Before values are read just before their press, so the tests compare before and
        ' after instead of fixing which way a toggle goes. OptionCheck15 closes the panel, hence
        ' the OpenSettings before OptionCheckBox21, and answer:No comes before OptionCheckBox23 to
        ' decline its question.
        Run = New ViewerRun(Pictures(), String.Join(";",
            "wait", OpenSettings,
            "press:OptionsForm.OptionCheckBox11", "value:Zoom200=ViewerState.PanX",
            "press:OptionsForm.OptionCheckBox28", "sleep:1", "value:QuickSave=ViewerState.GridValue",
            "press:OptionsForm.OptionCheckBox07", "value:Zoom140=ViewerState.PanX",
            "press:OptionsForm.OptionCheckBox03", "value:Right=ViewerState.IsModifierDown",
            "press:OptionsForm.OptionCheck36", "value:Original=ViewerState.PanX",
            "press:OptionsForm.OptionRadio01", "value:MinSize=ViewerState.BlinkRate",
            "press:OptionsForm.OptionCheckBox14", "value:Turned=ViewerState.ImageHover.Width",
            "press:OptionsForm.OptionCheckBox19", "value:Ellipse=ViewerState.SelectedStarIndex",
            "press:OptionsForm.OptionCheckBox20", "value:Rectangle=ViewerState.SelectedStarIndex",
            "press:OptionsForm.OptionCheck04", "value:Clock=ViewerState.IsLegacyMode",
            "press:OptionsForm.OptionCheck12", "value:Mono=MainForm2.MenuItem243.Checked",
            "press:OptionsForm.OptionCheck22", "value:Top=MainForm2.MenuItem55.Checked",
            "press:OptionsForm.OptionRadio08", "value:Order=ViewerState.SelectedToolIndex",
            "value:NamesBefore=OptionsForm.OptionCheck28.Checked", "press:OptionsForm.OptionCheck28", "value:Names=ViewerState.ThumbnailInstance.IsSmoothing",
            "set:OptionsForm.ValueScrollBar=128", "value:Alpha=ViewerState.AlphaMax",
            "press:OptionsForm.OptionCheck27", "value:Opaque=ViewerState.IsSettingsLocked",
            "press:OptionsForm.OptionCheck19", "value:Tip=ViewerState.IsCompact",
            "set:OptionsForm.OptionCheck01=False", "value:KeepOne=OptionsForm.OptionCheck01.Checked",
            "value:FitBefore=ViewerState.IsWebpAllowed", "press:OptionsForm.OptionCheck16", "value:Fit=ViewerState.IsWebpAllowed",
            "value:CornerBefore=ViewerState.IsScreenEnabled", "press:OptionsForm.OptionCheck17", "value:Corner=ViewerState.IsScreenEnabled",
            "value:SoundBefore=ViewerState.IsLabelVisible", "press:OptionsForm.OptionCheck24", "value:Sound=ViewerState.IsLabelVisible",
            "press:OptionsForm.ClickThroughCheck", "value:Manga=ViewerState.IsAutoSave", "value:Overflow=OptionsForm.OptionCheck23.Checked",
            "press:OptionsForm.OptionCheck13", "value:Sepia=MainForm2.MenuItem253.Checked",
            "answer:No", "press:OptionsForm.OptionCheckBox23", "sleep:1", "value:Thinning=MainForm2.MenuItem153.Checked",
            "press:OptionsForm.OptionCheck15", "sleep:1", "value:Grid=ViewerState.IsBlinking", "value:Panel=OptionsForm.Visible",
            OpenSettings, "press:OptionsForm.OptionCheckBox21", "sleep:1", "value:Help=ViewerState.IsBorderShown", "value:HelpClosed=OptionsForm.Visible",
            "click:ExitMenuItem"))
        ' These are taken from the first session's reports before the second session starts.
        Shown = Values(Run)
        ' Passing Run.Home as the third argument gives the second session the first one's home
        ' folder, so what it reads from the panel is what the first session saved on exit.
        Dim second As New ViewerRun(Pictures(), String.Join(";", "wait", OpenSettings,
            "value:MinSize=OptionsForm.OptionRadio01.Checked", "value:Opaque=OptionsForm.OptionCheck27.Checked",
            "value:Tip=ViewerState.IsCompact", "close:OptionsForm", "click:ExitMenuItem"), Run.Home)
        Again = Values(second)
    End Sub
End Class

Public Class SettingsPanelTests
    Implements IClassFixture(Of SettingsRun)

    Private ReadOnly Shown, Again As Dictionary(Of String, String)

    Public Sub New(ByVal run As SettingsRun)
        Shown = run.Shown
        Again = run.Again
    End Sub

    <Fact>
    Public Sub ZoomChecksSizeThePicture()
        ' p1.png is 320 wide, so 200% gives 640.
        Assert.Equal("640", Shown("Zoom200"))
        ' 約140% is the square root of two.
        Assert.Equal("453", Shown("Zoom140"))
    End Sub

    <Fact>
    Public Sub QuickSaveWritesThePictureAtItsShownSize()
        ' Backslashes in the recorded path become slashes before the file is opened, and Using
        ' releases the file once its width is read.
        Using saved As New Bitmap(Shown("QuickSave").Replace("\", "/"))
            Assert.Equal(640, saved.Width)
        End Using
    End Sub

    <Fact>
    Public Sub PositionAndOriginalSizeReachThePictureWindow()
        Assert.Equal("True", Shown("Right"))
        ' 320 is p1.png's own width, shown again after the zooms.
        Assert.Equal("320", Shown("Original"))
    End Sub

    <Fact>
    Public Sub MinimumSizeIsSetAndSaved()
        Assert.Equal("300", Shown("MinSize"))
        Assert.Equal("True", Again("MinSize"))
    End Sub

    <Fact>
    Public Sub RotateTurnsAndShapesCutThePicture()
        ' Turned on its side, p1's 320x240 becomes 240 wide.
        Assert.Equal("240", Shown("Turned"))
        Assert.Equal("3", Shown("Ellipse"))
        Assert.Equal("0", Shown("Rectangle"))
    End Sub

    <Fact>
    Public Sub ClockAndColourOptionsApply()
        Assert.Equal("True", Shown("Clock"))
        Assert.Equal("True", Shown("Mono"))
    End Sub

    <Fact>
    Public Sub ScreenOptionsApply()
        Assert.Equal("True", Shown("Top"))
        ' 方眼紙表示 turns the grid paper on and closes the panel.
        Assert.Equal("True", Shown("Grid"))
        ' The recorded value is an exception name rather than True or False, because reading
        ' OptionsForm.Visible failed once the panel was gone.
        Assert.Equal("InvalidOperationException", Shown("Panel"))
    End Sub

    <Fact>
    Public Sub MoreScreenOptionsApply()
        ' Each pair is read before and after one press, so the test only requires a change,
        ' whichever way it goes.
        Assert.NotEqual(Shown("FitBefore"), Shown("Fit"))
        Assert.NotEqual(Shown("CornerBefore"), Shown("Corner"))
        Assert.NotEqual(Shown("SoundBefore"), Shown("Sound"))
        ' 縦読ﾏﾝｶﾞﾓｰﾄﾞ also allows the picture past the desktop.
        Assert.Equal("True", Shown("Manga"))
        Assert.Equal("True", Shown("Overflow"))
        Assert.Equal("True", Shown("Sepia"))
        ' ﾍﾙﾌﾟ易/標準 shows the help and closes the panel.
        Assert.Equal("True", Shown("Help"))
        Assert.Equal("InvalidOperationException", Shown("HelpClosed"))
    End Sub

    <Fact>
    Public Sub DisplayOrderAndCircleListOptionsApply()
        Assert.Equal("3", Shown("Order"))
        Assert.NotEqual(Shown("NamesBefore"), Shown("Names"))
    End Sub

    <Fact>
    Public Sub TransparencyBarAndOpaqueApplyAndOpaqueIsSaved()
        Assert.Equal("128", Shown("Alpha"))
        Assert.Equal("True", Shown("Opaque"))
        Assert.Equal("True", Again("Opaque"))
    End Sub

    <Fact>
    Public Sub HidingTheTipIsKept()
        Assert.Equal("False", Shown("Tip"))
        Assert.Equal("False", Again("Tip"))
    End Sub

    <Fact>
    Public Sub OneOfTheTwoSizeBasesStaysChecked()
        ' OptionCheck01 was set to False, yet it still reads True.
        Assert.Equal("True", Shown("KeepOne"))
    End Sub

    <Fact>
    Public Sub SlideshowThinningAsksAndDeclinedLeavesItOff()
        Assert.Contains("スライドショー設定画面を開いて詳細を変更しますか", Shown("message"))
        Assert.Equal("False", Shown("Thinning"))
    End Sub

End Class
