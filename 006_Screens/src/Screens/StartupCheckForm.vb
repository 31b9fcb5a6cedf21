' Uses TestFile.Flag in the roaming application data folder as a run marker. On load, a missing
' file simply closes the form; otherwise the form shows, titled with the executable name, and
' beeps. It then waits 100 ms if the file holds 速い or 3000 ms otherwise, writes the executable
' name into the file, beeps again and ends the process. Because that write replaces the content,
' the next load waits the full 3000 ms. 起動確認 creates the file and 起動終了 deletes it.
Namespace Screens
Public Class StartupCheckForm
    Private パス先 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

    Private 動作確認ファイル名 As String = パス先 & "\TestFile.Flag"
    Private 速度UPフラグ As Boolean = False

    Private Sub Form動作確認_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If System.IO.File.Exists(動作確認ファイル名) = False Then
            Me.Close()
            Exit Sub
        End If

        Dim ファイル文字列 As String = System.IO.File.ReadAllText(動作確認ファイル名)

        If ファイル文字列 = "速い" Then
            速度UPフラグ = True
        End If

        Me.Opacity = 1
        Dim メイン名前 As System.String
        メイン名前 = System.IO.Path.GetFileName(System.Windows.Forms.Application.ExecutablePath)
        Me.Text = メイン名前

        Me.Show()
        System.Windows.Forms.Application.DoEvents()
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)

        If 速度UPフラグ = True Then
            System.Threading.Thread.Sleep(100)
        Else
            System.Threading.Thread.Sleep(3000)
        End If

        System.IO.File.WriteAllText(動作確認ファイル名, メイン名前)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)

        Me.Close()
        End

    End Sub

    Private Sub 起動確認()
        If System.IO.File.Exists(動作確認ファイル名) = False Then
            Dim 書込み文字列 As String = "試験"
            System.IO.File.WriteAllText(動作確認ファイル名, 書込み文字列)
        End If
    End Sub

    Private Sub 起動終了()
        If System.IO.File.Exists(動作確認ファイル名) = True Then
            System.IO.File.Delete(動作確認ファイル名)
        End If
    End Sub
End Class
End Namespace
