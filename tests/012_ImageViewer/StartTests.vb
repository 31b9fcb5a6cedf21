''' <summary>
''' The start with an argument, as the viewer's users make it: the exe, in its own folder with its
''' data files and the stand-in as 半透明Viewer2.exe beside it, run as its own process under a fresh
''' HOME.
''' </summary>
Public Class StartTests

    Private Function Run(ByVal argument As String, ByRef home As String) As Process
        Dim dir = WorkFolder()
        For Each pattern In {"Viewerのコマンド.exe*", "System.*.dll", "Viewer固定設定.dat", "plopaty項目一覧.dat", "計測.jpg", "簡易実行例.txt", "*.ico"}
            For Each f In Directory.GetFiles(Application.StartupPath, pattern)
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
            Next
        Next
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
        ' The viewer it started may still be writing its line.
        Dim waited = 0
        Do While waited < 30000 AndAlso Not (File.Exists(home & "/started.txt") AndAlso File.ReadAllText(home & "/started.txt").Contains(vbLf))
            Threading.Thread.Sleep(100)
            waited += 100
        Loop
        Assert.Equal("半透明Viewer2.exe" & vbTab & image & " /H50/HUTI/S=70/F", File.ReadAllText(home & "/started.txt").TrimEnd())
    End Sub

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
