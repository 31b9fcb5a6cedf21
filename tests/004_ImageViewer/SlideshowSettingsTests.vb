''' <summary>
''' スライドショー設定 (OptionsForm2), opened from まとめ設定's スライドショー詳細設定 on the folder of
''' four pictures: its lists, filters, options and この設定で開始.
''' </summary>
Public Class SlideshowRun
    ''' <summary>
    ''' Run covers the lists, filters and options and ends by starting the slideshow. Preview is a
    ''' second session for the line preview and the double-click.
    ''' </summary>
    Public ReadOnly Run, Preview As ViewerRun
    Public ReadOnly Shown As Dictionary(Of String, String)

    Public Sub New()
        ' This is the path of the 選択数 caption, read after each change to the selection.
        Dim list = "OptionsForm2.NinthCaption.Text"
        ' sleep:5 after opening スライドショー設定 leaves time for the lists to count the folder.
        ' ThirdCheckList=0 unticks the list's first entry, jpg, and FifteenthOptionCheck is
        ' pressed twice so the wallpaper filter is off again before the options.
        ' SecondHorizontalScrollBar gets a leave press after it is set, and report records the
        ' title once the slideshow runs.
        Run = New ViewerRun(Pictures(), String.Join(";", "wait", "sleep:3", OpenSettings,
            "press:OptionsForm.SecondaryButton", "sleep:5",
            "value:Types=OptionsForm2.ThirdCheckList.Items", "value:Widths=OptionsForm2.FourthCheckList.Items",
            "value:Modified=OptionsForm2.SixthCheckList.Items", "value:All=" & list,
            "set:OptionsForm2.ThirdCheckList=0", "sleep:1", "value:NoJpeg=" & list,
            "press:OptionsForm2.NinthOptionCheck", "sleep:1", "value:Inverted=" & list,
            "press:OptionsForm2.SecondOptionCheck", "sleep:1", "value:None=" & list,
            "press:OptionsForm2.FirstOptionCheck", "sleep:1", "value:Again=" & list,
            "press:OptionsForm2.FifteenthOptionCheck", "sleep:1", "value:Wallpaper=" & list,
            "press:OptionsForm2.FifteenthOptionCheck", "sleep:1",
            "set:OptionsForm2.SeventhOptionCheck=False", "set:OptionsForm2.EighthOptionCheck=False", "value:KeepOne=OptionsForm2.EighthOptionCheck.Checked",
            "press:OptionsForm2.SixthOptionRadio", "value:Order=ViewerState.SelectedToolIndex",
            "value:OnceBefore=ViewerState.IsHistoryEnabled", "press:OptionsForm2.ThirdOptionCheck", "value:Once=ViewerState.IsHistoryEnabled",
            "value:WholeBefore=MainForm2.AllowTransparency", "press:OptionsForm2.FourthOptionCheck", "value:Whole=MainForm2.AllowTransparency",
            "press:OptionsForm2.SecondOptionRadio", "value:Corner=MainForm2.AltDisplayMode",
            "value:NumberBefore=ViewerState.IsTrackingEnabled", "press:OptionsForm2.FifthOptionCheck", "value:Number=ViewerState.IsTrackingEnabled",
            "set:OptionsForm2.SecondHorizontalScrollBar=100", "press:OptionsForm2.SecondHorizontalScrollBar=leave", "value:Alpha=ViewerState.AlphaMax",
            "press:OptionsForm2.ThirteenthOptionCheck", "value:Sepia=ViewerState.ColumnWidth",
            "set:OptionsForm2.HorizontalScrollBar=5", "press:OptionsForm2.SixthOptionCheck", "value:Reverse=ViewerState.PasteLevel",
            "press:OptionsForm2.SixteenthOptionCheck", "value:Thinning=ViewerState.IsScreenSaverOn",
            "press:OptionsForm2.ActionButton", "sleep:4", "value:Started=MainForm2.AutoAdvance", "report",
            "click:ExitMenuItem"))
        ' TwelfthOptionCheck fills InputTextBox, the press at #150 picks the line holding
        ' character 150, and the next press shows that picture.
        Preview = New ViewerRun(Pictures(), String.Join(";", "wait", "sleep:3", OpenSettings,
            "press:OptionsForm.SecondaryButton", "sleep:5",
            "press:OptionsForm2.TwelfthOptionCheck", "sleep:1", "value:Lines=OptionsForm2.InputTextBox.Lines",
            "press:OptionsForm2.InputTextBox=#150", "sleep:1", "value:Preview=OptionsForm2.Picture.Visible", "value:Picked=ViewerState.CropText", "value:PreviewImage=OptionsForm2.Picture.Image",
            "press:OptionsForm2.InputTextBox=2", "sleep:2", "value:Shown=ViewerState.FilePath",
            "click:ExitMenuItem"))
        Shown = Values(Run)
        ' Preview's keys are assigned over Run's, so a key that both sessions wrote keeps
        ' Preview's value, message included.
        For Each pair In Values(Preview)
            Shown(pair.Key) = pair.Value
        Next
    End Sub
End Class

Public Class SlideshowSettingsTests
    Implements IClassFixture(Of SlideshowRun)

    Private ReadOnly Shown As Dictionary(Of String, String)

    Public Sub New(ByVal run As SlideshowRun)
        Shown = run.Shown
    End Sub

    <Fact>
    Public Sub LoadCountsThePicturesIntoTheFilterLists()
        Assert.Equal("選択数 4/4", Shown("All"))
        Assert.StartsWith("jpg  (1)|png  (3)|", Shown("Types"))
        ' p1 (320) and p2 (200) fall in 101～400, p4 (640) in 401～800, and p3 (1920) in 1281～1920.
        Assert.StartsWith("    ～ 100 (0)| 101～ 400 (2)| 401～ 800 (1)| 801～1280 (0)|1281～1920 (1)", Shown("Widths"))
        ' The pictures were just made: all four in this half year.
        Assert.EndsWith("(4)", Shown("Modified").Split("|"c)(0))
    End Sub

    <Fact>
    Public Sub TickingInvertingAndSelectingAllOrNoneRecount()
        ' With jpg unticked, 3 of 4 remain; inverting leaves only the one JPEG; then none are
        ' selected, then all again.
        Assert.Equal("選択数 3/4", Shown("NoJpeg"))
        Assert.Equal("選択数 1/4", Shown("Inverted"))
        Assert.Equal("選択数 0/4", Shown("None"))
        Assert.Equal("選択数 4/4", Shown("Again"))
    End Sub

    <Fact>
    Public Sub WallpaperSizeOnlyLeavesNoneOfThesePictures()
        Assert.Equal("選択数 0/4", Shown("Wallpaper"))
    End Sub

    <Fact>
    Public Sub OneOfTheRangeBoundsStaysTicked()
        Assert.Equal("True", Shown("KeepOne"))
    End Sub

    <Fact>
    Public Sub TheSelectedListPreviewsALineAndDoubleClickShowsIt()
        Assert.Contains("( 320, 240)  ", Shown("Lines"))
        Assert.Equal("True", Shown("Preview"))
        ' The line clicked (at character 150) is the one previewed, in the preview's picture too.
        Dim lines = Shown("Lines").Split("|"c)
        Dim line = 0
        Dim start = 0
        Do While start + lines(line).Length + 2 <= 150
            start += lines(line).Length + 2
            line += 1
        Loop
        ' The line's last space-separated word must end the picked path.
        Assert.EndsWith(lines(line).Split(" "c).Last(), Shown("Picked"))
        ' The second space-separated word of the recorded preview image is read as a hex ARGB
        ' number.
        Dim preview = Color.FromArgb(Convert.ToInt32(Shown("PreviewImage").Split(" "c)(1), 16))
        Using picture As New Bitmap(Shown("Picked"))
            Dim middle = picture.GetPixel(picture.Width \ 2, picture.Height \ 2)
            ' The middle pixel of the picked file is compared with that colour, allowing a summed
            ' RGB difference under 60.
            Assert.True(Math.Abs(CInt(middle.R) - preview.R) + Math.Abs(CInt(middle.G) - preview.G) + Math.Abs(CInt(middle.B) - preview.B) < 60, middle.ToString() & " " & preview.ToString())
        End Using
        ' The double-click shows the same file that was picked.
        Assert.Equal(Shown("Picked"), Shown("Shown"))
    End Sub

    <Fact>
    Public Sub OrderAndShowOptionsApply()
        Assert.Equal("3", Shown("Order"))
        Assert.NotEqual(Shown("OnceBefore"), Shown("Once"))
        Assert.NotEqual(Shown("WholeBefore"), Shown("Whole"))
        Assert.Equal("True", Shown("Corner"))
        Assert.NotEqual(Shown("NumberBefore"), Shown("Number"))
        ' The transparency bar is taken when the mouse leaves it.
        Assert.Equal("100", Shown("Alpha"))
        Assert.Equal("3", Shown("Sepia"))
        ' HorizontalScrollBar was set to 5 before SixthOptionCheck was pressed, and PasteLevel
        ' then reads -5.
        Assert.Equal("-5", Shown("Reverse"))
        Assert.Equal("True", Shown("Thinning"))
    End Sub

    <Fact>
    Public Sub StartWithThisSettingStartsTheSlideshow()
        Assert.Equal("True", Shown("Started"))
        ' The title comes from the report step after この設定で開始, and Trim drops the spaces around it.
        Assert.Equal("半透明Viewer表示", Shown("title").Trim())
    End Sub

End Class
