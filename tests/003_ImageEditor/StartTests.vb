''' <summary>
''' The start as the viewer makes it: the exe with an image, in a folder beside the sibling programs
''' its desktop shortcuts lead to, run as its own process under a fresh HOME.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartedWithAnImageItLoadsItAndMakesTheDesktopShortcuts()
        Dim dir = WorkFolder()
        For Each f In Directory.GetFiles(Application.StartupPath, "半透明貼付3.exe*").Concat(Directory.GetFiles(Application.StartupPath, "System.*.dll"))
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        File.WriteAllText(dir & "/即切抜4.exe", "")
        File.WriteAllText(dir & "/フォルダ毎DragDrop.exe", "")
        Dim home = WorkFolder()
        Directory.CreateDirectory(home & "/.config/Galrero/DragDrop")
        Dim image = SolidImage(dir & "/a.png", 40, 30, Color.Red)
        Dim start As New ProcessStartInfo("mono", """" & dir & "/半透明貼付3.exe"" """ & image & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = home
        Dim marker = home & "/.config/Galrero/DragDrop/短切Folda作成後.dat"
        Using run = Process.Start(start)
            Dim waited = Stopwatch.StartNew()
            While Not File.Exists(marker) AndAlso waited.Elapsed.TotalSeconds < 60
                Threading.Thread.Sleep(200)
            End While
            run.Kill()
        End Using
        Assert.StartsWith("生成 ", File.ReadAllText(marker))
        ' The image was loaded as background before the first snapshot was taken.
        Using first As New Bitmap(home & "/.local/share/半透明仮保存/仮0001.png")
            Assert.Equal(New Size(40, 30), first.Size)
        End Using
        Dim links = Directory.GetFiles(home & "/Desktop/半透明貼付", "*.lnk").Select(Function(p) Path.GetFileName(p)).ToList()
        Assert.Equal(6, links.Count)
        Dim paste = File.ReadAllText(home & "/Desktop/半透明貼付/半透明貼付 DragDrop専用.lnk")
        Assert.Contains("TargetPath=" & dir & "\半透明貼付3.exe", paste)
        Assert.Contains("Description=ここに画像を%0D%0Aドラッグドロップ", paste)
    End Sub

End Class
