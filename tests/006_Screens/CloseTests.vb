Imports Screens

''' <summary>
''' Closing ends the process (End): CloseRun does it in a runner process of its own, on a HOME whose
''' mark folder already holds a full set (so the start is not a first one, and closing asks).
''' </summary>
Public Class CloseTests

    <Fact>
    Public Sub Closing_SavesTheBadgeIntoTheMarkFolderAsksToOpenItAndEnds()
        Dim home = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim marks = Directory.CreateDirectory(Path.Combine(home, "Pictures", "Viewer保存", "マーク")).FullName
        Directory.CreateDirectory(Path.Combine(home, "Desktop"))
        For n = 1 To 29
            File.WriteAllText(Path.Combine(marks, n & ".png"), "")
        Next
        Dim bin = Application.StartupPath
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}/xunit.console.exe"" ""{0}/Screens.Tests.dll"" -method Screens.Tests.CloseTests.CloseRun -parallel none -noshadow -noappdomain", bin)) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables("MARK_CLOSE") = "1"
        Using p = Process.Start(start)
            p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(120000))
        End Using
        Assert.Equal("Yes No", File.ReadAllText(Path.Combine(home, "asked.txt")))
        Using b = Png(Path.Combine(marks, "マーク鶴.png"))
            Assert.Equal(New Size(600, 600), b.Size)
        End Using
    End Sub

    <Fact>
    Public Sub CloseRun()
        If Environment.GetEnvironmentVariable("MARK_CLOSE") Is Nothing Then Return
        F.SampleText.Text = "鶴"
        Answer(Sub(d)
                   File.WriteAllText(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "asked.txt"), String.Join(" ", d.Controls.OfType(Of Button)().Select(Function(c) c.Text)))
                   d.DialogResult = DialogResult.No
               End Sub)
        F.Close()
    End Sub
End Class
