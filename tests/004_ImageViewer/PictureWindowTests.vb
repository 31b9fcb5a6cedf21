' Runs the picture viewer end to end through its right-click menus and checks what it showed. Each
' class derived from PictureRun writes sample pictures in its constructor and then starts one
' ViewerRun on a semicolon-joined script of steps such as open, click, down, mark, get, shot,
' answer and close. The matching Tests class receives that finished run as an xUnit class fixture.
' So all the facts of a class share one viewer session, and a later mark sees every setting the
' earlier steps changed. Tests never drive the viewer themselves: they look up a marked section
' with At, parse values with Box and Number, and measure screenshots with Count, QuarterColour and
' Near.
Imports System.Globalization

''' <summary>
''' The picture window's jobs (MainForm2), taken from its right-click menus as a user takes them:
''' each run starts 半透明Viewer2 on a picture, right-clicks the picture ("open"), clicks the items
''' and marks what the viewer shows after each (see ViewerRun/Program.vb for the steps).
''' </summary>
Public MustInherit Class PictureRun
    ''' <summary>
    ''' Stays Nothing until a subclass constructor calls Start; At, Messages, and Shot without
    ''' another run all read it.
    ''' </summary>
    Public Run As ViewerRun
    ''' <summary>
    ''' Field initialisers run before the subclass constructor body, so this folder exists before
    ''' any picture is written into it or Start is called.
    ''' </summary>
    Public ReadOnly Pictures As String = Folder.Make()

    ''' <summary>
    ''' Every call points at the same Pictures/a.png path, so the several runs of one fixture that
    ''' call A() all open that one file.
    ''' </summary>
    Protected Function A() As String
        Return Folder.Picture(Pictures & "/a.png", 320, 240, Color.Red, Color.Blue)
    End Function

    ''' <summary>
    ''' The script is wrapped so it always opens with "wait" and closes with a click on
    ''' Layer.RotateRightItem. For example, Start(x, "open", "mark:m") gives
    ''' "wait;open;mark:m;click:Layer.RotateRightItem". A step that itself holds ";" (such as the
    ''' Parts or Options constants) expands into several steps where it stands. Each run gets a home
    ''' of its own from WithDesktop.
    ''' </summary>
    Protected Sub Start(ByVal arguments As String, ByVal ParamArray steps As String())
        Run = New ViewerRun(arguments, "wait;" & String.Join(";", steps) & ";click:Layer.RotateRightItem", WithDesktop())
    End Sub

    ''' <summary>
    ''' A home folder with a Desktop, where the viewer copies and saves.
    ''' </summary>
    Public Shared Function WithDesktop() As String
        ' A new home for each call, so runs never see each other's saved files unless they are
        ' given the same home on purpose.
        Dim home = Folder.Make()
        ' Made in advance so that the tests' Directory.GetFiles calls on Home/Desktop find the
        ' folder even when the viewer wrote nothing there.
        Directory.CreateDirectory(home & "/Desktop")
        Return home
    End Function

    ''' <summary>
    ''' The section the run marked with name: what the viewer showed then, and the values read.
    ''' </summary>
    Public Function At(ByVal name As String) As Dictionary(Of String, String)
        ' Sections without a "mark" key are skipped. The first section with the name wins, so a
        ' mark used twice in one script would hide its later section.
        Dim found = Run.Reports().FirstOrDefault(Function(r) r.ContainsKey("mark") AndAlso r("mark") = name)
        ' A missing mark fails with a readable message here, instead of a null reference in the
        ' caller's indexing.
        Assert.True(found IsNot Nothing, "the run marked no " & name)
        Return found
    End Function

    ''' <summary>
    ''' Messages from this fixture's main run only; the extra runs some fixtures hold are read with
    ''' MessagesOf.
    ''' </summary>
    Public Function Messages() As String()
        Return MessagesOf(Run)
    End Function

    ''' <summary>
    ''' Every *.txt report in the run's folder is read. Lines starting with "message=" are kept,
    ''' minus those eight characters: "message=abc" gives "abc". The order follows
    ''' Directory.GetFiles, so the tests only count or search the messages.
    ''' </summary>
    Public Shared Function MessagesOf(ByVal run As ViewerRun) As String()
        ' Read line by line: one section may hold several messages.
        Return Directory.GetFiles(run.ReportFolder, "*.txt").SelectMany(Function(f) File.ReadAllLines(f)).Where(Function(l) l.StartsWith("message=")).Select(Function(l) l.Substring(8)).ToArray()
    End Function

    ''' <summary>
    ''' Parses the Rectangle text form by position. "{X=10,Y=20,Width=300,Height=200}" loses its
    ''' braces and splits into four "name=value" parts, and the value after each "=" gives 10, 20,
    ''' 300, 200. A part without "=" throws.
    ''' </summary>
    Public Shared Function Box(ByVal text As String) As Rectangle
        Dim n = text.Trim("{"c, "}"c).Split(","c).Select(Function(p) CInt(p.Split("="c)(1))).ToArray()
        Return New Rectangle(n(0), n(1), n(2), n(3))
    End Function

    ''' <summary>
    ''' The invariant culture reads "." as the decimal point on any machine. Callers compare the
    ''' results as numbers because text order would put "1000" below "500".
    ''' </summary>
    Public Shared Function Number(ByVal text As String) As Double
        Return Double.Parse(text, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' A 320 x 240 picture in four quarters of the colours given (Color.Transparent leaves one see-through).
    ''' </summary>
    Protected Function Quarters(ByVal name As String, ByVal topLeft As Color, ByVal topRight As Color, ByVal bottomLeft As Color, ByVal bottomRight As Color) As String
        Dim file = Pictures & "/" & name
        Using b As New Bitmap(320, 240), g = Graphics.FromImage(b)
            ' Filling with a transparent brush draws nothing over what is already there, so this
            ' clear is what leaves a Color.Transparent quarter with alpha 0.
            g.Clear(Color.Transparent)
            ' Each tuple holds a quarter's left, top and colour; the four 160 x 120 blocks tile
            ' the 320 x 240 bitmap exactly.
            For Each part In {Tuple.Create(0, 0, topLeft), Tuple.Create(160, 0, topRight), Tuple.Create(0, 120, bottomLeft), Tuple.Create(160, 120, bottomRight)}
                Using brush As New SolidBrush(part.Item3)
                    g.FillRectangle(brush, part.Item1, part.Item2, 160, 120)
                End Using
            Next
            ' PNG keeps the alpha channel, which the see-through quarters need.
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' What the screen showed at the step shot:name of the run (or of another run of the fixture).
    ''' </summary>
    Public Function Shot(ByVal name As String, Optional ByVal other As ViewerRun = Nothing) As Bitmap
        ' The Bitmap keeps its file open until it is disposed, so every caller wraps it in Using.
        Return New Bitmap(If(other, Run).ReportFolder & "/" & name & ".png")
    End Function

    ''' <summary>
    ''' The number of pixels in the area of a shot that fit.
    ''' </summary>
    Public Shared Function Count(ByVal shot As Bitmap, ByVal area As Rectangle, ByVal fits As Func(Of Color, Boolean)) As Integer
        ' Right and Bottom are exclusive, so a 10 x 10 area tests exactly 100 pixels. An empty
        ' area gives 0, and an area reaching past the shot throws from GetPixel.
        Dim n = 0
        For x = area.Left To area.Right - 1
            For y = area.Top To area.Bottom - 1
                If fits(shot.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>
    ''' The colour at the middle of a quarter of the area (0 top left, 1 top right, 2 bottom left, 3 bottom right).
    ''' </summary>
    Public Shared Function QuarterColour(ByVal shot As Bitmap, ByVal area As Rectangle, ByVal quarter As Integer) As Color
        ' The integer division comes after the multiply, so no fraction is lost early. For a 320 x
        ' 240 area at the origin, quarter 0 samples (80, 60) and quarter 3 samples 320 * 3 \ 4 =
        ' 240 and 240 * 3 \ 4 = 180. Quarter Mod 2 picks the column and quarter \ 2 the row.
        Return shot.GetPixel(area.Left + area.Width * (1 + 2 * (quarter Mod 2)) \ 4, area.Top + area.Height * (1 + 2 * (quarter \ 2)) \ 4)
    End Function

    ''' <summary>
    ''' Each of red, green and blue must differ by less than 40, and alpha is ignored. Lime (0, 255,
    ''' 0) is near (20, 230, 30) but not near (0, 200, 0).
    ''' </summary>
    Public Shared Function Near(ByVal a As Color, ByVal b As Color) As Boolean
        ' Converting the first channel to Integer makes each subtraction Integer arithmetic, so a
        ' negative difference reaches Math.Abs intact.
        Return Math.Abs(CInt(a.R) - b.R) < 40 AndAlso Math.Abs(CInt(a.G) - b.G) < 40 AndAlso Math.Abs(CInt(a.B) - b.B) < 40
    End Function
End Class

#Region "Size, turn and quality"

''' <summary>
''' The zoom, placement, turn and quality steps all run in one session, so each mark sees the state
''' left by the steps before it: left90 undoes right90, and mirror follows the half turn.
''' </summary>
Public Class ViewRun
    Inherits PictureRun

    Public Sub New()
        ' Zoom items are pressed with "down:" while the views are taken with "click:". The
        ' MenuItem012 step near the end, which has no mark, comes before any test reads the
        ' Desktop. MirrorTurnsThePictureOverOnScreenAndInTheSave expects exactly one q*.png there.
        Start(Q(Quarters("q.png", Color.Red, Color.Lime, Color.Blue, Color.Yellow)), "open", "mark:start", "get:Layer.ShownRectangle",
            "down:Layer.MenuItem562", "mark:400", "get:ViewerState.PanX", "get:ViewerState.PanY",
            "down:Layer.MenuItem642", "mark:25", "get:ViewerState.PanX", "get:ViewerState.PanY",
            "open", "click:Layer.MenuItem092", "down:Layer.MenuItem642", "mark:min300", "get:ViewerState.PanX", "get:ViewerState.PanY",
            "key:+", "mark:plus", "get:ViewerState.PanX", "key:-", "key:-", "mark:minus", "get:ViewerState.PanX",
            "wheel:1", "mark:wheel", "get:ViewerState.PanX",
            "open", "click:Layer.大きく表示ToolStripMenuItem", "mark:fit", "get:Layer.ShownRectangle",
            "open", "click:Layer.右に表示ToolStripMenuItem", "mark:right", "get:Layer.ShownRectangle",
            "open", "click:Layer.左に表示ToolStripMenuItem", "mark:left", "get:Layer.ShownRectangle",
            "open", "click:Layer.中央に表示ToolStripMenuItem", "mark:center", "get:Layer.ShownRectangle",
            "open", "click:Layer.元型サイズ表示ToolStripMenuItem", "mark:original", "get:Layer.ShownRectangle",
            "open", "click:Layer.MenuItem672", "mark:right90", "get:ViewerState.ImageHover.Width", "get:ViewerState.AlarmMinutes", "get:Layer.ShownRectangle",
            "open", "click:Layer.MenuItem013", "mark:left90", "get:ViewerState.ImageHover.Width", "get:ViewerState.AlarmMinutes",
            "open", "click:Layer.MenuItem682", "mark:180", "get:ViewerState.AlarmMinutes",
            "open", "click:Layer.MenuItem023", "mark:mirror", "get:ViewerState.AlarmMinutes", "get:Layer.ShownRectangle", "sleep:1", "shot:mirror",
            "open", "click:Layer.MenuItem012", "sleep:2",
            "open", "click:Layer.MenuItem162", "click:Layer.MenuItem232", "open", "mark:quality", "get:ViewerState.ActionPriority", "get:ViewerState.IsActionEnabled", "get:Layer.MenuItem162.Checked")
    End Sub
End Class

''' <summary>
''' xUnit builds one ViewRun for the whole class and hands the same instance to each test's
''' constructor.
''' </summary>
Public Class ViewTests
    Implements IClassFixture(Of ViewRun)
    Private ReadOnly R As ViewRun

    Public Sub New(ByVal run As ViewRun)
        R = run
    End Sub

    <Fact>
    Public Sub Zoom400And25PercentWithTheMinimumSide()
        ' 400 % of 320 x 240 is 1280 x 960.
        Assert.Equal("1280", R.At("400")("ViewerState.PanX"))
        Assert.Equal("960", R.At("400")("ViewerState.PanY"))
        ' 25 % of 320 x 240 is 80 x 60, under the 100 px minimum: the short side is raised to 100.
        Assert.Equal("133", R.At("25")("ViewerState.PanX"))
        Assert.Equal("100", R.At("25")("ViewerState.PanY"))
    End Sub

    <Fact>
    Public Sub TheMinimumOf300PixelsHoldsForSmallZooms()
        ' The short side is held at 300, and the long side follows the 4:3 ratio: 300 * 320 / 240
        ' = 400.
        Assert.Equal("400", R.At("min300")("ViewerState.PanX"))
        Assert.Equal("300", R.At("min300")("ViewerState.PanY"))
    End Sub

    <Fact>
    Public Sub TheKeysAndTheWheelZoom()
        ' Only the order of the sizes is checked. "+" from the 400-wide min300 size must grow, two
        ' "-" must end below that, and one wheel step must grow again.
        Dim plus = PictureRun.Number(R.At("plus")("ViewerState.PanX"))
        Assert.True(plus > 400)
        Assert.True(PictureRun.Number(R.At("minus")("ViewerState.PanX")) < plus)
        Assert.True(PictureRun.Number(R.At("wheel")("ViewerState.PanX")) > PictureRun.Number(R.At("minus")("ViewerState.PanX")))
    End Sub

    <Fact>
    Public Sub TheViewsFitTheScreenItsHalvesOrTheCentre()
        ' The comparisons use the primary screen's width and height only.
        Dim desk = Screen.PrimaryScreen.Bounds
        Dim fit = PictureRun.Box(R.At("fit")("Layer.ShownRectangle"))
        Dim right = PictureRun.Box(R.At("right")("Layer.ShownRectangle"))
        Dim left = PictureRun.Box(R.At("left")("Layer.ShownRectangle"))
        ' Fitted with a 24 px margin, the picture's 4:3 kept.
        Assert.True(fit.Width >= desk.Width - 24 OrElse fit.Height >= desk.Height - 24)
        ' Integer arithmetic on the fitted width; a fit 1408 wide is expected 1408 * 3 \ 4 = 1056
        ' high.
        Assert.Equal(fit.Width * 3 \ 4, fit.Height, 1)
        ' On a 1920-wide screen, the right view must begin at x 960 or later and end by 1920, and
        ' the left view must end by 960.
        Assert.True(right.Left >= desk.Width \ 2 AndAlso right.Right <= desk.Width)
        Assert.True(left.Right <= desk.Width \ 2)
        Assert.Equal(right.Size, left.Size)
        ' 中央 and 元型サイズ show the picture in its own place and size again.
        Assert.Equal(R.At("start")("Layer.ShownRectangle"), R.At("original")("Layer.ShownRectangle"))
        Assert.NotEqual(R.At("fit")("Layer.ShownRectangle"), R.At("center")("Layer.ShownRectangle"))
    End Sub

    <Fact>
    Public Sub RotateRightLeftAndHalfATurn()
        ' A quarter turn swaps the sides, so the width reads 240, the picture's former height.
        Assert.Equal("240", R.At("right90")("ViewerState.ImageHover.Width"))
        Assert.Equal("270", R.At("right90")("ViewerState.AlarmMinutes"))
        Dim turned = PictureRun.Box(R.At("right90")("Layer.ShownRectangle"))
        ' On screen the turned picture must also stand taller than it is wide.
        Assert.True(turned.Height > turned.Width)
        ' left90 follows right90 in the script, so the two cancel: width 320 and turn 0 again.
        Assert.Equal("320", R.At("left90")("ViewerState.ImageHover.Width"))
        Assert.Equal("0", R.At("left90")("ViewerState.AlarmMinutes"))
        Assert.Equal("180", R.At("180")("ViewerState.AlarmMinutes"))
    End Sub

    <Fact>
    Public Sub MirrorTurnsThePictureOverOnScreenAndInTheSave()
        Assert.Equal("185", R.At("mirror")("ViewerState.AlarmMinutes"))
        ' Red, lime / blue, yellow turned half round and mirrored: blue, yellow / red, lime, as shown
        ' and as この形状と大きさで即保存 writes it to the Desktop.
        Dim expected = {Color.Blue, Color.Yellow, Color.Red, Color.Lime}
        ' The shown rectangle places the four samples inside the picture on the screenshot, while
        ' the saved file is sampled over its whole size.
        Dim shown = PictureRun.Box(R.At("mirror")("Layer.ShownRectangle"))
        ' Single() demands exactly one q*.png on the Desktop. Both bitmaps are disposed with the
        ' Using, which releases their files.
        Using shot = R.Shot("mirror"), saved As New Bitmap(Directory.GetFiles(R.Run.Home & "/Desktop", "q*.png").Single())
            For quarter = 0 To 3
                ' The quarter index runs through the expected colours in QuarterColour's order:
                ' top left, top right, bottom left, bottom right.
                Assert.True(PictureRun.Near(expected(quarter), PictureRun.QuarterColour(shot, shown, quarter)), "shown quarter " & quarter)
                Assert.True(PictureRun.Near(expected(quarter), PictureRun.QuarterColour(saved, New Rectangle(Point.Empty, saved.Size), quarter)), "saved quarter " & quarter)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DisplayQualityAndExtremeCorrection()
        ' Both values come from the quality section, read after MenuItem162 and MenuItem232 were
        ' clicked and the menu opened again.
        Assert.Equal("2", R.At("quality")("ViewerState.ActionPriority"))
        Assert.Equal("True", R.At("quality")("Layer.MenuItem162.Checked"))
        ' 極端時補正 starts on and the click turns it off.
        Assert.Equal("False", R.At("quality")("ViewerState.IsActionEnabled"))
    End Sub

    <Fact>
    Public Sub AVeryTallPictureAt25PercentIsShownAtTheMinimumWidth()
        ' 25 % raises the width to the 100 px minimum, which makes the height pass the 7800 px
        ' limit: the size is settled after a few passes and the viewer goes on.
        Dim run As New ViewerRun(Q(Folder.Picture(Folder.Make() & "/tall.png", 120, 10000, Color.Red, Color.Blue)), "wait;open;down:Layer.MenuItem642;mark:tall;get:ViewerState.PanX;click:Layer.RotateRightItem", PictureRun.WithDesktop())
        ' Checked first: a run that did not end by itself would make the reported width
        ' meaningless.
        Assert.True(run.ExitedByItself)
        ' Single() also requires that the script produced exactly one marked section.
        Assert.Equal("100", run.Reports().Single(Function(r) r.ContainsKey("mark"))("ViewerState.PanX"))
    End Sub
End Class

#End Region

#Region "Transparency and the window's place"

''' <summary>
''' Holds two sessions with homes of their own. Fill shows a half-transparent picture in white,
''' black and see-through, while the main run starts at /H50 and walks the opacity, fill, mask,
''' topmost, overflow and view items.
''' </summary>
Public Class SeeThroughRun
    Inherits PictureRun

    Public Sub New()
        ' The right half of this picture is transparent: filled white, black, then see-through again.
        Fill = New ViewerRun(Q(Quarters("h.png", Color.Lime, Color.Transparent, Color.Lime, Color.Transparent)), "wait;open;click:Layer.MenuItem593;sleep:1;shot:white;" &
            "open;click:Layer.MenuItem603;sleep:1;mark:fill;get:Layer.ShownRectangle;shot:black;open;click:Layer.MenuItem573;sleep:1;shot:clear;click:Layer.RotateRightItem", WithDesktop())
        ' The " /H50" option is appended after the picture argument. The mask bar is pressed at x
        ' 0 with "down:...@0". Its width is read after "open" but before "mark:maskmin", so it
        ' lands in the section before.
        Start(Q(A()) & " /H50", "open", "mark:start",
            "click:Layer.MenuItem553", "mark:lighter", "click:Layer.MenuItem563", "mark:darker",
            "open", "click:Layer.MenuItem603", "mark:black", "get:ViewerState.BorderWidth", "get:ViewerState.IsSettingsLocked",
            "open", "click:Layer.MenuItem573", "mark:transparent", "get:ViewerState.IsSettingsLocked",
            "open", "get:Layer.MenuItem382.Width", "down:Layer.MenuItem382@0", "mark:maskmin", "get:ViewerState.ActionCount", "get:Layer.MenuItem382.Text",
            "open", "click:Layer.MenuItem55", "mark:top", "get:Layer.TopMost", "get:ViewerState.IsFrontMost",
            "open", "click:Layer.MenuItem54", "mark:overflow", "get:ViewerState.IsFadeEnabled",
            "open", "click:Layer.MenuItem59", "mark:nooverflow", "get:ViewerState.IsFadeEnabled", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name",
            "open", "click:Layer.MenuItem163", "mark:corners", "get:ViewerState.IsScreenEnabled",
            "open", "click:Layer.MergeLayerItem", "mark:monitor", "get:ViewerState.IsSorted",
            "open", "click:Layer.ZoomFitItem", "mark:seethrough", "get:Layer.ShownRectangle",
            "open", "click:Layer.MenuItem623", "mark:fitted", "get:Layer.ShownRectangle")
    End Sub

    ''' <summary>
    ''' Assigned in the constructor before Start; being ReadOnly, it cannot be replaced afterwards.
    ''' </summary>
    Public ReadOnly Fill As ViewerRun
End Class

Public Class SeeThroughTests
    Implements IClassFixture(Of SeeThroughRun)
    Private ReadOnly R As SeeThroughRun

    Public Sub New(ByVal run As SeeThroughRun)
        R = run
    End Sub

    <Fact>
    Public Sub LighterAndDarkerStepTheOpacity()
        ' "alpha" starts at full 255. One lighter step gives 255 * 0.75 = 191.25, reported as 191,
        ' and one darker step returns to 255.
        Assert.Equal("255", R.At("start")("alpha"))
        Assert.Equal("191", R.At("lighter")("alpha"))
        Assert.Equal("0.75", R.At("lighter")("opacity"))
        Assert.Equal("255", R.At("darker")("alpha"))
    End Sub

    <Fact>
    Public Sub TransparentPartsMadeOpaqueWhiteOrBlack()
        ' Read right after MenuItem603, the black fill.
        Assert.Equal("1", R.At("black")("ViewerState.BorderWidth"))
        Assert.Equal("True", R.At("black")("ViewerState.IsSettingsLocked"))
        ' The check item turns it off again.
        Assert.Equal("False", R.At("transparent")("ViewerState.IsSettingsLocked"))
        ' The right half of the picture is transparent: 不透明白 shows it white, 不透明黒 black, and
        ' taken back it is the window's see-through colour again (black here is 1,2,3).
        Dim shown = PictureRun.Box(R.Fill.Reports().First(Function(r) r.ContainsKey("mark"))("Layer.ShownRectangle"))
        Using white = R.Shot("white", R.Fill), black = R.Shot("black", R.Fill), clear = R.Shot("clear", R.Fill)
            ' Quarter 1 (top right) and quarter 3 (bottom right) are the transparent ones in
            ' h.png. The white and see-through checks sample quarter 1 and the black check quarter
            ' 3. These three compare exact ARGB values, while the lime quarter 0 is only required
            ' to be Near.
            Assert.Equal(Color.White.ToArgb(), PictureRun.QuarterColour(white, shown, 1).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), PictureRun.QuarterColour(black, shown, 3).ToArgb())
            Assert.Equal(Color.FromArgb(1, 2, 3).ToArgb(), PictureRun.QuarterColour(clear, shown, 1).ToArgb())
            Assert.True(PictureRun.Near(Color.Lime, PictureRun.QuarterColour(white, shown, 0)))
        End Using
    End Sub

    <Fact>
    Public Sub TheMaskMinimumOpacityFollowsThePress()
        ' A press at the bar's left end gives the lowest level.
        Assert.Equal("0", R.At("maskmin")("ViewerState.ActionCount"))
        ' A substring check on the item's text, so any further text around it still passes.
        Assert.Contains("型の切り抜き最低透明度 0%", R.At("maskmin")("Layer.MenuItem382.Text"))
    End Sub

    <Fact>
    Public Sub TopmostIsKept()
        Assert.Equal("True", R.At("top")("Layer.TopMost"))
        Assert.Equal("True", R.At("top")("ViewerState.IsFrontMost"))
    End Sub

    <Fact>
    Public Sub OverflowAllowedAndTakenBack()
        ' MenuItem54 turns overflow on and MenuItem59 off again, each read in its own section.
        Assert.Equal("True", R.At("overflow")("ViewerState.IsFadeEnabled"))
        Assert.Equal("False", R.At("nooverflow")("ViewerState.IsFadeEnabled"))
        ' Taking it back keeps the full menu (no crop starts).
        Assert.Equal("ContextMenuStrip1", R.At("nooverflow")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
    End Sub

    <Fact>
    Public Sub CornerButtonsAndMonitorLookAreSettings()
        Assert.Equal("False", R.At("corners")("ViewerState.IsScreenEnabled"))
        Assert.Equal("True", R.At("monitor")("ViewerState.IsSorted"))
    End Sub

    <Fact>
    Public Sub TheTransparentViewIsTheSecondWindow()
        ' "viewers" holds one True or False for each of the two picture windows in order. At the
        ' monitor mark the first is shown, and after ZoomFitItem the second.
        Assert.Equal("True,False", R.At("monitor")("viewers"))
        Assert.Equal("False,True", R.At("seethrough")("viewers"))
        ' The see-through view is held at 150 at most.
        Assert.Equal("150", R.At("seethrough")("alpha"))
    End Sub

    <Fact>
    Public Sub FitMaximisedTransparentFillsTheScreen()
        ' Fitting is accepted when either side matches the screen exactly, since a 4:3 picture
        ' usually fills only one of them.
        Dim desk = Screen.PrimaryScreen.Bounds
        Dim fitted = PictureRun.Box(R.At("fitted")("Layer.ShownRectangle"))
        Assert.True(fitted.Width = desk.Width OrElse fitted.Height = desk.Height)
        Assert.Equal("False,True", R.At("fitted")("viewers"))
        ' At the opacity the start gave (/H50).
        Assert.Equal("128", R.At("fitted")("alpha"))
    End Sub
End Class

#End Region

#Region "Clock"

Public Class ClockRun
    Inherits PictureRun

    ''' <summary>
    ''' A single step that expands into five gets. It is used in both the clock and parts sections,
    ''' so the two can be compared key by key.
    ''' </summary>
    Private Const Parts As String = "get:ViewerState.IsPrecise;get:ViewerState.IsAnchored;get:ViewerState.IsPinned;get:ViewerState.IsCentered;get:ViewerState.IsStretched"

    Public Sub New()
        ' The clock and running shots are taken two seconds apart before the menu is opened again.
        ' MenuItem313 to MenuItem353 are then clicked in turn, with a shot after each of the first
        ' four, so every shot keeps all the changes made before it. Only the "clock" section reads
        ' the shown rectangle used for every shot.
        Start(Q(Folder.Picture(Pictures & "/g.png", 320, 240, Color.Lime, Color.Blue)), "open", "click:Layer.MenuItem293", "sleep:2", "shot:clock", "sleep:2", "shot:running",
            "open", "mark:clock", "get:ViewerState.IsLegacyMode", "get:Layer.MenuItem313.Enabled", Parts, "get:Layer.ShownRectangle",
            "click:Layer.MenuItem313", "sleep:2", "shot:ticks", "click:Layer.MenuItem323", "sleep:2", "shot:digital",
            "click:Layer.MenuItem333", "sleep:2", "shot:second", "click:Layer.MenuItem343", "sleep:2", "shot:date", "click:Layer.MenuItem353", "mark:parts", Parts,
            "open", "click:Layer.MenuItem303", "mark:recommended", "get:Layer.ShownRectangle", "get:ViewerState.IsLegacyMode",
            "open", "click:Layer.MenuItem363", "sleep:6", "answer:Ok", "sleep:2", "mark:shortcut")
    End Sub
End Class

Public Class ClockTests
    Implements IClassFixture(Of ClockRun)
    Private ReadOnly R As ClockRun

    Public Sub New(ByVal run As ClockRun)
        R = run
    End Sub

    <Fact>
    Public Sub ShowTheClockAndItsParts()
        ' Both read in the clock section, after MenuItem293 had been clicked.
        Assert.Equal("True", R.At("clock")("ViewerState.IsLegacyMode"))
        Assert.Equal("True", R.At("clock")("Layer.MenuItem313.Enabled"))
        ' 目盛り, デジタル, 秒針, 日付 and 粗く速く each turn their part over.
        For Each part In {"IsPrecise", "IsAnchored", "IsPinned", "IsCentered", "IsStretched"}
            Assert.NotEqual(R.At("clock")("ViewerState." & part), R.At("parts")("ViewerState." & part))
        Next
    End Sub

    <Fact>
    Public Sub TheClockIsDrawnRunningWithThePartsAsChecked()
        ' The face rectangle, read once, bounds the counting in every shot, so the picture must
        ' not move between the shots.
        Dim face = PictureRun.Box(R.At("clock")("Layer.ShownRectangle"))
        ' Thresholds over the channel maximum, minimum and red balance decide black, white and
        ' red. Pure lime and blue fit none of them, so what is counted comes from the drawing on
        ' top.
        Dim black As Func(Of Color, Boolean) = Function(c) Math.Max(c.R, Math.Max(c.G, c.B)) < 60
        Dim white As Func(Of Color, Boolean) = Function(c) Math.Min(c.R, Math.Min(c.G, c.B)) > 230
        Dim red As Func(Of Color, Boolean) = Function(c) c.R > 180 AndAlso c.G < 90 AndAlso c.B < 90
        Using clock = R.Shot("clock"), running = R.Shot("running"), ticks = R.Shot("ticks"), digital = R.Shot("digital"), second = R.Shot("second"), dated = R.Shot("date")
            ' Black hands and the red second hand over the green-blue picture, which has neither.
            Assert.True(PictureRun.Count(clock, face, black) > 100)
            Assert.True(PictureRun.Count(clock, face, red) > 10)
            ' Two seconds later the second hand stands elsewhere.
            Dim moved = 0
            For x = face.Left To face.Right - 1
                For y = face.Top To face.Bottom - 1
                    If red(clock.GetPixel(x, y)) AndAlso Not red(running.GetPixel(x, y)) Then moved += 1
                Next
            Next
            Assert.True(moved > 10, "moved " & moved)
            ' 目盛り off takes the white ticks away, デジタル off the black time, 秒針 off the red hand;
            ' 日付 on adds the black date.
            Assert.True(PictureRun.Count(running, face, white) - PictureRun.Count(ticks, face, white) > 50)
            Assert.True(PictureRun.Count(ticks, face, black) - PictureRun.Count(digital, face, black) > 1000)
            Assert.Equal(0, PictureRun.Count(second, face, red))
            Assert.True(PictureRun.Count(dated, face, black) - PictureRun.Count(second, face, black) > 1000)
        End Using
    End Sub

    <Fact>
    Public Sub TheRecommendedClockIs200PixelsOnItsShortSide()
        Dim clock = PictureRun.Box(R.At("recommended")("Layer.ShownRectangle"))
        ' The short side is 200 and the long side 200 * 320 / 240 = 266.7, expected as 267.
        Assert.Equal(200, clock.Height)
        Assert.Equal(267, clock.Width)
        Assert.Equal("True", R.At("recommended")("ViewerState.IsLegacyMode"))
    End Sub

    <Fact>
    Public Sub TheClockShortcutNeedsTheIconThatTheKeyCheckRefuses()
        ' The shortcut takes the picture's icon from IconBuilder, whose key check refuses: the code
        ' says a file it needs is missing, and no shortcut or icon is written.
        Assert.Contains("実行に必要なファイルがありません", R.Messages())
        ' Both folders are listed directly, so Home/Pictures must exist for the second call, or
        ' the test throws instead of failing an assertion.
        Assert.Empty(Directory.GetFiles(R.Run.Home & "/Desktop"))
        Assert.Empty(Directory.GetFiles(R.Run.Home & "/Pictures", "*.ico", SearchOption.AllDirectories))
    End Sub
End Class

#End Region

#Region "Slideshow"

Public Class SlideRun
    Inherits PictureRun

    ''' <summary>
    ''' Five gets read both before and after the option clicks. Four of them must turn over, and
    ''' AltDisplayMode is checked on its own.
    ''' </summary>
    Public Const Options As String = "get:ViewerState.IsHistoryEnabled;get:ViewerState.IsTrackingEnabled;get:Layer.AltDisplayMode;get:Layer.MenuItem522.Checked;get:ViewerState.IsScreenSaverOn"

    Public Sub New()
        ' Three pictures sit in the folder (a 320 x 240, b 200 x 300, c 100 x 100), which the menu
        ' test expects to see counted as 3枚.
        A()
        Folder.Picture(Pictures & "/b.png", 200, 300, Color.Green, Color.Yellow)
        Folder.Picture(Pictures & "/c.png", 100, 100, Color.White, Color.Black)
        ' The run waits three seconds before the first menu. The four option clicks come in one
        ' open menu, then MenuItem513 in another, before the "options" mark.
        Start(Q(Pictures & "/a.png"), "sleep:3", "open",
            "click:Layer.MenuItem42", "mark:size", "get:ViewerState.SelectedToolIndex",
            "open", "click:Layer.MenuItem45", "mark:random", "get:ViewerState.SelectedToolIndex",
            "open", "mark:before", Options, "click:Layer.MenuItem483", "click:Layer.MenuItem493", "click:Layer.MenuItem522", "click:Layer.MenuItem153",
            "open", "click:Layer.MenuItem513", "mark:options", Options,
            "open", "click:Layer.MenuItem473", "mark:backward", "get:ViewerState.PasteLevel",
            "open", "click:Layer.MenuItem463", "mark:forward", "get:ViewerState.PasteLevel",
            "open", "mark:menu", "get:Layer.MenuItem403.Text", "get:Layer.MenuItem413.Enabled",
            "click:Layer.MenuItem403", "mark:running", "get:ViewerState.IsPasteToolFound", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name",
            "open", "click:Layer.T番号表示ToolStripMenuItem", "mark:twin", "get:ViewerState.IsTrackingEnabled",
            "open", "click:Layer.Tスライドショー終了ToolStripMenuItem", "mark:stopped", "get:ViewerState.IsPasteToolFound", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name")
    End Sub
End Class

Public Class SlideTests
    Implements IClassFixture(Of SlideRun)
    Private ReadOnly R As SlideRun

    Public Sub New(ByVal run As SlideRun)
        R = run
    End Sub

    <Fact>
    Public Sub TheOrderIsChosen()
        ' Read after MenuItem42 and MenuItem45, each in a fresh menu.
        Assert.Equal("3", R.At("size")("ViewerState.SelectedToolIndex"))
        Assert.Equal("4", R.At("random")("ViewerState.SelectedToolIndex"))
    End Sub

    <Fact>
    Public Sub OnceOnlyNumberingItsPlaceFullScreenAndThinning()
        ' Each item turns its setting over; 番号を右下へ moves the number (AltDisplayMode on).
        For Each name In {"ViewerState.IsHistoryEnabled", "ViewerState.IsTrackingEnabled", "Layer.MenuItem522.Checked", "ViewerState.IsScreenSaverOn"}
            Assert.NotEqual(R.At("before")(name), R.At("options")(name))
        Next
        Assert.Equal("True", R.At("options")("Layer.AltDisplayMode"))
    End Sub

    <Fact>
    Public Sub BackwardAndForward()
        ' PasteLevel carries a sign, which Number parses: below zero after MenuItem473, above
        ' after MenuItem463.
        Assert.True(PictureRun.Number(R.At("backward")("ViewerState.PasteLevel")) < 0)
        Assert.True(PictureRun.Number(R.At("forward")("ViewerState.PasteLevel")) > 0)
    End Sub

    <Fact>
    Public Sub AllPicturesStartButNoStarredOnes()
        Assert.Equal("全て表示で開始(3枚)", R.At("menu")("Layer.MenuItem403.Text"))
        ' No picture has a star, so the ★1 start is not offered.
        Assert.Equal("False", R.At("menu")("Layer.MenuItem413.Enabled"))
    End Sub

    <Fact>
    Public Sub StartAndStop()
        Assert.Equal("True", R.At("running")("ViewerState.IsPasteToolFound"))
        ' While the show runs, the picture box carries the slideshow's own menu.
        Assert.Equal("ContextMenuStripスライド", R.At("running")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
        ' The slideshow's own menu turns numbering over again.
        Assert.Equal(R.At("before")("ViewerState.IsTrackingEnabled"), R.At("twin")("ViewerState.IsTrackingEnabled"))
        Assert.Equal("False", R.At("stopped")("ViewerState.IsPasteToolFound"))
        ' Stopping swaps the slideshow menu out again.
        Assert.NotEqual("ContextMenuStripスライド", R.At("stopped")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
    End Sub
End Class

Public Class SlideStepRun
    Inherits PictureRun

    Public Sub New()
        ' a and c have no stars, b three and d four (the Exif rating, as Explorer writes it).
        For Each p In {Tuple.Create("a", Color.Red, 0), Tuple.Create("b", Color.Lime, 3), Tuple.Create("c", Color.Blue, 0), Tuple.Create("d", Color.Yellow, 4)}
            Using b As New Bitmap(320, 240), g = Graphics.FromImage(b)
                g.Clear(p.Item2)
                ' Each file starts as a 320 x 240 one-colour JPEG, which is then read back to
                ' insert the rating.
                b.Save(Pictures & "/" & p.Item1 & ".jpg", Imaging.ImageFormat.Jpeg)
            End Using
            Dim jpeg = File.ReadAllBytes(Pictures & "/" & p.Item1 & ".jpg")
            ' The third tuple item is written as a single byte inside this segment; the rest is
            ' identical for every picture.
            Dim exif As Byte() = {&HFF, &HE1, 0, 34, &H45, &H78, &H69, &H66, 0, 0, &H49, &H49, &H2A, 0, 8, 0, 0, 0, 1, 0, &H46, &H47, 3, 0, 1, 0, 0, 0, CByte(p.Item3), 0, 0, 0, 0, 0, 0, 0}
            ' The segment goes right after the two-byte JPEG start marker, ahead of everything the
            ' encoder wrote.
            File.WriteAllBytes(Pictures & "/" & p.Item1 & ".jpg", jpeg.Take(2).Concat(exif).Concat(jpeg.Skip(2)).ToArray())
        Next
        ' Speed 9 of the slideshow settings: a picture every two seconds.
        Start(Q(Pictures & "/a.jpg"), "put:PasteLevel=9", "open", "click:Layer.MenuItem403", Shots("all"),
            "click:Layer.Tスライドショー終了ToolStripMenuItem", "sleep:1", "open", "click:Layer.MenuItem473", "open", "click:Layer.MenuItem403", Shots("back"))
        ' A second session with its own home starts the starred show with MenuItem433 at the same
        ' speed.
        Stars = New ViewerRun(Q(Pictures & "/a.jpg"), "wait;put:PasteLevel=9;open;click:Layer.MenuItem433;" & Shots("stars") & ";click:Layer.RotateRightItem", WithDesktop())
    End Sub

    Public ReadOnly Stars As ViewerRun

    Private Shared Function Shots(ByVal name As String) As String
        ' Seven shots about a second apart: Shots("all") gives
        ' "sleep:1;shot:all0;…;sleep:1;shot:all6", 14 steps joined with ";".
        Return String.Join(";", Enumerable.Range(0, 7).Select(Function(i) "sleep:1;shot:" & name & i))
    End Function

    ''' <summary>
    ''' The pictures (a to d by their colours) that the shots name0 to name6 show beside the middle
    ''' of the screen, once for each change.
    ''' </summary>
    Public Function Shown(ByVal run As ViewerRun, ByVal name As String) As String
        ' A letter is added only when it differs from the last one, so a picture held over several
        ' shots counts once. Shots reading a, a, b, b, c, ?, d give "abc?d".
        Dim seen = ""
        For i = 0 To 6
            Using shot = Me.Shot(name & i, run)
                ' The sample sits 100 pixels right of and 80 below the screen centre; every
                ' picture is a single colour, so any point on it will do.
                Dim c = shot.GetPixel(shot.Width \ 2 + 100, shot.Height \ 2 + 80)
                ' The first colour that is Near wins, and -1 means none matched, which is recorded
                ' as "?".
                Dim index = Array.FindIndex({Color.Red, Color.Lime, Color.Blue, Color.Yellow}, Function(k) Near(k, c))
                Dim letter = If(index < 0, "?", "abcd"(index).ToString())
                If Not seen.EndsWith(letter) Then seen &= letter
            End Using
        Next
        Return seen
    End Function
End Class

Public Class SlideStepTests
    Implements IClassFixture(Of SlideStepRun)
    Private ReadOnly R As SlideStepRun

    Public Sub New(ByVal run As SlideStepRun)
        R = run
    End Sub

    <Fact>
    Public Sub TheSlideshowStepsOnInItsOrder()
        ' Every two seconds the next picture by name; 逆順番 goes the other way round.
        Dim all = R.Shown(R.Run, "all")
        ' Both sequences come from the same session: "all" before the backward click, "back" after
        ' the show was restarted.
        Dim back = R.Shown(R.Run, "back")
        Assert.True(all.Length >= 3 AndAlso back.Length >= 3, all & " / " & back)
        ' The arguments put the seen string first, so it must be a run of letters found inside
        ' "abcdabcd". "cdab" passes, while "acbd" or anything with "?" fails, and the length check
        ' above keeps a one-letter result from passing.
        Assert.Contains(all, "abcdabcd")
        ' Likewise, the backward letters must be a run found inside "dcbadcba".
        Assert.Contains(back, "dcbadcba")
    End Sub

    <Fact>
    Public Sub TheStarredStartShowsOnlyTheRatedPictures()
        ' ★3つ以上: b and d, one after the other.
        Dim stars = R.Shown(R.Stars, "stars")
        ' Only b and d may appear, and at least two changes must have been seen in the seven
        ' shots.
        Assert.True(stars.Length >= 2, stars)
        Assert.Matches("^[bd]+$", stars)
    End Sub
End Class

#End Region

#Region "Circle list and the other settings"

Public Class CircleRun
    Inherits PictureRun

    ''' <summary>
    ''' Four gets read both before and after. The circle settings test compares IsSettingsAutoLoad,
    ''' and the manga test compares the other three.
    ''' </summary>
    Public Const Toggles As String = "get:ViewerState.IsSettingsAutoLoad;get:ViewerState.IsAutoSave;get:ViewerState.IsWebpAllowed;get:ViewerState.IsLabelVisible"

    Public Sub New()
        ' The font size and italic flag are read at the start, before any click, for the
        ' large-menu test. The circle list gets three seconds after MenuItem33 to open before its
        ' mark.
        Start(Q(A()), "open", "mark:start", "get:Layer.LayerContextMenu.Font.Size", "get:ViewerState.IsLabelItalic",
            "click:Layer.MenuItem33", "sleep:3", "mark:circle", "get:ViewerState.IsExportConfirmed", "get:ViewerState.ThumbnailInstance.Visible",
            "open", "click:Layer.ResetViewItem", "mark:36", "get:ViewerState.IsExportConfirmed",
            "open", "click:Layer.FlipVerticalItem", "mark:back", "get:ViewerState.IsExportConfirmed",
            "open", "mark:before", Toggles, "click:Layer.MenuItem36", "click:Layer.MenuItem49", "mark:circleset", "get:ViewerState.LabelSize",
            "open", "click:Layer.MenuItem183", "open", "click:Layer.MenuItem133", "open", "click:Layer.MenuItem56", "mark:after", Toggles,
            "open", "click:Layer.MenuItem53", "mark:bigmenu", "get:ViewerState.IsLabelItalic", "get:Layer.LayerContextMenu.Font.Size")
    End Sub
End Class

Public Class CircleTests
    Implements IClassFixture(Of CircleRun)
    Private ReadOnly R As CircleRun

    Public Sub New(ByVal run As CircleRun)
        R = run
    End Sub

    <Fact>
    Public Sub TheCircleListIsAskedForInEitherLayout()
        ' The three values follow MenuItem33, ResetViewItem and FlipVerticalItem in that order
        ' within one session.
        Assert.Equal("False", R.At("circle")("ViewerState.IsExportConfirmed"))
        ' The request (ImagesChanged) is taken at once: the circle list opens.
        Assert.Equal("True", R.At("circle")("ViewerState.ThumbnailInstance.Visible"))
        Assert.Equal("True", R.At("36")("ViewerState.IsExportConfirmed"))
        Assert.Equal("False", R.At("back")("ViewerState.IsExportConfirmed"))
    End Sub

    <Fact>
    Public Sub CircleSettings()
        Assert.NotEqual(R.At("before")("ViewerState.IsSettingsAutoLoad"), R.At("after")("ViewerState.IsSettingsAutoLoad"))
        ' Read after MenuItem36 and MenuItem49 were clicked in the same open menu.
        Assert.Equal("6", R.At("circleset")("ViewerState.LabelSize"))
    End Sub

    <Fact>
    Public Sub MangaModeLandscapePortraitFitAndConfirmationSound()
        For Each name In {"ViewerState.IsAutoSave", "ViewerState.IsWebpAllowed", "ViewerState.IsLabelVisible"}
            Assert.NotEqual(R.At("before")(name), R.At("after")(name))
        Next
    End Sub

    <Fact>
    Public Sub LargeMenuText()
        ' A first start shows the large text; the click turns it over.
        Assert.NotEqual(R.At("start")("ViewerState.IsLabelItalic"), R.At("bigmenu")("ViewerState.IsLabelItalic"))
        Assert.NotEqual(R.At("start")("Layer.LayerContextMenu.Font.Size"), R.At("bigmenu")("Layer.LayerContextMenu.Font.Size"))
    End Sub
End Class

#End Region

#Region "Mask cut-out and shapes"

Public Class MaskRun
    Inherits PictureRun

    ''' <summary>
    ''' Answers are queued before the clicks that ask: "answer:No" comes ahead of the first
    ''' MenuItem422 and "answer:Yes" ahead of the second. The final MaskDialog is closed right after
    ''' its mark.
    ''' </summary>
    Public Sub New()
        ' The list's first check brings the picture window to the front some seconds after the start
        ' (over any menu, with no window manager): the bars are opened after it, and raised.
        Start(Q(A()), "sleep:6", "open", "do:ViewerWindowInstance.MenuItem242.ShowDropDown", "do:ViewerWindowInstance.MenuItem352.ShowDropDown", "sleep:1",
            "do:ViewerWindowInstance.MenuItem352.DropDown.BringToFront", "sleep:1", "shot:bars",
            "mark:bars", "get:Layer.MenuItem362.Owner.Bounds", "get:Layer.MenuItem362.Bounds", "do:ViewerWindowInstance.LayerContextMenu.Close", "open",
            "down:Layer.MenuItem362@1", "mark:bar", "get:ViewerState.ActionIndex", "get:ViewerState.IsActionUndoable",
            "open", "down:Layer.ReversedMaskBarItem@1", "mark:reversed", "get:ViewerState.ActionIndex", "get:ViewerState.IsActionUndoable",
            "open", "click:Layer.MenuItem292", "mark:ellipse", "get:ViewerState.SelectedStarIndex",
            "open", "click:Layer.MenuItem302", "mark:edge", "get:ViewerState.SelectedStarIndex",
            "open", "click:Layer.MenuItem312", "mark:radial", "get:ViewerState.SelectedStarIndex",
            "open", "click:Layer.MenuItem282", "mark:rectangle", "get:ViewerState.SelectedStarIndex", "get:ViewerState.ImageHover.Width",
            "answer:No", "open", "click:Layer.MenuItem422", "sleep:1",
            "answer:Yes", "open", "click:Layer.MenuItem422", "sleep:2", "answer:Ok", "sleep:1",
            "open", "click:Layer.MenuItem392", "sleep:2", "mark:edit", "close:MaskDialog")
    End Sub
End Class

Public Class MaskTests
    Implements IClassFixture(Of MaskRun)
    Private ReadOnly R As MaskRun

    Public Sub New(ByVal run As MaskRun)
        R = run
    End Sub

    <Fact>
    Public Sub OpeningTheBarsShowsTheMaskShapes()
        ' 形状 → 型抜き: the bar paints the ten black and white mask cells (and the viewer goes on).
        Dim menu = PictureRun.Box(R.At("bars")("Layer.MenuItem362.Owner.Bounds"))
        Dim item = PictureRun.Box(R.At("bars")("Layer.MenuItem362.Bounds"))
        ' The bar is taken as ten square cells, each as tall as the item. For an item 20 high, the
        ' bar is 200 x 20.
        Dim bar As New Rectangle(menu.X + item.X, menu.Y + item.Y, item.Height * 10, item.Height)
        Using shot = R.Shot("bars")
            Dim black = PictureRun.Count(shot, bar, Function(c) Math.Max(c.R, Math.Max(c.G, c.B)) < 40)
            Dim white = PictureRun.Count(shot, bar, Function(c) Math.Min(c.R, Math.Min(c.G, c.B)) > 240)
            ' Each colour must cover more than a tenth of the bar: with a 200 x 20 bar, over 400
            ' pixels each.
            Assert.True(black > bar.Width * bar.Height \ 10 AndAlso white > bar.Width * bar.Height \ 10, black & " black, " & white & " white in " & bar.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub TheBarCutsWithTheShapeUnderThePress()
        ' The same press at x 1 lands on the first cell of each bar: the normal bar reports 0, and
        ' the reversed bar reports 9, since ten cells run the other way round.
        Assert.Equal("0", R.At("bar")("ViewerState.ActionIndex"))
        Assert.Equal("False", R.At("bar")("ViewerState.IsActionUndoable"))
        ' The reversed bar holds the shapes the other way round, and cuts them reversed.
        Assert.Equal("9", R.At("reversed")("ViewerState.ActionIndex"))
        Assert.Equal("True", R.At("reversed")("ViewerState.IsActionUndoable"))
    End Sub

    <Fact>
    Public Sub TheShapesAndBackToTheRectangle()
        ' The four shape items are read in turn, so each index is the one the click just before it
        ' left.
        Assert.Equal("3", R.At("ellipse")("ViewerState.SelectedStarIndex"))
        Assert.Equal("2", R.At("edge")("ViewerState.SelectedStarIndex"))
        Assert.Equal("1", R.At("radial")("ViewerState.SelectedStarIndex"))
        Assert.Equal("0", R.At("rectangle")("ViewerState.SelectedStarIndex"))
        ' After the rectangle shape, the picture is 320 wide again.
        Assert.Equal("320", R.At("rectangle")("ViewerState.ImageHover.Width"))
    End Sub

    <Fact>
    Public Sub ResettingTheMasksAsksFirst()
        ' MenuItem422 is clicked twice, so the question is counted twice.
        Dim asked = R.Messages().Count(Function(m) m = "現在の型マスクを削除して球技状マスクに戻しますか")
        Assert.Equal(2, asked)
        ' Only the second, answered Yes, resets them.
        Assert.Equal(1, R.Messages().Count(Function(m) m = "型マスクを初期化しました"))
        ' DataFolder belongs to the main run of this fixture.
        Assert.True(File.Exists(R.Run.DataFolder & "/MaskAllPos.png"))
    End Sub

    <Fact>
    Public Sub TheMaskSheetOpensForEditing()
        ' The "forms" value is split at commas, so the dialog's name must match a whole entry.
        Assert.Contains("MaskDialog", R.At("edit")("forms").Split(","c))
    End Sub
End Class

#End Region

#Region "The start form's picture jobs: reversed mask bar, a shortcut in a folder"

''' <summary>
''' No fixture: each fact starts its own run, and xUnit gives each fact a fresh instance, so
''' Pictures is a new folder every time.
''' </summary>
Public Class StartFormPictureJobTests
    Private ReadOnly Pictures As String = Folder.Make()

    <Fact>
    Public Sub TheReversedMaskBarShowsAColourMaskAsItsNegative()
        ' 型読み込み puts a red picture into mask cell 0; the reversed bar, whose cell 0 is the
        ' last, holds it as cyan.
        Dim red = Folder.Picture(Pictures & "/red.png", 64, 64, Color.Red, Color.Red)
        ' The red picture is chosen in the mask dialog and put in place by a press at (5, 5) on
        ' the sheet. The bars are then opened so the viewer draws them, and the run ends with
        ' ExitMenuItem instead of RotateRightItem.
        Dim run As New ViewerRun(Q(Folder.Picture(Pictures & "/a.png", 320, 240, Color.Red, Color.Blue)), "wait;open;click:Layer.MenuItem392;sleep:2;choose:" & red &
            ";press:MaskDialog.SheetPictureBox=5,5;sleep:3;close:MaskDialog;sleep:1;open;do:ViewerWindowInstance.MenuItem242.ShowDropDown;" &
            "do:ViewerWindowInstance.MenuItem352.ShowDropDown;sleep:1;do:ViewerWindowInstance.LayerContextMenu.Close;click:ExitMenuItem", PictureRun.WithDesktop())
        Using negative As New Bitmap(run.DataFolder & "/MaskAllNeg.png")
            ' The negative of red (255, 0, 0) is (0, 255, 255), which is Cyan, compared as exact
            ' ARGB.
            Assert.Equal(Color.Cyan.ToArgb(), negative.GetPixel(304, 16).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub AFolderWithAViewerShortcutThatQuotesThePictureLastShowsThatPicture()
        Dim picture = Folder.Picture(Pictures & "/a.png", 320, 240, Color.Red, Color.Blue)
        Dim links = Folder.Make()
        ' A shortcut as the WScript.Shell stand-in writes it: the viewer, an option in quotes, then the picture.
        File.WriteAllText(links & "/a.lnk", "[WScript.Shell shortcut]" & vbLf & "TargetPath=" & ViewerRun.Beside & "/半透明Viewer2.exe" & vbLf &
            "Arguments=/K50 ""/T"" " & Q(picture) & vbLf)
        ' Started on the folder, not a picture, with the default home; "report" writes the section
        ' that Report reads.
        Dim run As New ViewerRun(Q(links), "wait;report;click:ExitMenuItem")
        ' No message at all may appear, so the option in quotes must not produce any complaint.
        Assert.Empty(PictureRun.MessagesOf(run))
        Assert.Equal(picture, run.Report()("file"))
    End Sub
End Class

#End Region

#Region "Crop, save and capture"

Public Class CropRun
    Inherits PictureRun
    Public ReadOnly Small As ViewerRun
    Public ReadOnly Capture As ViewerRun
    Public ReadOnly Named As ViewerRun

    Public Sub New()
        ' The first name holds ":" and its refusal is answered Ok in advance. The second save uses
        ' the name "saved" with .jpg, into the same dialog.
        Named = New ViewerRun(Q(A()), "wait;open;click:Layer.MenuItem022;sleep:1;push:SettingsDialog.NameBox=a:b;answer:Ok;push:SettingsDialog.SaveButton;sleep:2;" &
            "push:SettingsDialog.NameBox=saved;push:SettingsDialog.ExtensionBox=.jpg;push:SettingsDialog.SaveButton;sleep:2;click:Layer.RotateRightItem", WithDesktop())
        ' MenuItem012 saves first, then MenuItem622 enters cropping, and the crop items are
        ' clicked from the cropping menu without reopening it.
        Start(Q(A()), "open", "click:Layer.MenuItem012", "sleep:1",
            "open", "click:Layer.MenuItem622", "sleep:2", "mark:crop", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name",
            "click:Layer.K切り抜いて保存ToolStripMenuItem", "sleep:1",
            "click:Layer.K切り抜きToolStripMenuItem", "sleep:2", "mark:cut", "get:ViewerState.ImageHover.Width",
            "click:Layer.K切り抜きをやめるToolStripMenuItem", "mark:done", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name")
        ' At 80 x 60 this picture is below 100 pixels on both sides, which the crop item test
        ' relies on.
        Dim tiny = Folder.Picture(Pictures & "/tiny.png", 80, 60, Color.Red, Color.Blue)
        Small = New ViewerRun(Q(tiny), "wait;open;mark:small;get:Layer.MenuItem622.Enabled;get:Layer.MenuItem622.Text;click:Layer.RotateRightItem")
        ' The capture session takes one capture with MenuItem64, leaves cropping, then starts
        ' MenuItem67 and waits seven seconds before stopping it. The final five-second sleep comes
        ' after the "stopped" mark.
        Capture = New ViewerRun(Q(A()), "wait;open;click:Layer.MenuItem64;sleep:2;mark:capture;get:ViewerState.FilePath;get:Layer.PictureBoxScreen.ContextMenuStrip.Name;" &
            "click:Layer.K切り抜きをやめるToolStripMenuItem;open;click:Layer.MenuItem67;sleep:7;mark:interval;get:Layer.ActiveOperations;" &
            "click:Layer.K切り抜きをやめるToolStripMenuItem;sleep:1;mark:stopped;get:ViewerState.FilePath;sleep:5;click:Layer.RotateRightItem")
    End Sub

    Public Function Saved(ByVal folder As String) As String()
        Dim path = Run.Home & "/Pictures/Viewer保存/" & folder
        ' A folder the viewer never made gives an empty array, so callers can assert on the names
        ' without handling a missing directory.
        Return If(Directory.Exists(path), Directory.GetFiles(path).Select(Function(f) IO.Path.GetFileName(f)).ToArray(), {})
    End Function
End Class

Public Class CropTests
    Implements IClassFixture(Of CropRun)
    Private ReadOnly R As CropRun

    Public Sub New(ByVal run As CropRun)
        R = run
    End Sub

    <Fact>
    Public Sub SaveNowWritesThePictureAsShown()
        ' この形状と大きさで即保存: to Viewer保存\変更 and the Desktop under one free name.
        Dim saved = R.Saved("変更").Where(Function(n) n.StartsWith("a")).ToArray()
        Assert.Single(saved)
        Assert.True(File.Exists(R.Run.Home & "/Desktop/" & saved(0)))
    End Sub

    <Fact>
    Public Sub SaveUnderANameAndExtension()
        ' A name with ":" is refused; the next is saved as JPEG to Viewer保存\変更 and the Desktop.
        Assert.Contains("ファイル名に使えない文字があります", PictureRun.MessagesOf(R.Named))
        For Each saved In {R.Named.Home & "/Pictures/Viewer保存/変更/saved.jpg", R.Named.Home & "/Desktop/saved.jpg"}
            ' JPEG files open with the bytes FF D8; both copies are checked.
            Assert.Equal({&HFFUS, &HD8US}, File.ReadAllBytes(saved).Take(2).Select(Function(b) CUShort(b)))
        Next
    End Sub

    <Fact>
    Public Sub CropSavesTheFrameAndCutsToIt()
        Assert.Equal("ContextMenuStrip切り抜き", R.At("crop")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
        ' The crop file's exact name must be the only file in Viewer保存/切り抜き.
        Assert.Equal({"a_切抜.png"}, R.Saved("切り抜き"))
        Assert.True(File.Exists(R.Run.Home & "/Desktop/a_切抜.png"))
        ' After K切り抜き the shown width must be below the original 320.
        Assert.True(CInt(R.At("cut")("ViewerState.ImageHover.Width")) < 320)
        Assert.Equal("ContextMenuStrip1", R.At("done")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
    End Sub

    <Fact>
    Public Sub APictureUnder100PixelsCannotBeCropped()
        ' The Small run has one marked section, so its first is the one read.
        Dim small = R.Small.Reports().First(Function(r) r.ContainsKey("mark"))
        Assert.Equal("False", small("Layer.MenuItem622.Enabled"))
        Assert.Equal("小さすぎて切り抜けず", small("Layer.MenuItem622.Text"))
    End Sub

    <Fact>
    Public Sub DesktopCaptureOnceAndAtAnInterval()
        ' The date stamp comes from the test machine's clock, as the capture names carry it.
        Dim stamp = Now.ToString("yyMMdd")
        Dim once = R.Capture.Reports().First(Function(r) r.ContainsKey("mark") AndAlso r("mark") = "capture")
        Dim interval = R.Capture.Reports().First(Function(r) r.ContainsKey("mark") AndAlso r("mark") = "interval")
        Dim stopped = R.Capture.Reports().First(Function(r) r.ContainsKey("mark") AndAlso r("mark") = "stopped")
        Assert.EndsWith(stamp & "画面キャプチャ00.png", once("ViewerState.FilePath"))
        ' The capture is shown to be cropped.
        Assert.Equal("ContextMenuStrip切り抜き", once("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
        ' Read seven seconds after MenuItem67 was clicked.
        Assert.Equal("2", interval("Layer.ActiveOperations"))
        ' 2秒毎 takes the screen again every two seconds (three times or more in seven) until
        ' 切り抜きをやめる: the last capture is the one shown then.
        Dim taken = Directory.GetFiles(R.Capture.Home & "/Pictures/Viewer保存/変更", stamp & "画面キャプチャ*.png").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
        ' Four or more files: the single capture plus at least three from the interval.
        Assert.True(taken.Length >= 4, String.Join(",", taken))
        ' The file shown after stopping must be the newest by name.
        Assert.EndsWith(taken.Last(), stopped("ViewerState.FilePath"))
    End Sub
End Class

#End Region

#Region "Scribble and files"

Public Class FilesRun
    Inherits PictureRun
    ''' <summary>
    ''' Trash and SeeThrough are separate sessions with homes of their own. Trash works on
    ''' TrashPictures so that deleting leaves the shared Pictures folder intact.
    ''' </summary>
    Public ReadOnly Trash As ViewerRun
    Public ReadOnly TrashPictures As String = Folder.Make()
    Public ReadOnly SeeThrough As ViewerRun

    Public Sub New()
        ' The tools that the settings tests put beside the viewer stand aside for this run.
        Dim aside = {"ファイル詳細情報表示.exe", "半透明貼付3.exe", "Viewer用トレイ表示.exe"}.Select(Function(t) Path.Combine(ViewerRun.Beside, t)).Where(AddressOf File.Exists).ToList()
        aside.ForEach(Sub(t) File.Move(t, t & ".aside"))
        ' The copy comes first, after a menu closed untouched: reading scribbles turns the picture
        ' window to scribbling, which offers no copy.
        Start(Q(A()), "open", "do:ViewerWindowInstance.LayerContextMenu.Close", "open", "click:Layer.ZoomInItem", "sleep:1", "open", "click:Layer.ZoomInItem", "sleep:1",
            "open", "click:Layer.MenuItem502", "sleep:2", "mark:scribbles", "close:DialogForm", "sleep:1",
            "open", "mark:menu", "get:Layer.MenuItem18.Available", "get:Layer.ExportItem.Available", "get:Layer.MenuItem193.Enabled",
            "click:Layer.MenuItem19", "sleep:2", "mark:rename", "close:RenameDialog", "sleep:1",
            "open", "click:Layer.MoveLayerDownItem", "sleep:6", "mark:icon",
            "open", "click:Layer.HideLayerItem", "sleep:6", "answer:Ok", "sleep:2", "mark:ini",
            "answer:Ok", "open", "click:Layer.MenuItem512", "sleep:3", "mark:draw", "close:OverlayDrawForm", "sleep:2", "mark:drawn", "get:ViewerState.ExportFolder")
        ' Renamed back right after the main run's construction, before the other two runs start.
        aside.ForEach(Sub(t) File.Move(t & ".aside", t))
        Folder.Picture(TrashPictures & "/a.png", 320, 240, Color.Red, Color.Blue)
        Folder.Picture(TrashPictures & "/b.png", 320, 240, Color.Green, Color.Blue)
        ' " /T" is appended after the picture argument.
        SeeThrough = New ViewerRun(Q(A()) & " /T", "wait;open;click:Layer.ZoomInItem;sleep:2;mark:copied;click:Layer.RotateRightItem", WithDesktop())
        ' The No answer is queued before the first ZoomActualItem and the Yes before the second,
        ' so the file survives the first ask and goes on the second.
        Trash = New ViewerRun(Q(TrashPictures & "/a.png"), "wait;answer:No;open;click:Layer.ZoomActualItem;sleep:2;mark:kept;answer:Yes;open;click:Layer.ZoomActualItem;sleep:2;mark:sent;click:Layer.RotateRightItem", WithDesktop())
    End Sub
End Class

Public Class FilesTests
    Implements IClassFixture(Of FilesRun)
    Private ReadOnly R As FilesRun

    Public Sub New(ByVal run As FilesRun)
        R = run
    End Sub

    <Fact>
    Public Sub ScribblesAreReadFromTheirFolder()
        Assert.Contains("DialogForm", R.At("scribbles")("forms").Split(","c))
        Assert.True(Directory.Exists(R.Run.Home & "/Pictures/Viewer保存/落書き"))
    End Sub

    <Fact>
    Public Sub ANewScribbleOpensTheDrawingWindow()
        Assert.Contains("OverlayDrawForm", R.At("draw")("forms").Split(","c))
        ' The folder is reported with backslashes, so the expected ending uses them too.
        Assert.EndsWith("Viewer保存\落書き\無題", R.At("drawn")("ViewerState.ExportFolder"))
    End Sub

    <Fact>
    Public Sub TheOriginalIsCopiedToTheDesktopOnce()
        ' The second copy finds the same file there and is skipped.
        Assert.Equal({"a.png"}, Directory.GetFiles(R.Run.Home & "/Desktop", "a*.png").Select(Function(f) Path.GetFileName(f)))
        ' A see-through start (/T) copies it too, and the viewer goes on.
        Assert.Equal(File.ReadAllBytes(R.Pictures & "/a.png"), File.ReadAllBytes(R.SeeThrough.Home & "/Desktop/a.png"))
        ' At least one marked section must exist, so the run got as far as its mark after the
        ' copy.
        Assert.Contains(R.SeeThrough.Reports(), Function(r) r.ContainsKey("mark"))
    End Sub

    <Fact>
    Public Sub ToolsThatAreMissingAreNotOffered()
        ' ファイル詳細情報表示.exe, 半透明貼付3.exe and Viewer用トレイ表示.exe are not beside the viewer.
        Assert.Equal("False", R.At("menu")("Layer.MenuItem18.Available"))
        Assert.Equal("False", R.At("menu")("Layer.ExportItem.Available"))
        Assert.Equal("False", R.At("menu")("Layer.MenuItem193.Enabled"))
    End Sub

    <Fact>
    Public Sub RenameOpensItsDialog()
        Assert.Contains("RenameDialog", R.At("rename")("forms").Split(","c))
    End Sub

    <Fact>
    Public Sub TheIconAndThePositionShortcutAreRefusedByTheKeyCheck()
        ' IconBuilder refuses the key the code gives it: no .ico anywhere; the shortcut with the
        ' saved position (/INI) needs that icon, so the code reports the missing file.
        Assert.True(Directory.Exists(R.Run.Home & "/Pictures/Viewer保存/使用Icon"))
        ' The whole home is searched, so an icon written anywhere fails the test.
        Assert.Empty(Directory.GetFiles(R.Run.Home, "*.ico", SearchOption.AllDirectories))
        Assert.Contains("実行に必要なファイルがありません", R.Messages())
        Assert.Empty(Directory.GetFiles(R.Run.Home & "/Desktop", "*.lnk"))
    End Sub

    <Fact>
    Public Sub DeleteSendsThePictureToTheTrashAfterAsking()
        ' Counted from the Trash run's own sections, since its home differs from the main run's.
        Dim asked = R.Trash.Reports().Where(Function(r) r.ContainsKey("message")).Select(Function(r) r("message"))
        Assert.Equal(2, asked.Count(Function(m) m = "この画像をフォルダから削除してゴミ箱へ送りますか"))
        Assert.False(File.Exists(R.TrashPictures & "/a.png"))
        ' The trashed file must turn up in the Trash folder under the run's home, which is the
        ' freedesktop location.
        Assert.True(File.Exists(R.Trash.Home & "/.local/share/Trash/files/a.png"))
        ' The other picture in the folder must be untouched.
        Assert.True(File.Exists(R.TrashPictures & "/b.png"))
    End Sub
End Class

#End Region

#Region "Help, the other windows, modes, hide and close"

Public Class MiscRun
    Inherits PictureRun
    ''' <summary>
    ''' Both log runs share this home, so the second sees the flag file that the first wrote.
    ''' </summary>
    Public ReadOnly LogHome As String = WithDesktop()
    ''' <summary>
    ''' Filled in the constructor from the first log run's marked section.
    ''' </summary>
    Public LogMenu As Dictionary(Of String, String)
    ''' <summary>
    ''' LogWritten is read right after the first log run, and LogLeft after the second.
    ''' </summary>
    Public LogWritten, LogLeft As Boolean

    Public Sub New()
        ' ErrorLOG作成開始/削除 show once the start path has been recorded; they write and delete
        ' the end log flag 半透明ViewerEndLog.dat.
        Dim data = LogHome & "/.config/Galrero/半透明Viewer_"
        Directory.CreateDirectory(data)
        ' An empty ViewerApplicationStartupPath.txt is written before the first log run starts.
        File.WriteAllText(data & "/ViewerApplicationStartupPath.txt", "")
        ' The mark is taken before MenuItem27 is clicked, so the reported availability is that of
        ' the unclicked menu.
        Dim log = New ViewerRun(Q(A()), "wait;open;mark:log;get:Layer.MenuItem27.Available;click:Layer.MenuItem27;sleep:1;click:Layer.RotateRightItem", LogHome)
        LogMenu = log.Reports().First(Function(r) r.ContainsKey("mark"))
        LogWritten = File.Exists(data & "/半透明ViewerEndLog.dat")
        Dim unlog = New ViewerRun(Q(A()), "wait;open;click:Layer.MenuItem28;sleep:1;click:Layer.RotateRightItem", LogHome)
        LogLeft = File.Exists(data & "/半透明ViewerEndLog.dat")
        ' Each window opened is closed by name before the next menu opens. The reset question is
        ' answered No and then Yes in advance of its two clicks, and the follow message's Ok is
        ' queued before "raise".
        Start(Q(A()), "open", "mark:help", "get:Layer.MenuItem24.Text", "get:Layer.MenuItem23.Enabled", "get:Layer.MenuItem12.Text", "get:Layer.MenuItem13.Text", "get:Layer.MenuItem16.Text",
            "click:Layer.MenuItem102", "sleep:1", "mark:gif", "close:AnimationSettingsForm",
            "open", "click:Layer.ZoomOutItem", "sleep:3", "mark:print", "close:PrintForm",
            "open", "click:Layer.MenuItem06", "sleep:2", "mark:settings", "close:OptionsForm", "sleep:1",
            "open", "click:Layer.MenuItem07", "sleep:1", "mark:buttons", "close:ControlPanelForm",
            "open", "click:Layer.何かするToolStripMenuItem", "sleep:1", "mark:something", "close:OptionsDialog",
            "open", "click:Layer.MenuItem61", "sleep:1", "mark:compose", "close:CompositionForm",
            "open", "click:Layer.MenuItem243", "open", "mark:grey", "get:Layer.MenuItem243.Checked", "get:Layer.MenuItem233.Checked",
            "open", "click:Layer.MenuItem05", "mark:simple", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name",
            "click:Layer.全機能シメニューToolStripMenuItemEasy", "mark:full", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name",
            "click:Layer.CopyItem", "mark:viewonly", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name",
            "click:Layer.DuplicateItem", "mark:fullagain", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name",
            "open", "click:Layer.MenuItem163", "answer:No", "open", "click:Layer.MenuItem29", "sleep:1", "mark:notreset", "get:ViewerState.IsScreenEnabled",
            "answer:Yes", "open", "click:Layer.MenuItem29", "sleep:1", "mark:reset", "get:ViewerState.IsScreenEnabled",
            "open", "click:Layer.RotateLeftItem", "mark:hidden", "get:ViewerState.CanvasInstance.Text",
            "answer:Ok", "raise:Layer.BrushSizeItem", "sleep:2", "mark:follow", "get:ViewerState.IsBorderDashed")
    End Sub
End Class

Public Class MiscTests
    Implements IClassFixture(Of MiscRun)
    Private ReadOnly R As MiscRun

    Public Sub New(ByVal run As MiscRun)
        R = run
    End Sub

    <Fact>
    Public Sub HelpSaysTheManualIsMissingAndTheVersionMenuIsFilled()
        Assert.Equal("説明書テキストがみつからないのでテキスト開けず", R.At("help")("Layer.MenuItem24.Text"))
        Assert.Equal("False", R.At("help")("Layer.MenuItem23.Enabled"))
        ' Substring checks, so the version number and date around these words may be anything.
        Assert.Contains("Version", R.At("help")("Layer.MenuItem12.Text"))
        Assert.Contains("令和", R.At("help")("Layer.MenuItem13.Text"))
        ' The item's text must name the picture the run was started on.
        Assert.Contains("a.png", R.At("help")("Layer.MenuItem16.Text"))
    End Sub

    <Fact>
    Public Sub GifAnimationSettingsPrintSettingsButtonsAndPaletteOpen()
        ' Each form is taken from its own section, read before the close step that follows it.
        Assert.Contains("AnimationSettingsForm", R.At("gif")("forms").Split(","c))
        ' Print: PrintForm opens with the printer's paper sizes and trays (cups-pdf's printer, see .ci/run).
        Assert.Contains("PrintForm", R.At("print")("forms").Split(","c))
        Assert.Contains("OptionsForm", R.At("settings")("forms").Split(","c))
        Assert.Contains("ControlPanelForm", R.At("buttons")("forms").Split(","c))
        Assert.Contains("OptionsDialog", R.At("something")("forms").Split(","c))
        Assert.Contains("CompositionForm", R.At("compose")("forms").Split(","c))
    End Sub

    <Fact>
    Public Sub BlackAndWhiteColour()
        Assert.Equal("True", R.At("grey")("Layer.MenuItem243.Checked"))
        ' Read after MenuItem243 was clicked and the menu reopened.
        Assert.Equal("False", R.At("grey")("Layer.MenuItem233.Checked"))
    End Sub

    <Fact>
    Public Sub TheMenuModes()
        ' The four modes follow one another without reopening the menu, each read right after its
        ' click.
        Assert.Equal("ContextMenuStripEasy", R.At("simple")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
        Assert.Equal("ContextMenuStrip1", R.At("full")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
        Assert.Equal("ContextMenuStripシンプルモード", R.At("viewonly")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
        Assert.Equal("ContextMenuStrip1", R.At("fullagain")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
    End Sub

    <Fact>
    Public Sub ResetDisplaySettingsAsksFirst()
        ' Two asks, one for each click of MenuItem29.
        Assert.Equal(2, R.Messages().Count(Function(m) m = "Viewerの表示設定を初期化しますか"))
        ' MenuItem163 was clicked just before, leaving the setting off. Answering No keeps it
        ' False, and answering Yes restores it to True.
        Assert.Equal("False", R.At("notreset")("ViewerState.IsScreenEnabled"))
        Assert.Equal("True", R.At("reset")("ViewerState.IsScreenEnabled"))
    End Sub

    <Fact>
    Public Sub HideHidesBothPictureWindows()
        ' Both entries must be False: the two picture windows are hidden together.
        Assert.Equal("False,False", R.At("hidden")("viewers"))
        Assert.Equal("非表示", R.At("hidden")("ViewerState.CanvasInstance.Text"))
    End Sub

    <Fact>
    Public Sub FollowTheCursorTellsHowFirst()
        ' Only the start of the message is matched, so the text that follows it may be anything.
        Assert.Contains(R.Messages(), Function(m) m.StartsWith("カーソル追いかけ状態に以降します"))
        Assert.Equal("True", R.At("follow")("ViewerState.IsBorderDashed"))
    End Sub

    <Fact>
    Public Sub TheEndLogFlagIsSetAndDeleted()
        Assert.Equal("True", R.LogMenu("Layer.MenuItem27.Available"))
        Assert.True(R.LogWritten)
        ' After the second run, which clicked MenuItem28, the flag file must be gone.
        Assert.False(R.LogLeft)
    End Sub

    <Fact>
    Public Sub CloseEndsTheViewerAndKeepsItsSettings()
        Assert.True(R.Run.ExitedByItself)
        ' The settings file is read from the main run's DataFolder after it exited.
        Assert.True(File.Exists(R.Run.DataFolder & "/半透明Viewer設定_.dat"))
    End Sub
End Class

#End Region

#Region "A tool that does not start, and a crop frame beyond the picture"

Public Class FailingStepsRun
    Inherits PictureRun
    Public ReadOnly Detail As ViewerRun

    Public Sub New()
        ' ファイル詳細情報表示.exe stands beside the viewer (so 詳細 is offered) but is an empty file,
        ' which does not start.
        Dim tool = Path.Combine(ViewerRun.Beside, "ファイル詳細情報表示.exe")
        ' An existing tool is moved aside first and restored in the Finally block, even when
        ' starting the run throws.
        Dim kept = File.Exists(tool)
        If kept Then File.Move(tool, tool & ".kept")
        ' A zero-byte file with the tool's name stands beside the viewer.
        File.WriteAllBytes(tool, {})
        Try
            Detail = New ViewerRun(Q(A()), "wait;open;click:Layer.MenuItem18;sleep:2;mark:detail;get:Layer.Enabled;click:Layer.RotateRightItem", WithDesktop())
        Finally
            File.Delete(tool)
            If kept Then File.Move(tool & ".kept", tool)
        End Try
        ' The frame's corners as a capture leaves them (taken as they are), beyond the picture.
        Start(Q(A()), "open", "click:Layer.MenuItem012", "sleep:1", "open", "click:Layer.MenuItem622", "sleep:2",
            "put:ViewerWindowInstance.IsSuspended=True", "put:ViewerWindowInstance.SelectionLeft=3000", "put:ViewerWindowInstance.SelectionRight=3200",
            "put:ViewerWindowInstance.SelectionTop=3000", "put:ViewerWindowInstance.SelectionBottom=3200",
            "click:Layer.K切り抜いて保存ToolStripMenuItem", "sleep:2", "mark:beyond", "get:Layer.PictureBoxScreen.ContextMenuStrip.Name",
            "click:Layer.K切り抜きをやめるToolStripMenuItem")
    End Sub
End Class

Public Class FailingStepsTests
    Implements IClassFixture(Of FailingStepsRun)
    Private ReadOnly R As FailingStepsRun

    Public Sub New(ByVal run As FailingStepsRun)
        R = run
    End Sub

    <Fact>
    Public Sub ADetailToolThatDoesNotStartLeavesThePictureWindowEnabled()
        Dim detail = R.Detail.Reports().First(Function(r) r.ContainsKey("mark") AndAlso r("mark") = "detail")
        ' The picture window must still be enabled two seconds after the tool failed to start.
        Assert.Equal("True", detail("Layer.Enabled"))
    End Sub

    <Fact>
    Public Sub CropAndSaveGivesUpOnAFrameBeyondThePicture()
        ' The viewer answers again (it does not hang), saves nothing and stays cropping.
        Assert.Equal("ContextMenuStrip切り抜き", R.At("beyond")("Layer.PictureBoxScreen.ContextMenuStrip.Name"))
        ' The crop folder must not even have been made, so nothing was written.
        Assert.False(Directory.Exists(R.Run.Home & "/Pictures/Viewer保存/切り抜き"))
        Assert.True(R.Run.ExitedByItself)
    End Sub
End Class

#End Region
