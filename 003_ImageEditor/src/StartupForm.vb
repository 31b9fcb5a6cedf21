Imports System.IO
Public Class StartupForm

    Dim SettingPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Dim FilePath As String = SettingPath & "\TestFile.Flag"
    Dim FastMode As Boolean = False
    Sub New()
        ' この呼び出しは、コンポーネント デザイナで必要です。
        InitializeComponent()

    End Sub
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without the flag file the window closes at once and nothing is shown or written.
        If IO.File.Exists(FilePath) = False Then
            '起動確認用以外での出力禁止
            Me.Close()
            Exit Sub
        End If
        Dim FormText As String
        Dim RecText As String = IO.File.ReadAllText(FilePath)
        If RecText = "速い" Then
            FastMode = True
        End If
        ' The designer sets opacity to 0.01, so the window stays almost invisible until the flag
        ' file is confirmed.
        Me.Opacity = 1
        FormText = System.IO.Path.GetFileName(Application.ExecutablePath)
        Me.Text = FormText
        Me.Show()
        ' This lets the window paint before the blocking sleep below.
        Application.DoEvents()
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
        If FastMode = True Then
            '-DebugでF5デバッグした場合のEXEが起動しなくなる為の修正
            System.Threading.Thread.Sleep(100)
        Else
            '表示した痕跡を残す
            System.Threading.Thread.Sleep(3000)
        End If
        ' This overwrites the flag contents with this program's file name, for example
        ' "FileTrash.exe".
        IO.File.WriteAllText(FilePath, FormText)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
        Me.Close()
        End
    End Sub
    Private Sub FormClear()
        If IO.File.Exists(FilePath) Then
            IO.File.Delete(FilePath)
        End If
    End Sub
End Class
