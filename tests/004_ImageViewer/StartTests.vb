' Each test starts the viewer as its own process (it ends with End), so they may run one by one.
<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>

''' <summary>
''' 半透明Viewer2.exe started with a picture, a folder, a list file or several files on its command
''' line, with the slash options the other parts give it.
''' </summary>
Public Class StartTests

    Private ReadOnly Pictures As String = Folder.Make()

    Private Function A() As String
        Return Folder.Picture(Pictures & "/a.png", 320, 240, Color.Red, Color.Blue)
    End Function

    Private Function B() As String
        Return Folder.Picture(Pictures & "/b.png", 200, 300, Color.Green, Color.Yellow)
    End Function

    Private Const ShowAndQuit As String = "wait;report;click:ExitMenuItem"

    <Fact>
    Public Sub APictureOnTheCommandLineIsShown()
        Dim run As New ViewerRun(Q(A()), ShowAndQuit)
        Assert.True(run.ExitedByItself)
        Dim shown = run.Report()
        Assert.Equal("半透明Viewer a.png", shown("title"))
        Assert.Equal("320x240", shown("size"))
        Assert.Equal("True,False", shown("viewers"))
    End Sub

    <Fact>
    Public Sub TheOptionsShowItHalfSizeSeventyPercentAndSeeThrough()
        Dim shown = New ViewerRun(Q(A()) & " /K50 /H70 /T", ShowAndQuit).Report()
        Assert.Equal("160x120", shown("size"))
        Assert.Equal("178", shown("alpha"))
        Assert.Equal("0.70", shown("opacity"))
        ' The see-through window (the second picture window) shows it, the normal one is hidden.
        Assert.Equal("False,True", shown("viewers"))
    End Sub

    <Fact>
    Public Sub OptionsJoinedToThePathAs012SendsThemApplyToThatPicture()
        Dim picture = A()
        Dim shown = New ViewerRun(Q(picture & "/K50/H70/T"), ShowAndQuit).Report()
        Assert.Equal(picture, shown("file"))
        Assert.Equal("160x120", shown("size"))
        Assert.Equal("0.70", shown("opacity"))
        Assert.Equal("False,True", shown("viewers"))
    End Sub

    <Fact>
    Public Sub AFolderShowsItsFirstPictureWithTheOthersInTheList()
        A()
        B()
        Dim shown = New ViewerRun(Q(Pictures), ShowAndQuit).Report()
        Assert.Equal("半透明Viewer a.png", shown("title"))
        Assert.Equal({"a.png", "b.png"}, shown("list").Split("|"c).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub AListFileShowsItsFirstEntry()
        Dim list = Pictures & "/two.PicList"
        File.WriteAllText(list, String.Join(vbCrLf, {"Viewer用画像一覧リスト", "", "", "2", B(), A(), "END"}) & vbCrLf, Text.Encoding.Unicode)
        Dim shown = New ViewerRun(Q(list), ShowAndQuit).Report()
        Assert.Equal("半透明Viewer b.png", shown("title"))
        Assert.Equal("b.png|a.png", shown("list"))
    End Sub

    <Fact>
    Public Sub SeveralFilesStartOneViewerEach()
        Dim run As New ViewerRun(Q(A()) & " " & Q(B()) & " /K50", ShowAndQuit)
        ' The first viewer starts one viewer for each file and ends; each of those shows its file.
        Dim deadline = Now.AddSeconds(60)
        Do While run.Reports().Count < 2 AndAlso Now < deadline
            Threading.Thread.Sleep(500)
        Loop
        Dim shown = run.Reports()
        Assert.Equal({"a.png", "b.png"}, shown.Select(Function(r) Path.GetFileName(r("file"))).OrderBy(Function(n) n))
        Assert.Equal("160x120", shown.First(Function(r) r("file").EndsWith("a.png"))("size"))
        Threading.Thread.Sleep(3000)
    End Sub

    <Fact>
    Public Sub AMissingFileIsReportedAndTheViewerEndsByItself()
        Dim missing = Pictures & "/none.png"
        Dim run As New ViewerRun(Q(missing), "")
        ' Nobody answers the message: the viewer's timer ends it.
        Assert.True(run.ExitedByItself)
        Assert.Equal("「" & missing & "」 が見つかりません", run.Report()("message"))
    End Sub

    <Fact>
    Public Sub ACircleCutWiderThanTheShortSideIsKeptInsideThePicture()
        ' 012 writes the cut as /切取幅<size>横<x>縦<y>: 90% of 320 is more than the height 240.
        Dim shown = New ViewerRun(Q(A()) & " /切取幅90横50縦50", ShowAndQuit).Report()
        Dim side = shown("picture").Split("x"c)
        Assert.Equal(side(0), side(1))
        Assert.InRange(CInt(side(0)), 1, 240)
    End Sub

End Class
