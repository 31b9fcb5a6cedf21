''' <summary>
''' Stand-in for a program that 012 starts: it adds one line, its exe name, a tab and the
''' arguments it got, to $HOME/started.txt, and ends.
''' </summary>
Module Program

    Sub Main()
        Dim exe As String = Environment.GetCommandLineArgs()(0).Replace("\", "/")
        File.AppendAllText(Environment.GetEnvironmentVariable("HOME") & "/started.txt", Path.GetFileName(exe) & vbTab & Command() & vbLf)
    End Sub

End Module
