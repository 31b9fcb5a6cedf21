''' <summary>
''' Runs only when a flag file exists in the user's ApplicationData folder, and closes at once
''' otherwise. When the flag is present, it shows a window titled with the executable's name, waits
''' 100 ms if the flag holds "速い" or 3 seconds otherwise, and then ends the program.
''' </summary>
Public Class StartupForm
    Inherits System.Windows.Forms.Form


    Dim TempPath As String = System.Environment.GetFolderPath( _
        System.Environment.SpecialFolder.ApplicationData)
    Dim FlagFilePath As String = TempPath & "\TestFile.Flag"
    Dim 高速 As Boolean = False

    Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
    Private Sub フォームロード(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If System.IO.File.Exists(FlagFilePath) = False Then
            Me.Close()
            Exit Sub
        End If
        Dim FlagLine As String = System.IO.File.ReadAllText(FlagFilePath)
        If FlagLine = "速い" Then
            高速 = True
        End If
        Me.Opacity = 1.0
        Dim ThisFileName As String = System.IO.Path.GetFileName(System.Windows.Forms.Application.ExecutablePath)
        Me.Text = ThisFileName
        Me.Show()
        ' DoEvents lets the window paint before Sleep blocks the UI thread.
        System.Windows.Forms.Application.DoEvents()

        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
        If 高速 Then
            System.Threading.Thread.Sleep(100)
        Else
            System.Threading.Thread.Sleep(3000)
        End If
        ' The flag now holds the executable's name, so the next start takes the 3-second path
        ' unless the flag is rewritten.
        System.IO.File.WriteAllText(FlagFilePath, ThisFileName)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
        Me.Close()

        End
    End Sub
    Private Sub 起動動作確認がないので起動確認SubMake()

        If System.IO.File.Exists(FlagFilePath) = False Then


            Dim FlagLine As String = "試験"
            System.IO.File.WriteAllText(FlagFilePath, FlagLine)
        End If
    End Sub
    Private Sub 起動確認Sub終了FlagDelete()
        If System.IO.File.Exists(FlagFilePath) Then
            System.IO.File.Delete(FlagFilePath)
        End If
    End Sub

End Class
