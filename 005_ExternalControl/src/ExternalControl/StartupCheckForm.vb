' Uses a flag file in the user's roaming application-data folder to decide whether the form
' appears. If the file is missing, the form closes at load. Otherwise it shows itself titled with
' the executable's name, beeps, waits, overwrites the file with that name, beeps again and ends
' the process. 試験 and 試験を消す create and delete the same file.
Imports System.IO
Namespace ExternalControl
Public Class StartupCheckForm
    Private パス As String
    Private ファイルパス As String
    Private 速いフラッグ As Boolean
    Sub New()
        パス = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ファイルパス = パス & "\TestFile.Flag"
        速いフラッグ = False
        InitializeComponent()

    End Sub
    Private Sub StartupCheckForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Not System.IO.File.Exists(ファイルパス) Then
            Me.Close()
        Else
            Dim ファイル中身 As String = File.ReadAllText(ファイルパス)
            ' Only the exact contents 速い shorten the wait from 3000 ms to 100 ms.
            If ファイル中身 = "速い" Then
                速いフラッグ = True
            End If
            Me.Opacity = 1
            Dim 呼び名 As String
            呼び名 = System.IO.Path.GetFileName(Application.ExecutablePath)
            Me.Text = 呼び名
            Me.Show()
            ' Lets the window paint before Sleep blocks the UI thread.
            Application.DoEvents()
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)

            If 速いフラッグ Then
                Threading.Thread.Sleep(100)
            Else
                Threading.Thread.Sleep(3000)
            End If
            Try
                File.WriteAllText(ファイルパス, 呼び名)
            Catch ex As Exception
                MsgBox("セキュリティソフトに嫌疑をかけられて停止しています")
            End Try
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            ' The End that follows stops the whole process, not just this form.
            Me.Close()
            End
        End If

    End Sub

    Private Sub 試験()
        If Not File.Exists(ファイルパス) Then
            Dim 書込み文字列 As String = "試験"
            File.WriteAllText(ファイルパス, 書込み文字列)
        End If
    End Sub
    Private Sub 試験を消す()
        If File.Exists(ファイルパス) Then
            File.Delete(ファイルパス)
        End If
    End Sub


End Class
End Namespace
