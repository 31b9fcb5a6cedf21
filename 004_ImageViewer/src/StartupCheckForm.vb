' Runs a timed startup check driven by a flag file in the user's application data folder. On load
' it closes at once when the flag is missing, and deletes the flag and exits when its last write
' is over two minutes old. Otherwise it shows itself, beeps, and waits 100 ms when the flag text
' is "速い" or 2 seconds for any other text. It then rewrites the flag with the executable name,
' disposes CanvasController.AppMutex and ends the process.
Imports System.Threading
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Media

Partial Public Class StartupCheckForm

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

  ''テストファイル名
  Dim appDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
  ''' <summary>
  ''' The load handler and both helpers all work on this one path.
  ''' </summary>
  Dim testFilePath As String = appDataFolder & "\TestFile.Flag"
  Dim fastMode As Boolean = False

  Private Sub FormFAR_Startup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ''テストファイルが無い場合は作成しないので、動作確認しない
    If File.Exists(testFilePath) = False Then
      Me.Close()
      Exit Sub
    End If

    ''テストファイルで可動速さを取得
    Dim exeName As String
    Dim flagText As String
    flagText = File.ReadAllText(testFilePath)
    If flagText = "速い" Then
      fastMode = True
    End If

    Dim startupFolder As String
    Dim flagTime As DateTime
    startupFolder = Application.StartupPath
    startupFolder = Path.GetFileName(startupFolder)
    flagTime = File.GetLastWriteTime(testFilePath)
    Dim elapsedSeconds As Long
    elapsedSeconds = DateDiff(DateInterval.Second, flagTime, Now())

    ' For example, a flag written 3 minutes ago gives 180 > 120: QuitTimer is armed for 7 seconds,
    ' the flag is deleted, and End stops the process after the message.
    If elapsedSeconds > 120 Then
      CanvasController.QuitTimer.Interval = 7000
      CanvasController.QuitTimer.Enabled = True
      File.Delete(testFilePath)
      MsgBox("テストフラグが古いので消去して終了します")
      Me.Close()
      End
    End If

    Me.Opacity = 1
    exeName = Path.GetFileName(Application.ExecutablePath)
    Me.Text = exeName

    Me.Show()


    Application.DoEvents()

    My.Computer.Audio.PlaySystemSound(SystemSounds.Asterisk)
    ''待ち時間
    If fastMode Then
      Threading.Thread.Sleep(100)
    Else
      Threading.Thread.Sleep(2000)
    End If


    ''テストファイルを消さずに、書き込む。
    ''そのため、日付が更新されて次のプロセスが起動する
    File.WriteAllText(testFilePath, exeName)
    ' After the rewrite the flag holds the executable name, so the next load finds a fresh write
    ' time but not the fast text, and waits 2 seconds.
    My.Computer.Audio.PlaySystemSound(SystemSounds.Asterisk)

    ''他のプロセスの終了をまつ
    CanvasController.AppMutex.Dispose()

    Close()

    End

  End Sub

  ''' <summary>
  ''' Writes "試験" only when no flag exists; that text is not the fast marker, so a run started from
  ''' it waits 2 seconds.
  ''' </summary>
  Private Sub CreateTestFlag()

    ''テストフラグはない場合は、作成する
    If File.Exists(testFilePath) = False Then
      Dim flagText As String = "試験"
      File.WriteAllText(testFilePath, flagText)
    End If
  End Sub


  Private Sub DeleteTestFlag()
    '''''テストフラグを消す
    If File.Exists(testFilePath) Then
      IO.File.Delete(testFilePath)
    End If

  End Sub
End Class
