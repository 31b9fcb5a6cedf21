''' <summary>
''' The engine behind MotionData.Tracker: it loads a trajectory file into the four key arrays,
''' rebuilds their timings, keeps the default trajectories and plays the trajectory back into the
''' DisplaySettings fields that the editor canvas and the large view paint.
''' </summary>
Public Class PlaybackEngine
    ''' <summary>
    ''' Offset and scale of the editor canvas: a key at x (0 to 100) is drawn at OffsetX + x * ScaleX.
    ''' </summary>
    Public OffsetX, OffsetY, ScaleX, ScaleY As Single
    ''' <summary>
    ''' Offset and scale of the large view, in screen pixels.
    ''' </summary>
    Public AwX, AwY, ClientSzX, CliensSzY As Single

    Private Const 初期setting1 As String = "#1中心回転.dat"
    Private Const 初期setting3 As String = "#3三角.dat"
    Private 開始時刻 As Integer
    Private 現在X, 現在Y, 現在拡大, 現在角度, 現在透明 As Single

    ''' <summary>
    ''' Reads a trajectory file through the editor's reader. A path with no file changes nothing.
    ''' </summary>
    Public Sub LoadTrajectory(ByVal path As String)
        If Not File.Exists(path) Then Exit Sub
        AppState.PosSaveFilePath = path
        My.Forms.MainForm.ReadSaveFile()
        FormViewer軌跡リスト再表示()
    End Sub

    Public Sub LoadPositions(ByVal path As String)
        LoadTrajectory(path)
    End Sub

    ''' <summary>
    ''' Rebuilds the running times of all four tracks and where each key lies on the path, and
    ''' redraws the four key lists of the numeric form: the editor's steps that change the keys
    ''' (even timing, no stops, the mirrors) show their new values there at once.
    ''' </summary>
    Public Sub RecalculateTimings()
        FormViewer軌跡リスト再表示()
    End Sub

    ''' <summary>
    ''' Recomputes the timings and redraws the four key lists of the numeric form.
    ''' </summary>
    Public Sub FormViewer軌跡リスト再表示()
        With My.Forms.MainForm.Host
            .RecalculatePositionTiming()
            .PositionPictureBox.Refresh()
            .ScalePictureBox.Refresh()
            .RotationPictureBox.Refresh()
            .TransparencyPictureBox.Refresh()
        End With
    End Sub

    ''' <summary>
    ''' After the times were rescaled: recompute, redraw the lists and write the trajectory that the
    ''' viewer reads (軌跡作成中.dat).
    ''' </summary>
    Public Sub 軌跡再生保存()
        FormViewer軌跡リスト再表示()
        AppState.PosSaveFilePath = AppState.TranslucentSessionPath & "\軌跡作成中.dat"
        My.Forms.MainForm.WriteSaveFile()
    End Sub

    Public Function HasDefaultData() As Boolean
        Return File.Exists(AppState.TrailDataPath & "\" & 初期setting1) AndAlso File.Exists(AppState.TrailDataPath & "\" & 初期setting3)
    End Function

    ''' <summary>
    ''' Writes the two default trajectories into the library from the built-in tables: #3三角 as the
    ''' tables give it, #1中心回転 with every point held at the centre, so that only the scale,
    ''' rotation and transparency tracks move. The key arrays keep the tables afterwards.
    ''' </summary>
    Public Sub CreateDefaultData()
        My.Forms.MainForm.Host.軌該データ設定()
        RecalculateTimings()
        AppState.PosSaveFilePath = AppState.TrailDataPath & "\" & 初期setting3
        My.Forms.MainForm.WriteSaveFile()
        For i As Integer = 0 To MotionData.PositionKeys.Length - 1
            MotionData.PositionKeys(i).StartFrame = 50
            MotionData.PositionKeys(i).EndFrame = 50
        Next
        AppState.PosSaveFilePath = AppState.TrailDataPath & "\" & 初期setting1
        My.Forms.MainForm.WriteSaveFile()
    End Sub

    ''' <summary>
    ''' After the library was wiped, the list and order selections start again from the top.
    ''' </summary>
    Public Sub ResetOrderInfo()
        AppState.CurrentPosition = 0
        AppState.CurrentScale = 0
    End Sub

    ''' <summary>
    ''' Starts playback at time 0. The editor's timer then calls AdvancePlayback on every tick while IsPlaybackIdle
    ''' is False.
    ''' </summary>
    Public Sub BeginPlayback()
        開始時刻 = Environment.TickCount
        DisplaySettings.IsPlaybackDone = False
        DisplaySettings.IsPlaybackIdle = False
        DisplaySettings.IsTrailVisible = True
        AdvancePlayback()
    End Sub

    ''' <summary>
    ''' One playback step. Key times run at PlaybackTimeRatio percent, so 200 plays half
    ''' as fast. Past the longest track, or once IsPlaybackDone was set by a click, playback ends: IsPlaybackDone
    ''' tells the editor to stop and IsPlaybackIdle stops the calls.
    ''' </summary>
    Public Sub AdvancePlayback()
        If DisplaySettings.IsPlaybackDone Then
            DisplaySettings.IsPlaybackIdle = True
            Exit Sub
        End If
        Dim t As Single = (Environment.TickCount - 開始時刻) * 100.0F / MotionData.PlaybackTimeRatio
        Dim r As Single
        Dim p() As MotionData.PositionKeyframe = MotionData.PositionKeys
        DisplaySettings.Mode = 区間(p, Function(k) k.Length, Function(k) k.Time, t, r)
        現在X = 補間(p, DisplaySettings.Mode, r, Function(k) k.StartFrame)
        現在Y = 補間(p, DisplaySettings.Mode, r, Function(k) k.EndFrame)
        DisplaySettings.Phase = 区間(MotionData.ScaleKeys, Function(k) k.Padding, Function(k) k.KeyTime, t, r)
        現在拡大 = 補間(MotionData.ScaleKeys, DisplaySettings.Phase, r, Function(k) k.KeyStart)
        DisplaySettings.Selection = 区間(MotionData.RotateKeys, Function(k) k.Padding, Function(k) k.KeyTime, t, r)
        現在角度 = 補間(MotionData.RotateKeys, DisplaySettings.Selection, r, Function(k) k.Unit)
        DisplaySettings.Cursor = 区間(MotionData.AlphaKeys, Function(k) k.Padding, Function(k) k.KeyTime, t, r)
        現在透明 = 補間(MotionData.AlphaKeys, DisplaySettings.Cursor, r, Function(k) k.Step)

        DisplaySettings.OffsetX = OffsetX + 現在X * ScaleX
        DisplaySettings.OffsetY = OffsetY + 現在Y * ScaleY
        DisplaySettings.PlayScale = 現在拡大
        DisplaySettings.PlayAngle = CInt(現在角度)
        DisplaySettings.PlayAlpha = 透明度255()
        DisplaySettings.IconAlpha = DisplaySettings.PlayAlpha

        Dim 終了時刻 As Integer = Math.Max(Math.Max(p(p.Length - 1).Time, MotionData.ScaleKeys(MotionData.ScaleKeys.Length - 1).KeyTime),
            Math.Max(MotionData.RotateKeys(MotionData.RotateKeys.Length - 1).KeyTime, MotionData.AlphaKeys(MotionData.AlphaKeys.Length - 1).KeyTime))
        If t >= 終了時刻 Then
            DisplaySettings.IsPlaybackDone = True
            DisplaySettings.IsPlaybackIdle = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the large view's fields from the current playback state, in screen pixels.
    ''' </summary>
    Public Sub システムから描画()
        DisplaySettings.EnlargedX = AwX + 現在X * ClientSzX
        DisplaySettings.EnlargedY = AwY + 現在Y * CliensSzY
        DisplaySettings.EnlargedScale = 現在拡大
        DisplaySettings.EnlargedAngle = CInt(現在角度)
        DisplaySettings.EnlargedAlpha = 透明度255()
        DisplaySettings.IconAlpha = DisplaySettings.EnlargedAlpha
    End Sub

    ''' <summary>
    ''' The opacity percentage as an alpha value from 0 to 255.
    ''' </summary>
    Private Function 透明度255() As Integer
        Return Math.Max(0, Math.Min(255, CInt(現在透明 * 255 / 100)))
    End Function

    ''' <summary>
    ''' Finds time t on a track whose keys are reached at 到着 and left at 出発: returns the key last
    ''' reached, and in 割合 the share (0 to 1) of the move from it to the next key. While a key is
    ''' waiting, or after the last key, 割合 is 0.
    ''' </summary>
    Private Function 区間(Of T)(ByVal keys() As T, ByVal 到着 As Func(Of T, Integer), ByVal 出発 As Func(Of T, Integer), ByVal tm As Single, ByRef 割合 As Single) As Integer
        割合 = 0
        For i As Integer = 1 To keys.Length - 1
            If tm <= 出発(keys(i - 1)) Then Return i - 1
            If tm < 到着(keys(i)) Then
                割合 = (tm - 出発(keys(i - 1))) / (到着(keys(i)) - 出発(keys(i - 1)))
                Return i - 1
            End If
        Next
        Return keys.Length - 1
    End Function

    Private Function 補間(Of T)(ByVal keys() As T, ByVal i As Integer, ByVal 割合 As Single, ByVal 値 As Func(Of T, Integer)) As Single
        Dim j As Integer = Math.Min(i + 1, keys.Length - 1)
        Return 値(keys(i)) + (値(keys(j)) - 値(keys(i))) * 割合
    End Function
End Class
