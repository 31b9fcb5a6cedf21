' Shows a one-shot check window only when a flag file exists in the application-data folder;
' otherwise the form closes at once. When the flag is present, the window shows the executable
' name and beeps. It then waits 0.1 s if the flag holds 速い and 3 s otherwise, writes the
' executable name into the flag, beeps again and ends the whole program. Test完了Write and
' Test前Delete create or remove the flag.
Namespace Core
Public Class StartupCheckForm
    Dim EN_PSPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Dim EN_Testファイルパス As String = EN_PSPath & "\TestFile.Flag"
    Dim EN_速さ速い As Boolean = False
    Private Sub Form総合管理者用_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If System.IO.File.Exists(EN_Testファイルパス) = False Then
            Me.Close()
            Exit Sub
        End If
        Dim 速さS As String = System.IO.File.ReadAllText(EN_Testファイルパス)
        If 速さS = "速い" Then EN_速さ速い = True
        Me.Opacity = 1
        Dim EXEName As String = System.IO.Path.GetFileName(System.Windows.Forms.Application.ExecutablePath)

        Me.Text = EXEName
        Me.Show()
        ' Lets the window paint before Sleep blocks the UI thread.
        Application.DoEvents()
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
        If EN_速さ速い = True Then
            Threading.Thread.Sleep(100)
        Else
            Threading.Thread.Sleep(3000)
        End If
        System.IO.File.WriteAllText(EN_Testファイルパス, EXEName)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
        Me.Close()
        End
    End Sub
    Private Sub Test完了Write()
        If System.IO.File.Exists(EN_Testファイルパス) = True Then Exit Sub
        Dim TMPtext As String = "試験"
        System.IO.File.WriteAllText(EN_Testファイルパス, TMPtext)
    End Sub
    Private Sub Test前Delete()
        If System.IO.File.Exists(EN_Testファイルパス) = False Then Exit Sub
        System.IO.File.Delete(EN_Testファイルパス)
    End Sub
End Class
End Namespace
