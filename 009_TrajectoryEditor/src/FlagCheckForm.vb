''' <summary>
''' Runs a timed start check driven by a flag file in the user's roaming AppData folder. On load,
''' the form just closes when the file is missing. Otherwise it shows itself, waits, writes the
''' executable's name into the file and ends the whole application. The two helper methods create
''' the file with other text or delete it, and so decide whether the next load runs the check.
''' </summary>
Public Class FlagCheckForm
    Dim ファイル格納フォルダAppData As String
    Dim テストファイル名 As String
    Dim 即起動フラグ As Boolean
    Public Sub New()
        ファイル格納フォルダAppData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        テストファイル名 = ファイル格納フォルダAppData & "\TestFile.Flag"
        即起動フラグ = False

        '  この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub _load(sender As Object, e As EventArgs) Handles Me.Load
        If IO.File.Exists(テストファイル名) = False Then
            Me.Close()
            Exit Sub
        End If
        Dim D起動パス As String = Application.StartupPath
        D起動パス = IO.Path.GetFileName(D起動パス)
        ' Started from a folder named "galrero" in any case, or exactly "Debug", the flag is
        ' deleted and the whole program ends.
        If D起動パス.ToLower = "galrero" Or D起動パス = "Debug" Then
            MsgBox("テストフラグが古いので消去して終了します")
            IO.File.Delete(テストファイル名)
            Me.Close()
            End
        End If
        Dim I速いフラグ As String = IO.File.ReadAllText(テストファイル名)
        ' Only the exact text 速い selects the 100 ms wait. After a run, the file holds the
        ' executable name instead, so a later run waits 3000 ms.
        If I速いフラグ = "速い" Then 即起動フラグ = True
        Me.Opacity = 1
        Dim sファイル名 As String = IO.Path.GetFileName(Application.ExecutablePath)
        Me.Text = sファイル名
        Me.Show()
        ' DoEvents lets the form paint before Thread.Sleep blocks the UI thread.
        Application.DoEvents()
        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
        If 即起動フラグ = True Then
            System.Threading.Thread.Sleep(100)
        Else
            System.Threading.Thread.Sleep(3000)
        End If
        IO.File.WriteAllText(テストファイル名, sファイル名)
        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
        Me.Close()
        End
    End Sub

    Private Sub call開始()
        If IO.File.Exists(テストファイル名) = False Then
            Dim s内容 As String = "試験"
            IO.File.WriteAllText(テストファイル名, s内容)
        End If

    End Sub

    Private Sub call終了()
        If IO.File.Exists(テストファイル名) = True Then
            IO.File.Delete(テストファイル名)
        End If

    End Sub

End Class
