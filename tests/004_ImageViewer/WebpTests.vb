''' <summary>
''' A .webp picture, read through the decoder that 014 (WebP設定) places in the app data's
''' Webp設定 folder: the viewer starts with the tools there and shows the decoded picture.
''' </summary>
Public Class WebpTests

    ''' <summary>
    ''' A HOME with the decoder placed as 014 places it, and a 120 × 90 picture written as .webp,
    ''' whose path is returned.
    ''' </summary>
    Private Shared Function PlacedDecoderAndWebp(ByRef home As String) As String
        home = Folder.Make()
        Dim tools = home & "/.config/Galrero/Webp設定"
        Directory.CreateDirectory(tools)
        ' cp -L copies the programs themselves (File.Copy through the links once emptied one).
        For Each tool In {"dwebp", "cwebp"}
            Process.Start("cp", "-L /usr/bin/" & tool & " " & Q(tools & "/" & tool & ".exe")).WaitForExit()
        Next
        Dim png = Folder.Picture(Folder.Make() & "/w.png", 120, 90, Color.Red, Color.Blue)
        Dim webp = Path.ChangeExtension(png, ".webp")
        Process.Start("cwebp", "-quiet " & Q(png) & " -o " & Q(webp)).WaitForExit()
        Return webp
    End Function

    <Fact>
    Public Sub AWebpPictureIsShownThroughThePlacedDecoder()
        Dim home As String = Nothing
        Dim webp = PlacedDecoderAndWebp(home)
        Dim shown = New ViewerRun(Q(webp), "wait;report;click:ExitMenuItem", home).Report()
        Assert.Equal("半透明Viewer w.webp", shown("title"))
        Assert.Equal("120x90", shown("picture"))
    End Sub

    <Fact>
    Public Sub ADamagedWebpAfterAGoodOneDoesNotShowTheGoodOne()
        Dim home As String = Nothing
        Dim webp = PlacedDecoderAndWebp(home)
        Assert.Equal("120x90", New ViewerRun(Q(webp), "wait;report;click:ExitMenuItem", home).Report()("picture"))
        ' A cut-off download: the decoder reads no picture from it.
        Dim damaged = Folder.Make() & "/d.webp"
        File.WriteAllBytes(damaged, File.ReadAllBytes(webp).Take(20).ToArray())
        Assert.NotEqual("120x90", New ViewerRun(Q(damaged), "wait;report;click:ExitMenuItem", home).Report()("picture"))
    End Sub
End Class
