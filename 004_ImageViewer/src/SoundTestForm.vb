' Plays numbered alert sounds and guards against overlapping or repeated requests. RequestSound
' refuses a call if a worker play is running, if it is already active, or if the last play was in
' the same clock second. Otherwise it calls SoundAOne and records the time. SoundAOne plays a
' Windows Media .wav file for slots 0 to 3 when IsChanged is false, falls back to a system sound,
' and then sets SoundALag for the slot. After more than five caught exceptions, RequestSound also
' calls into CanvasController.
Imports System.Windows.Forms
Public Class SoundTestForm
    Dim SoundASlotNumber As Integer = 0
    Dim StartSoundA As Boolean = False
    Dim SoundATimef As Date = DateAdd(DateInterval.Second, -10, Now) '起動時刻より以前(10秒前）
    ''' <summary>
    ''' SoundALag holds 2 until the first play, after which SoundAOne sets a value for each slot.
    ''' </summary>
    Dim SoundALag As Single = 2
    Private Sub SoundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SoundWorker.DoWork
        ' While StartSoundA is set, another DoWork run returns at once, and so does RequestSound.
        If StartSoundA Then Exit Sub
        StartSoundA = True
        SoundAOne(SoundASlotNumber)
        SoundATimef = Now
        StartSoundA = False
    End Sub

    Private Sub SoundWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SoundWorker.RunWorkerCompleted
        StartSoundA = False
    End Sub

    Private Sub SoundAOne(ByVal Number As Integer)
        Static PlayNow As Boolean = False
        Dim Flname As String
        ' PlayNow is Static, so its value persists between calls, and a call made during playback
        ' returns immediately.
        If PlayNow Then Exit Sub
        PlayNow = True
        ' When IsChanged is true, the file lookup is skipped and only the system-sound block
        ' plays.
        If ViewerState.IsChanged Then
        Else
            Flname = ""
            Select Case Number
                Case 0
                    Flname = "Windows Error.wav"
                Case 1
                    Flname = "Windows Ding.wav"
                Case 2
                    Flname = "Windows Exclamation.wav"
                Case 3
                    Flname = "Windows Critical Stop.wav"
                Case 4
                    ' Slot 4 has no file, so on this branch it returns before the system-sound
                    ' block and the lag table.
                    PlayNow = False
                    Flname = ""
                    Exit Sub
            End Select
            ' For a number outside 0 to 4, this path names the folder itself. File.Exists returns
            ' False for it, and the system-sound block below then matches no case.
            Dim PathsystemRoot As String = "C:\windows\Media\" & Flname
            ' A found file plays in the background, and GoTo skips the system sound. A missing
            ' file falls through to the system sound.
            If IO.File.Exists(PathsystemRoot) Then
                PlayNow = True
                Try
                    My.Computer.Audio.Play(PathsystemRoot, AudioPlayMode.Background)
                Catch ex As Exception
                End Try
                PlayNow = False
                GoTo table1
            End If
        End If

        PlayNow = True
        Try
            Select Case Number
                Case 0
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                Case 1
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                Case 2
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                Case 3
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Hand)
                Case 4
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Question)
            End Select
            ' Holds the caller for one second with PlayNow still set, so a call arriving in that
            ' time is refused.
            System.Threading.Thread.Sleep(1000)
        Catch ex As Exception
        End Try
        PlayNow = False
table1:
        ' Both paths end here to record a lag for each slot; for example, slot 2 gives 2.68.
        Select Case Number
            Case 0
                SoundALag = 1.71
            Case 1
                SoundALag = 1.779
            Case 2
                SoundALag = 2.68
            Case 3
                SoundALag = 1.56
            Case 4
                SoundALag = 1
        End Select
        PlayNow = False
    End Sub

    Public Sub RequestSound(ByVal Number As Integer)
        If StartSoundA Then Exit Sub
        Static nowUse As Boolean = False
        If nowUse Then Exit Sub
        ' Only a request within the same clock second is refused: last at 5.9 s and now 6.1 s passes.
        If SoundATimef.Ticks \ TimeSpan.TicksPerSecond = Now.Ticks \ TimeSpan.TicksPerSecond Then Exit Sub
        SoundASlotNumber = Number
        Dim before As Single = SoundATimef.Minute * 60 + SoundATimef.Second + SoundATimef.Millisecond / 1000
        Dim nowtime As DateTime = Now
        Dim nowL As Single = nowtime.Minute * 60 + nowtime.Second + nowtime.Millisecond / 1000
        nowUse = True
        Try
            SoundAOne(SoundASlotNumber)
            ' SoundATimef is stamped whether the play succeeds or throws, so the same-second
            ' refusal applies in either case.
            SoundATimef = Now
        Catch ex As Exception
            SoundATimef = Now
            nowUse = False
            ' The static counter is never reset. Every caught exception after the fifth calls
            ' KeikokuStop and ppSW0, and the tenth calls ppSW0 a second time.
            Static SoundAerrCnt As Integer = 0
            SoundAerrCnt = SoundAerrCnt + 1
            If SoundAerrCnt > 5 Then
                ViewerState.IsLabelVisible = False
                My.Forms.CanvasController.KeikokuStop()
                My.Forms.CanvasController.ppSW0()
            End If
            ViewerState.TestMode("Sound Try Error = " & SoundAerrCnt)
            If SoundAerrCnt = 10 Then
                My.Forms.CanvasController.ppSW0()
            End If
        End Try
        ' With IsSnapEnabled, nowUse stays set for an extra half second, so requests during that
        ' time are refused.
        If ViewerState.IsSnapEnabled Then System.Threading.Thread.Sleep(500)
        nowUse = False
    End Sub
End Class
