''' <summary>
''' The start with an argument, as the viewer's users make it: the exe, in its own folder with its
''' data files and the stand-in as 半透明Viewer2.exe beside it, run as its own process under a fresh
''' HOME.
''' </summary>
Public Class StartTests

    Private Function Run(ByVal argument As String, ByRef home As String, Optional ByVal settings As String = Nothing) As Process
        Dim dir = WorkFolder()
        For Each pattern In {"Viewerのコマンド.exe*", "System.*.dll", "Viewer固定設定.dat", "plopaty項目一覧.dat", "計測.jpg", "簡易実行例.txt", "*.ico"}
            For Each f In Directory.GetFiles(Application.StartupPath, pattern)
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
            Next
        Next
        ' The settings file the program reads first: the one beside the exe.
        If settings IsNot Nothing Then File.WriteAllText(dir & "/Viewer固定設定.dat", settings)
        File.Copy(Application.StartupPath & "/ViewerStandIn.exe", dir & "/半透明Viewer2.exe")
        home = WorkFolder()
        Directory.CreateDirectory(home & "/Pictures")
        Dim start As New ProcessStartInfo("mono", """" & dir & "/Viewerのコマンド.exe"" " & argument) With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = home
        Return Process.Start(start)
    End Function

    <Fact>
    Public Sub AnImageArgumentStartsTheViewerWithTheSavedOptionsAndEnds()
        Dim image = SolidImage(WorkFolder() & "/a.png", 40, 30)
        Dim home As String = Nothing
        Using run = Me.Run("""" & image & """", home)
            Assert.True(run.WaitForExit(60000))
        End Using
        Assert.Equal("半透明Viewer2.exe" & vbTab & image & " /H50/HUTI/S=70/F", StartedLine(home))
    End Sub

    <Fact>
    Public Sub SettingsInTabFormatAndAnExtensionListWithoutFinalSemicolonAreRead()
        Dim image = WorkFolder() & "/a.jpg"
        Using bmp As New Bitmap(40, 30)
            bmp.Save(image, Imaging.ImageFormat.Jpeg)
        End Using
        Dim home As String = Nothing
        ' A line as LoadConfig's comment shows it (no "="), and a list that ends with the image's extension.
        Using run = Me.Run("""" & image & """", home, "拡大限界サイズX" & vbTab & vbTab & "1000" & vbCrLf & "認識拡張子=*.png;*.jpg" & vbCrLf)
            Assert.True(run.WaitForExit(60000))
        End Using
        Assert.Equal("半透明Viewer2.exe" & vbTab & image & " /H50/HUTI/S=70/F", StartedLine(home))
    End Sub

    ''' <summary>
    ''' The line the started viewer wrote under home; it may still be writing it.
    ''' </summary>
    Private Function StartedLine(ByVal home As String) As String
        Dim waited = 0
        Do While waited < 30000 AndAlso Not (File.Exists(home & "/started.txt") AndAlso File.ReadAllText(home & "/started.txt").Contains(vbLf))
            Threading.Thread.Sleep(100)
            waited += 100
        Loop
        Return File.ReadAllText(home & "/started.txt").TrimEnd()
    End Function

    <Fact>
    Public Sub AFolderArgumentIsRefusedAndTheProgramEndsByItself()
        Dim home As String = Nothing
        Using run = Me.Run("""" & WorkFolder() & """", home)
            ' Its message stays unanswered: the 5 s timer ends the program.
            Assert.True(run.WaitForExit(60000))
        End Using
        Assert.False(File.Exists(home & "/started.txt"))
    End Sub

End Class
