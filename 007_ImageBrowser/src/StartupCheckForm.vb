''' <summary>
''' Checks for a flag file in the roaming application-data folder when the form loads, and simply
''' closes the form if the file is absent. If the file is present, the form reads it, shows itself
''' titled with the executable's file name and plays a sound. It then waits 100 ms or 3 s, depending
''' on whether the text matched the fast marker, and overwrites the file with the executable name.
''' Finally it disposes MainForm's single-instance mutex and ends the whole process. InFormSett and
''' DelInFormSett create and remove the same file.
''' </summary>
Public Class StartupCheckForm
    Dim MoveFolder As String = Environment.GetFolderPath(
            Environment.SpecialFolder.ApplicationData)
    Dim FileName As String = MoveFolder + "\TestFile.Flag"
    ' $user\AppData\Roaming\TestFile.Flag 
    Dim FastFlag As Boolean = False

    Private Sub StartupCheckForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If IO.File.Exists(FileName) = False Then
            Me.Close()
            Exit Sub
        End If

        'ファイルを読み込む
        Dim ChkFlg As String = IO.File.ReadAllText(FileName)
        ' The comparison is exact, so any extra characters such as a trailing newline select the
        ' 3-second wait.
        If ChkFlg = "速い" Then
            FastFlag = True
        End If

        Me.Opacity = 1
        Dim TitleText As String = IO.Path.GetFileName(Application.ExecutablePath)
        Me.Text = TitleText
        Me.Show()
        Application.DoEvents()
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)

        If FastFlag Then
            System.Threading.Thread.Sleep(100)
        Else
            System.Threading.Thread.Sleep(3000)
        End If

        IO.File.WriteAllText(FileName, TitleText)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)

        ' End on the next line stops the process at once, so the mutex is released here rather
        ' than left to normal form shutdown.
        My.Forms.MainForm.SingleInstanceMutex.Dispose()

        Me.Close()
        End

    End Sub

    Private Sub InFormSett()

        If IO.File.Exists(FileName) = False Then
            ' The marker is written only when the file is missing, so existing content is never
            ' overwritten.
            Dim TestKey As String = "試験"
            IO.File.WriteAllText(FileName, TestKey)
        End If
    End Sub
    Private Sub DelInFormSett()

        If IO.File.Exists(FileName) Then
            IO.File.Delete(FileName)
        End If

    End Sub

End Class
