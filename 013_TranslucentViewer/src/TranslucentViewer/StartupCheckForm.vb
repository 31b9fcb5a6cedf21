' Acts on TestFile.Flag in the application data folder. If the file is missing, the form closes at
' once. Otherwise it shows the executable's name, beeps, waits, writes that name into the file,
' beeps again and ends the process.
Namespace TranslucentViewer

Public Class StartupCheckForm
    Dim 応答文字 As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Dim 応答ファイル As String = 応答文字 & "\TestFile.Flag"
    Dim 速い応答 As Boolean = False

    'コンストラクタ
    Sub New()
        '     コンポーネントの初期化 
        InitializeComponent()
    End Sub

    Private Sub StartupCheckForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If System.IO.File.Exists(応答ファイル) = False Then
            Me.Close()
            Exit Sub
        End If
        Dim テスト動作 As String = System.IO.File.ReadAllText(応答ファイル)
        ' Only the exact text 速い picks the 100 ms wait; anything else, such as a name written by
        ' an earlier run, gives 3000 ms.
        If テスト動作 = "速い" Then
            速い応答 = True
        End If
        Me.Opacity = 1.0

        Dim ファイル名ExeNET As String = IO.Path.GetFileName(Application.ExecutablePath)
        Me.Text = ファイル名ExeNET
        Me.Show()
        ' Lets the form paint before Sleep blocks the UI thread.
        Application.DoEvents()
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)

        If 速い応答 Then
            System.Threading.Thread.Sleep(100)
        Else
            System.Threading.Thread.Sleep(3000)
        End If
        System.IO.File.WriteAllText(応答ファイル, ファイル名ExeNET)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)

        Me.Close()
        End
    End Sub

    ''' <summary>
    ''' Writes 試験 only when the file is absent, so existing content is kept.
    ''' </summary>
    Private Sub 応答ファイル作成()
        If System.IO.File.Exists(応答ファイル) = False Then
            Dim モジュールの名前 As String = "試験"
            System.IO.File.WriteAllText(応答ファイル, モジュールの名前)
        End If
    End Sub

    Private Sub 応答ファイル削除()
        If System.IO.File.Exists(応答ファイル) = True Then
            System.IO.File.Delete(応答ファイル)
        End If
    End Sub

End Class

End Namespace
