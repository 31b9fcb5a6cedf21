' Plays back a recorded track. LoadTrackFile reads four tables into SpriteData: CellTable for
' position, BlockTable for zoom, SlotTable for frame count and opacity, and FrameTable for column
' count. BuildCurveTables turns the per-entry durations into cumulative arrival and hold-end
' times. A BackgroundWorker loop then calls AdvanceAnimation and CaptureFrameRect every 10 ms,
' interpolating each channel from the time elapsed since StartPlayback. The tables must be loaded
' and built before StartPlayback resets the clock and every channel index to -1. The remaining
' methods find the track data folder, count the track files in the program, pictures and
' application-data folders, and copy them across when too few are present.
Option Explicit On

Imports System.IO

''' <summary>
''' All playback output goes to the shared AppState and SpriteData, which both UI-thread callers and
''' the Worker thread read and write. The fields below hold the clock, the per-channel flags and the
''' last captured frame.
''' </summary>
Public Class PlaybackForm

    ''' <summary>
    ''' Per-channel enable flags. This one gates 動かし横座標値代入 (BlockTable to Zoom), the next gates
    ''' 動かし縦座標値代入 (SlotTable to FrameCount and Opacity), and 移動する時間指示済み gates 動かし比率変更 (FrameTable to
    ''' ColumnCount). Each is set by StartPlayback or 動かし設定直後 and cleared by its own method once
    ''' elapsed time passes the table's last entry.
    ''' </summary>
    Private 動く時間指示済み As Boolean = False
    Private 比率動く時間指示済み As Boolean = False
    Private 移動する時間指示済み As Boolean = False

    ''' <summary>
    ''' Copy target for the raw track files, under the user's Pictures folder; HasRequiredTrackFiles
    ''' counts its "#" files and .dat2 file.
    ''' </summary>
    Public _savedTrackFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\軌跡data"
    ''' <summary>
    ''' Copy target for the renumbered 軌跡N.dat files; EnsureTrackFilesPresent treats the mere
    ''' existence of this folder as "already installed".
    ''' </summary>
    Public _appDataTrackFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\Viewer軌跡"
    ''' <summary>
    ''' Minimum number of matching file names HasRequiredTrackFiles requires in each of the three
    ''' folders it checks.
    ''' </summary>
    Public _requiredFileCount As Integer = 5

    Private 動かし中 As Boolean = False

    Private 旧動かし比率 As Single

    ''' <summary>
    ''' 動かし処理 reentry guard for AdvanceAnimation comes first. The other four are per-channel hold
    ''' flags: True means elapsed time has reached the next entry's arrival time, so the value is
    ''' pinned to that entry instead of being interpolated.
    ''' </summary>
    Private 動く時間処理済み As Boolean = False
    Private 比率動く時間処理済み As Boolean = False
    Private 移動する時間処理済み As Boolean = False
    Private 順番変更処理済み As Boolean = False
    Private 拡縮変更処理済み As Boolean = False

    ''' <summary>
    ''' Image size captured in StartPlayback; CaptureFrameRect divides by the longer of the two so
    ''' that side gets the full frame size.
    ''' </summary>
    Public _screenWidth As Integer
    Public _screenHeight As Integer

    ''' <summary>
    ''' Scale applied to CellTable coordinates before they reach AppState; BuildCurveTables sets it
    ''' from ViewerState.SelectedIndex and PreviousIndex divided by 100.
    ''' </summary>
    Public _scaleX As Single
    Public _scaleY As Single

    ''' <summary>
    ''' Pixel offset added after scaling; BuildCurveTables leaves it at zero.
    ''' </summary>
    Public _offsetX As Single
    Public _offsetY As Single

    ''' <summary>
    ''' Milliseconds since midnight at playback start. Each tick subtracts it from the current
    ''' milliseconds since midnight to get elapsed time.
    ''' </summary>
    Private 動かし開始タイムミリ秒 As Integer = 0
    Private 動かし開始日時 As DateTime
    Private 現在日時 As DateTime

    ''' <summary>
    ''' Elapsed milliseconds computed by the last AdvanceAnimation tick.
    ''' </summary>
    Public _elapsedMillis As Integer = 0

    ''' <summary>
    ''' Snapshot written by CaptureFrameRect and copied back into AppState by RestoreState, or at
    ''' once when playback has locked at its end. It holds the two mirrored centre points, zoom,
    ''' frame count, opacity, row count, and the frame's corners and size.
    ''' </summary>
    Private UP_LEFT_X As Single
    Private UP_LEFT_Y As Single
    Private UP_RIGHT_X As Single
    Private UP_RIGHT_Y As Single

    Private 旧拡大率 As Single
    Private 旧コマ数 As Integer
    Private 旧透明度 As Single
    Private 旧行数 As Integer
    Private 旧左X As Integer
    Private 旧左Y As Integer
    Private 旧右X As Integer
    Private 旧右Y As Integer
    Private 旧幅 As Integer
    Private 旧高さ As Integer

    ''' <summary>
    ''' True only while CaptureFrameRect writes the snapshot.
    ''' </summary>
    Private 保存中 As Boolean = False
    ''' <summary>
    ''' True for the whole Worker_DoWork run; StartPlayback polls it so a new start never overlaps a
    ''' running loop.
    ''' </summary>
    Private スプライト処理中 As Boolean = False
    ''' <summary>
    ''' Start of the current worker run; the LayerCount limit in Worker_DoWork is measured in whole
    ''' seconds from here.
    ''' </summary>
    Private 前回動かし日時 As DateTime = Now
    ''' <summary>
    ''' Set by LocateTrackFolder; it is the source folder for CopyTrackFiles and コピー.
    ''' </summary>
    Public _trackDataFolder As String = ""
    ''' <summary>
    ''' Cursor anchor for マウス移動確認, -1 until the first sample. カーソル位置取得済み is never cleared in this
    ''' class, so the anchor stays the first position seen.
    ''' </summary>
    Private 開始カーソルX As Integer = -1
    Private 開始カーソルY As Integer = -1
    Private カーソル位置取得済み As Boolean = False

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加してください。

    End Sub

    Private Sub PlaybackForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Moves the position channel along CellTable for the current elapsed time, writes the two
    ''' mirrored points to AppState, then runs the three value channels. At the end of the table it
    ''' pins every channel to its last entry and sets AppState.IsLocked, which Worker_DoWork and
    ''' CaptureFrameRect react to.
    ''' </summary>
    Public Sub AdvanceAnimation()

        ' Both the worker loop and StartPlayback call this method; the flag makes an overlapping
        ' call return at once and is cleared on every exit path.
        If 動く時間処理済み = True Then Exit Sub '既に動かし中ならはじく

        動く時間処理済み = True

        現在日時 = Now
        Dim 数値 As Integer
        数値 = 現在日時.Millisecond + 現在日時.Second * 1000 + 現在日時.Minute * 60 * 1000 + 現在日時.Hour * 3600 * 1000
        ' When the start day and the current day differ, a constant offset is added before the
        ' start time is subtracted.
        If 動かし開始日時.Day <> 現在日時.Day Then 数値 = 数値 + &H5265C00

        Dim i As Integer

        Try

            Dim 規定ｲﾝﾃﾞｯｸｽ As Integer 'データ規定ｲﾝﾃﾞｯｸｽ
            Dim 差分ミリ秒 As Integer
            差分ミリ秒 = 数値 - 動かし開始タイムミリ秒
            _elapsedMillis = 差分ミリ秒

            Dim A As Single, B As Single
            Dim 旧終了テンポ As Single, 終了テンポ As Single
            Dim E As Single, F As Single
            Dim 該当あり As Boolean = False
            ' Advances AppState.SelectedIndex until elapsed time no longer exceeds the next cell's
            ' hold end. With cells whose Bottom/Height are 0/200, 700/800 and 1100/1100, elapsed
            ' 450 goes from -1 to 0 and stops there, because 450 ≤ 800. The index only moves
            ' forward, so the first tick after StartPlayback starts the search from -1.
            Do
                規定ｲﾝﾃﾞｯｸｽ = AppState.SelectedIndex + 0
                ' SelectedIndex starts at -1; clamping makes the current cell 0, so the first
                ' segment runs from cell 0 to cell 0.
                If 規定ｲﾝﾃﾞｯｸｽ < 0 Then 規定ｲﾝﾃﾞｯｸｽ = 0
                旧終了テンポ = SpriteData.CellTable(AppState.SelectedIndex + 1).Height
                終了テンポ = SpriteData.CellTable(AppState.SelectedIndex + 1).Bottom
                E = SpriteData.CellTable(規定ｲﾝﾃﾞｯｸｽ).Bottom
                F = SpriteData.CellTable(規定ｲﾝﾃﾞｯｸｽ).Height

                ' At exactly zero elapsed time the point is placed on cell 0 and the hold flag is
                ' set, so no interpolation is done this tick.
                If 差分ミリ秒 = 0 Then
                    AppState.OffsetX = _scaleX * SpriteData.CellTable(0).Left + _offsetX
                    AppState.OffsetY = _scaleY * SpriteData.CellTable(0).Top + _offsetY
                    ' Speed and Scale hold the mirror of the point about 100. For example A = 30
                    ' with _scaleX = 2 gives OffsetX 60 and Speed 140.
                    AppState.Speed = _scaleX * (100 - SpriteData.CellTable(0).Left) + _offsetX
                    AppState.Scale = _scaleY * (100 - SpriteData.CellTable(0).Top) + _offsetY

                    比率動く時間処理済み = True

                End If

                ' Passing a cell's hold end moves to the next segment and clears the hold flag, so
                ' the new segment starts by interpolating.
                If 差分ミリ秒 > 旧終了テンポ Then
                    比率動く時間処理済み = False
                    AppState.SelectedIndex = AppState.SelectedIndex + 1
                Else
                    該当あり = True
                    Exit Do
                End If
            Loop While AppState.SelectedIndex < SpriteData.CellTable.Length - 1

            ' Elapsed time is past the last cell. Every channel is pinned to its final entry and
            ' IsLocked is raised to tell the worker loop that this pass is over.
            If 該当あり = False Then
                AppState.OffsetX = _scaleX * SpriteData.CellTable(SpriteData.CellTable.Length - 1).Left + _offsetX
                AppState.OffsetY = _scaleY * SpriteData.CellTable(SpriteData.CellTable.Length - 1).Top + _offsetY
                AppState.Speed = _scaleX * (100 - SpriteData.CellTable(SpriteData.CellTable.Length - 1).Left) + _offsetX
                AppState.Scale = _scaleY * (100 - SpriteData.CellTable(SpriteData.CellTable.Length - 1).Top) + _offsetY

                ' Clamps each channel index to Length - 2 so that the index + 1 reads below land
                ' on the last entry; for a 4-entry BlockTable that is entry 3.
                If AppState.HoverIndex >= SpriteData.BlockTable.Length - 2 Then
                    AppState.HoverIndex = SpriteData.BlockTable.Length - 2
                End If
                If AppState.TickCounter >= SpriteData.SlotTable.Length - 2 Then
                    AppState.TickCounter = SpriteData.SlotTable.Length - 2
                End If
                If AppState.Depth >= SpriteData.FrameTable.Length - 2 Then
                    AppState.Depth = SpriteData.FrameTable.Length - 2
                End If

                AppState.Zoom = SpriteData.BlockTable(AppState.HoverIndex + 1).X
                AppState.FrameCount = SpriteData.SlotTable(AppState.TickCounter + 1).Width
                AppState.Opacity = SpriteData.SlotTable(AppState.TickCounter + 1).Width
                AppState.ColumnCount = SpriteData.FrameTable(AppState.Depth + 1).Height

                動かし中 = False
                AppState.IsPaused = False
                動く時間処理済み = False
                動かし中 = False
                AppState.IsPaused = False
                動く時間処理済み = False
                AppState.IsLocked = True
                Exit Sub
            End If

            ' Elapsed time has reached the next cell's arrival time, so the point is held on that
            ' cell for the rest of its hold.
            If 差分ミリ秒 >= 終了テンポ Then
                比率動く時間処理済み = True
            End If

            Try
                ' Once SelectedIndex reaches the last cell there is no next cell to interpolate
                ' toward, and the position stays as set above.
                If AppState.SelectedIndex >= SpriteData.CellTable.Length - 1 Then
                    Exit Try
                End If
                If 比率動く時間処理済み = False Then

                    Dim H As Single = 1
                    Try
                        ' Fraction of the travel time used so far, counted from the current cell's
                        ' hold end. With hold end F = 200, travel Right = 500 and elapsed 450, H =
                        ' (450 - 200) / 500 = 0.5.
                        H = (差分ミリ秒 - F) / SpriteData.CellTable(AppState.SelectedIndex + 1).Right
                    Catch ex As Exception
                        i = 0
                        ' ShowLabels = True is the only error signal in this class; every Catch
                        ' here sets it.
                        AppState.ShowLabels = True
                        H = 1
                    End Try
                    ' Linear blend between the current cell and the next, so H = 0.5 gives the
                    ' midpoint of their Left and Top.
                    A = SpriteData.CellTable(規定ｲﾝﾃﾞｯｸｽ).Left * (1 - H) + SpriteData.CellTable(AppState.SelectedIndex + 1).Left * H
                    B = SpriteData.CellTable(規定ｲﾝﾃﾞｯｸｽ).Top * (1 - H) + SpriteData.CellTable(AppState.SelectedIndex + 1).Top * H
                    AppState.OffsetX = _scaleX * A + _offsetX
                    AppState.OffsetY = _scaleY * B + _offsetY
                    AppState.Speed = _scaleX * (100 - A) + _offsetX
                    AppState.Scale = _scaleY * (100 - B) + _offsetY
                    旧動かし比率 = H

                Else

                    ' During the hold the point sits exactly on the next cell.
                    Dim H As Single = 1
                    A = SpriteData.CellTable(AppState.SelectedIndex + 1).Left * H
                    B = SpriteData.CellTable(AppState.SelectedIndex + 1).Top * H
                    AppState.OffsetX = _scaleX * A + _offsetX
                    AppState.OffsetY = _scaleY * B + _offsetY
                    AppState.Speed = _scaleX * (100 - A) + _offsetX
                    AppState.Scale = _scaleY * (100 - B) + _offsetY

                    H = 1 + (差分ミリ秒 - 旧終了テンポ) / SpriteData.CellTable(AppState.SelectedIndex + 1).Width
                    旧動かし比率 = H
                End If

            Catch ex As Exception
                i = 0
                AppState.ShowLabels = True
            End Try

            ' The channels run in a fixed order after the position is set. Each returns at once
            ' when its enable flag is cleared, so finished channels cost nothing.
            Try
                動かし横座標値代入()
                動かし縦座標値代入()
                動かし比率変更()

                Exit Try
            Catch ex As Exception
                i = 0
                AppState.ShowLabels = True
            End Try

        Catch ex As Exception
            i = 0
            AppState.ShowLabels = True
        End Try

        動く時間処理済み = False

    End Sub

    ''' <summary>
    ''' Writes the snapshot taken by CaptureFrameRect back into AppState's display fields, then runs
    ''' the cursor-distance check.
    ''' </summary>
    Public Sub RestoreState()
        Dim i As Integer
        Try
            AppState.Brightness = UP_LEFT_X
            AppState.Contrast = UP_LEFT_Y
            AppState.Tint = UP_RIGHT_X
            AppState.Blur = UP_RIGHT_Y
            AppState.Alpha = 旧拡大率
            AppState.StepIndex = 旧コマ数
            AppState.Rotation = 旧透明度
            ' The row count is scaled by ViewerState.PasteOpacity as a percentage, e.g. 200 rows
            ' at 50 gives 100. CaptureFrameRect's locked path writes it unscaled.
            AppState.Phase = CInt(旧行数 * ViewerState.PasteOpacity / 100.0F)
            AppState.Gamma = 旧左X
            AppState.Saturation = 旧左Y
            AppState.PaddingLeft = 旧右X
            AppState.PaddingTop = 旧右Y
            AppState.MinSize = 旧幅
            AppState.MaxSize = 旧高さ
        Catch ex As Exception
            i = 0
            AppState.ShowLabels = True
            ' Appends a marker character to AppState.LastMessage so this failure can be told apart
            ' from the others.
            AppState.LastMessage &= "4"
        End Try

        マウス移動確認()

    End Sub

    ''' <summary>
    ''' Computes the frame rectangle around the two mirrored points from zoom, AppState.MaxItems and
    ''' the image aspect ratio, and stores it with the current channel values as the snapshot. It
    ''' also publishes the snapshot directly when playback has locked at its end.
    ''' </summary>
    Public Sub CaptureFrameRect()

        ' Large layouts (300 columns or 200 rows or more) get ActionPriority 2; all others get 1.
        If ViewerState.LayoutColumns >= 300 Or ViewerState.LayoutRows >= 200 Then
            ViewerState.ActionPriority = 2
        Else
            ViewerState.ActionPriority = 1
        End If

        Dim 左X As Integer, 右X As Integer, 左Y As Integer, 右Y As Integer, 幅 As Integer, 高さ As Integer
        Dim i As Integer

        Try
            ' The multiplier is the smaller of SelectedIndex and PreviousIndex.
            Dim 倍率 As Integer = ViewerState.SelectedIndex
            If ViewerState.SelectedIndex >= ViewerState.PreviousIndex Then
                倍率 = ViewerState.PreviousIndex
            Else
                倍率 = ViewerState.SelectedIndex
            End If

            ' The longer image side gets the full size and the shorter one is scaled by the aspect
            ' ratio. For zoom 50, MaxItems 100, an 800×600 image and multiplier 200: width = 0.5 ×
            ' 1 × 1 × 200 = 100 and height = 0.5 × 1 × 0.75 × 200 = 75. Each corner is the point
            ' minus half the size.
            If _screenWidth >= _screenHeight Then
                幅 = CInt(AppState.Zoom / 100.0F * AppState.MaxItems / 100.0F * _screenWidth / _screenWidth * 倍率)
                高さ = CInt(AppState.Zoom / 100.0F * AppState.MaxItems / 100.0F * _screenHeight / _screenWidth * 倍率)
            Else
                幅 = CInt(AppState.Zoom / 100.0F * AppState.MaxItems / 100.0F * _screenWidth / _screenHeight * 倍率)
                高さ = CInt(AppState.Zoom / 100.0F * AppState.MaxItems / 100.0F * _screenHeight / _screenHeight * 倍率)
            End If

            左X = CInt(AppState.OffsetX - 幅 / 2)
            左Y = CInt(AppState.OffsetY - 高さ / 2)
            右X = CInt(AppState.Speed - 幅 / 2)
            右Y = CInt(AppState.Scale - 高さ / 2)
        Catch ex As Exception
            i = 0
            AppState.ShowLabels = True
        End Try

        保存中 = True

        Try
            ' If the size calculation failed, the corners and size saved here are whatever those
            ' locals held, which is zero when the first step threw.
            UP_LEFT_X = AppState.OffsetX
            UP_LEFT_Y = AppState.OffsetY
            UP_RIGHT_X = AppState.Speed
            UP_RIGHT_Y = AppState.Scale
            旧拡大率 = AppState.Zoom
            旧コマ数 = AppState.FrameCount
            旧透明度 = AppState.Opacity
            旧行数 = AppState.RowCount
            旧左X = 左X
            旧左Y = 左Y
            旧右X = 右X
            旧右Y = 右Y
            旧幅 = 幅
            旧高さ = 高さ
        Catch ex As Exception
            i = 0
            AppState.ShowLabels = True
        End Try

        ' IsLocked is set by AdvanceAnimation at the end of the track, so the final frame is
        ' pushed to the display fields without waiting for RestoreState.
        If AppState.IsLocked Then
            Try
                AppState.Brightness = UP_LEFT_X
                AppState.Contrast = UP_LEFT_Y
                AppState.Tint = UP_RIGHT_X
                AppState.Blur = UP_RIGHT_Y
                AppState.Alpha = 旧拡大率
                AppState.StepIndex = 旧コマ数
                AppState.Rotation = 旧透明度
                AppState.Phase = 旧行数
                AppState.Gamma = 旧左X
                AppState.Saturation = 旧左Y
                AppState.PaddingLeft = 旧右X
                AppState.PaddingTop = 旧右Y
                AppState.MinSize = 旧幅
                AppState.MaxSize = 旧高さ
            Catch ex As Exception
                i = 0
                AppState.ShowLabels = True
            End Try
        End If

        保存中 = False

    End Sub

    ''' <summary>
    ''' Zoom channel. It finds the BlockTable segment for the elapsed time and writes the
    ''' interpolated or held X value to AppState.Zoom, using AppState.HoverIndex as its forward-only
    ''' position.
    ''' </summary>
    Private Sub 動かし横座標値代入()

        ' Cleared by this method at the table's end and set again only by StartPlayback or
        ' 動かし設定直後.
        If Not 動く時間指示済み Then Exit Sub

        現在日時 = Now
        Dim 規定ｲﾝﾃﾞｯｸｽ As Integer
        ' Same clock as AdvanceAnimation, with 86400000 (24 × 3600 × 1000 ms) added when the day
        ' has changed since the start.
        Dim 数値 As Integer = 現在日時.Millisecond + 現在日時.Second * 1000 + 現在日時.Minute * 60 * 1000 + 現在日時.Hour * 3600 * 1000
        If 動かし開始日時.Day <> 現在日時.Day Then
            数値 = 数値 + 86400000
        End If
        Dim 差分ミリ秒 As Integer = 数値 - 動かし開始タイムミリ秒

        Dim E As Single, F As Single, 終了テンポ As Single, 旧終了テンポ As Single
        Dim 該当あり As Boolean = False
        ' Same forward search as in AdvanceAnimation, over BlockTable. FrameCount is an entry's
        ' hold end and OffsetY its arrival time, both cumulative values from BuildCurveTables.
        Do
            規定ｲﾝﾃﾞｯｸｽ = AppState.HoverIndex + 0
            If 規定ｲﾝﾃﾞｯｸｽ < 0 Then 規定ｲﾝﾃﾞｯｸｽ = 0
            ' The loop is left without a match here, which ends this channel below.
            If AppState.HoverIndex >= SpriteData.BlockTable.Length - 1 Then Exit Do

            旧終了テンポ = SpriteData.BlockTable(AppState.HoverIndex + 1).FrameCount
            終了テンポ = SpriteData.BlockTable(AppState.HoverIndex + 1).OffsetY
            E = SpriteData.BlockTable(規定ｲﾝﾃﾞｯｸｽ).OffsetY
            F = SpriteData.BlockTable(規定ｲﾝﾃﾞｯｸｽ).FrameCount

            ' At time zero, or before the first entry, Zoom starts at the first block's X and is
            ' treated as held.
            If 差分ミリ秒 = 0 Or AppState.HoverIndex < 0 Then
                AppState.Zoom = SpriteData.BlockTable(0).X
                移動する時間処理済み = True
            End If

            If 差分ミリ秒 > 旧終了テンポ Then
                移動する時間処理済み = False
                AppState.HoverIndex = AppState.HoverIndex + 1
            Else
                該当あり = True
                Exit Do
            End If
        Loop While AppState.HoverIndex < SpriteData.BlockTable.Length - 1

        ' Past the last block, Zoom stays at the final X and the channel switches itself off.
        If 該当あり = False Then
            AppState.Zoom = SpriteData.BlockTable(SpriteData.BlockTable.Length - 1).X
            動く時間指示済み = False
            Exit Sub
        End If

        If 差分ミリ秒 >= 終了テンポ Then
            移動する時間処理済み = True
        End If

        ' Interpolating case. For X values 100 then 200, hold end 100, ramp OffsetX 400 and
        ' elapsed 300: H = (300 - 100) / 400 = 0.5, so Zoom = 150.
        If 移動する時間処理済み = False Then
            Dim H As Single = 1
            Dim 値 As Single
            Try
                ' If this division throws, H keeps 1 and the target value is used.
                H = (差分ミリ秒 - F) / SpriteData.BlockTable(AppState.HoverIndex + 1).OffsetX
            Catch ex As Exception
            End Try
            ' H of 1 or more gives the next block's X exactly, so overshoot never goes past the
            ' target.
            If AppState.HoverIndex < 0 Then
                値 = SpriteData.BlockTable(0).X
            ElseIf H >= 1 Then
                値 = SpriteData.BlockTable(AppState.HoverIndex).X * 0 + SpriteData.BlockTable(AppState.HoverIndex + 1).X * 1
            Else
                値 = SpriteData.BlockTable(AppState.HoverIndex).X * (1 - H) + SpriteData.BlockTable(AppState.HoverIndex + 1).X * H
            End If
            AppState.Zoom = 値
        Else
            ' Held case: Zoom equals the next block's X until the hold ends.
            Dim H As Single = 1
            AppState.Zoom = SpriteData.BlockTable(AppState.HoverIndex + 1).X * H
            If AppState.HoverIndex >= SpriteData.BlockTable.Length - 1 Then
                AppState.Zoom = SpriteData.BlockTable(SpriteData.BlockTable.Length - 1).X
            Else
                Dim 次値 As Single
                If AppState.HoverIndex >= 0 Then
                    次値 = SpriteData.BlockTable(AppState.HoverIndex + 1).X
                Else
                    次値 = 0
                End If
            End If
            H = 1 + (差分ミリ秒 - 旧終了テンポ) / SpriteData.BlockTable(AppState.HoverIndex + 1).FrameIndex
        End If

    End Sub

    ''' <summary>
    ''' Frame count and opacity channel. It follows SlotTable with AppState.TickCounter as its
    ''' forward-only position and writes both AppState.FrameCount (rounded) and AppState.Opacity
    ''' from the same value.
    ''' </summary>
    Private Sub 動かし縦座標値代入()

        If Not 比率動く時間指示済み Then Exit Sub

        現在日時 = Now
        Dim 規定ｲﾝﾃﾞｯｸｽ As Integer
        Dim 数値 As Integer = 現在日時.Millisecond + 現在日時.Second * 1000 + 現在日時.Minute * 60 * 1000 + 現在日時.Hour * 3600 * 1000
        If 動かし開始日時.Day <> 現在日時.Day Then
            数値 = 数値 + 86400000
        End If
        Dim 差分ミリ秒 As Integer = 数値 - 動かし開始タイムミリ秒

        Dim E As Single, F As Single, 終了テンポ As Single, 旧終了テンポ As Single
        Dim 該当あり As Boolean = False
        Do
            規定ｲﾝﾃﾞｯｸｽ = AppState.TickCounter + 0
            If 規定ｲﾝﾃﾞｯｸｽ < 0 Then 規定ｲﾝﾃﾞｯｸｽ = 0
            ' The loop is left unmatched at the last slot, which ends the channel below.
            If AppState.TickCounter >= SpriteData.SlotTable.Length - 1 Then Exit Do

            旧終了テンポ = SpriteData.SlotTable(AppState.TickCounter + 1).FrameCount
            終了テンポ = SpriteData.SlotTable(AppState.TickCounter + 1).OffsetY
            E = SpriteData.SlotTable(規定ｲﾝﾃﾞｯｸｽ).OffsetY
            F = SpriteData.SlotTable(規定ｲﾝﾃﾞｯｸｽ).FrameCount

            ' At time zero, or before the first slot, both outputs start from the first slot's
            ' cumulative value.
            If 差分ミリ秒 = 0 Or AppState.TickCounter < 0 Then
                AppState.FrameCount = SpriteData.SlotTable(0).Width
                AppState.Opacity = SpriteData.SlotTable(0).Width
                順番変更処理済み = True
            End If

            If 差分ミリ秒 > 旧終了テンポ Then
                順番変更処理済み = False
                AppState.TickCounter = AppState.TickCounter + 1
            Else
                該当あり = True
                Exit Do
            End If
        Loop While AppState.TickCounter < SpriteData.SlotTable.Length - 1

        ' Past the last slot, both outputs hold the final cumulative value and the channel
        ' switches itself off.
        If 該当あり = False Then
            AppState.FrameCount = SpriteData.SlotTable(SpriteData.SlotTable.Length - 1).Width
            AppState.Opacity = SpriteData.SlotTable(SpriteData.SlotTable.Length - 1).Width
            比率動く時間指示済み = False
            Exit Sub
        End If

        If 差分ミリ秒 >= 終了テンポ Then
            順番変更処理済み = True
        End If

        ' Width is the running total of Y from BuildCurveTables, so the current total plus H times
        ' the next step is a linear blend. For Y = 10, 20, Width is 10, 30, and H = 0.5 gives 10 +
        ' 20 × 0.5 = 20.
        If 順番変更処理済み = False Then
            Dim H As Single = 1
            Dim 値 As Single
            Try
                ' If this division throws, H stays 1 and the full next step is added.
                H = (差分ミリ秒 - F) / SpriteData.SlotTable(AppState.TickCounter + 1).OffsetX
            Catch ex As Exception
                Dim i As Integer = 0
            End Try
            If AppState.TickCounter < 0 Then
                値 = SpriteData.SlotTable(0).Width
            ElseIf H >= 1 Then
                値 = SpriteData.SlotTable(AppState.TickCounter).Width + SpriteData.SlotTable(AppState.TickCounter + 1).Y * 1
            Else
                値 = SpriteData.SlotTable(AppState.TickCounter).Width + SpriteData.SlotTable(AppState.TickCounter + 1).Y * H
            End If
            ' CInt rounds halves to even, so 20.5 becomes 20 in FrameCount while Opacity keeps
            ' 20.5.
            AppState.FrameCount = CInt(値)
            AppState.Opacity = 値
        Else
            ' Held case: both outputs take the next slot's cumulative value, or the last slot's
            ' when the index is already at the end.
            Dim H As Single = 1
            Dim 次値 As Single
            If AppState.TickCounter >= SpriteData.SlotTable.Length - 1 Then
                AppState.FrameCount = SpriteData.SlotTable(SpriteData.SlotTable.Length - 1).Width
                AppState.Opacity = SpriteData.SlotTable(SpriteData.SlotTable.Length - 1).Width
                次値 = SpriteData.SlotTable(SpriteData.SlotTable.Length - 1).Width
            ElseIf AppState.TickCounter >= 0 Then
                次値 = SpriteData.SlotTable(AppState.TickCounter + 1).Width
            Else
                次値 = 0
            End If
            AppState.FrameCount = CInt(次値)
            AppState.Opacity = 次値
            H = 1 + (差分ミリ秒 - 旧終了テンポ) / SpriteData.SlotTable(AppState.TickCounter + 1).FrameIndex
        End If

    End Sub

    ''' <summary>
    ''' Column-count channel. It follows FrameTable with AppState.Depth, interpolates Height into
    ''' AppState.ColumnCount, clamps the result to 5..100 and derives AppState.RowCount from it.
    ''' </summary>
    Private Sub 動かし比率変更()
        Dim 次値 As Single

        If Not 移動する時間指示済み Then Exit Sub

        現在日時 = Now
        Dim 規定ｲﾝﾃﾞｯｸｽ As Integer
        Dim 数値 As Integer = 現在日時.Millisecond + 現在日時.Second * 1000 + 現在日時.Minute * 60 * 1000 + 現在日時.Hour * 3600 * 1000
        If 動かし開始日時.Day <> 現在日時.Day Then
            数値 = 数値 + 86400000
        End If
        Dim 差分ミリ秒 As Integer = 数値 - 動かし開始タイムミリ秒

        Dim E As Single, F As Single, 終了テンポ As Single, 旧終了テンポ As Single
        Dim 該当あり As Boolean = False
        Do
            規定ｲﾝﾃﾞｯｸｽ = AppState.Depth + 0
            If 規定ｲﾝﾃﾞｯｸｽ < 0 Then 規定ｲﾝﾃﾞｯｸｽ = 0
            ' The loop is left unmatched at the last entry, which ends the channel below.
            If AppState.Depth >= SpriteData.FrameTable.Length - 1 Then Exit Do

            旧終了テンポ = SpriteData.FrameTable(AppState.Depth + 1).FrameCount
            終了テンポ = SpriteData.FrameTable(AppState.Depth + 1).OffsetY
            E = SpriteData.FrameTable(規定ｲﾝﾃﾞｯｸｽ).OffsetY
            F = SpriteData.FrameTable(規定ｲﾝﾃﾞｯｸｽ).FrameCount

            ' At time zero, or before the first entry, the column count starts at the first
            ' entry's Height.
            If 差分ミリ秒 = 0 Or AppState.Depth < 0 Then
                AppState.ColumnCount = SpriteData.FrameTable(0).Height
                拡縮変更処理済み = True
            End If

            If 差分ミリ秒 > 旧終了テンポ Then
                拡縮変更処理済み = False
                AppState.Depth = AppState.Depth + 1
            Else
                該当あり = True
                Exit Do
            End If
        Loop While AppState.Depth < SpriteData.FrameTable.Length - 1

        ' Past the last entry, the final Height is kept and the channel switches itself off. The
        ' exit skips the clamp and RowCount update at the end of this method.
        If 該当あり = False Then
            AppState.ColumnCount = SpriteData.FrameTable(SpriteData.FrameTable.Length - 1).Height
            移動する時間指示済み = False
            Exit Sub
        End If

        If 差分ミリ秒 >= 終了テンポ Then
            拡縮変更処理済み = True
        End If

        ' Interpolating case, the same as the Zoom channel but on Height. For 20 then 60 at H =
        ' 0.25 it gives 30.
        If 拡縮変更処理済み = False Then
            Dim H As Single = 1
            Dim 値 As Single
            Try
                ' If this division throws, H stays 1 and the next Height is used.
                H = (差分ミリ秒 - F) / SpriteData.FrameTable(AppState.Depth + 1).OffsetX
            Catch ex As Exception
            End Try
            If AppState.Depth < 0 Then
                値 = SpriteData.FrameTable(0).Height
            ElseIf H >= 1 Then
                値 = SpriteData.FrameTable(AppState.Depth).Height * 0 + SpriteData.FrameTable(AppState.Depth + 1).Height * 1
            Else
                値 = SpriteData.FrameTable(AppState.Depth).Height * (1 - H) + SpriteData.FrameTable(AppState.Depth + 1).Height * H
            End If
            AppState.ColumnCount = CInt(値)
        Else
            ' Held case: the column count takes the next entry's Height.
            Dim H As Single = 1
            If AppState.Depth >= SpriteData.FrameTable.Length - 1 Then
                AppState.ColumnCount = SpriteData.FrameTable(SpriteData.FrameTable.Length - 1).Height
            ElseIf AppState.Depth >= 0 Then
                次値 = SpriteData.FrameTable(AppState.Depth + 1).Height
            Else
                次値 = 0
                次値 = SpriteData.FrameTable(0).Height
            End If
            AppState.ColumnCount = CInt(次値)
            H = 1 + (差分ミリ秒 - 旧終了テンポ) / SpriteData.FrameTable(AppState.Depth + 1).FrameIndex
        End If

        ' The clamp keeps ColumnCount between 5 and 100 whatever the table holds.
        If AppState.ColumnCount < 5 Then
            AppState.ColumnCount = 5
        End If
        If AppState.ColumnCount > 100 Then
            AppState.ColumnCount = 100
        End If
        ' RowCount maps the 0..100 column count onto 0..255, e.g. 50 gives CInt(127.5) = 128,
        ' since halves round to even.
        AppState.RowCount = CInt(AppState.ColumnCount / 100 * 255)

    End Sub

    ''' <summary>
    ''' Restarts playback from time zero. It stops any running worker, captures the image size,
    ''' resets the clock and all four channel indices, draws the first frame, and starts the worker
    ''' when AppState.IsVisible is set.
    ''' </summary>
    Public Sub StartPlayback()

        ' Stops a running worker loop and waits for it to finish before the shared state is reset.
        If Worker.IsBusy Then
            ' CancelAsync throws when the worker does not support cancellation, so support is
            ' switched on first.
            Worker.WorkerSupportsCancellation = True
            Worker.CancelAsync()
        End If
        ' Waits for the worker to actually leave its loop before shared state is reset. DoEvents
        ' keeps the UI responsive during the 30 ms polls.
        Do While スプライト処理中 OrElse Worker.IsBusy
            Application.DoEvents()
            System.Threading.Thread.Sleep(30)
        Loop

        ' Captured once per start; CaptureFrameRect's aspect-ratio maths uses these values.
        _screenWidth = ViewerState.ImageHover.Width
        _screenHeight = ViewerState.ImageHover.Height

        ' IsLocked is cleared so CaptureFrameRect stops publishing the old final frame.
        AppState.IsLocked = False
        AppState.ErrorCode = 1
        AppState.IsDirty = True

        動かし開始日時 = Now
        現在日時 = Now
        動かし開始タイムミリ秒 = 動かし開始日時.Millisecond + 動かし開始日時.Second * 1000 + 動かし開始日時.Minute * 60 * 1000 + 動かし開始日時.Hour * 3600 * 1000

        ' -1 means "before the first entry" for every channel; each search loop clamps its reading
        ' index to 0 and moves forward from here.
        AppState.SelectedIndex = -1
        AppState.HoverIndex = -1
        AppState.TickCounter = -1
        AppState.Depth = -1

        動く時間指示済み = True
        比率動く時間指示済み = True
        移動する時間指示済み = True

        比率動く時間処理済み = False
        AppState.IsPaused = True
        動く時間処理済み = False

        ' One immediate tick so the first frame is drawn before the worker's first 10 ms sleep.
        AdvanceAnimation()
        CaptureFrameRect()

        ' When AppState.IsVisible is False, only this single frame is drawn and nothing keeps
        ' ticking.
        If AppState.IsVisible Then
            Worker.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Rewinds the clock, indices and channel flags for another pass of the same tables, without
    ''' touching the worker. Worker_DoWork calls it between repeats.
    ''' </summary>
    Private Sub 動かし設定直後()

        動かし開始日時 = Now
        現在日時 = Now
        動かし開始タイムミリ秒 = 動かし開始日時.Millisecond + 動かし開始日時.Second * 1000 + 動かし開始日時.Minute * 60 * 1000 + 動かし開始日時.Hour * 3600 * 1000

        AppState.SelectedIndex = -1
        AppState.HoverIndex = -1
        AppState.TickCounter = -1
        AppState.Depth = -1

        動く時間指示済み = True
        比率動く時間指示済み = True
        移動する時間指示済み = True

        比率動く時間処理済み = False
        AppState.IsPaused = True
        動く時間処理済み = False
        AppState.IsLocked = False

    End Sub

    ''' <summary>
    ''' Worker loop: one tick every 10 ms until cancelled or until a finished pass meets one of the
    ''' stop conditions. A finished pass is marked by IsLocked and rewinds through 動かし設定直後.
    ''' </summary>
    Private Sub Worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Worker.DoWork

        スプライト処理中 = True

        動かし開始日時 = Now
        前回動かし日時 = Now

        ' Only the start date, used for the day-change check, is refreshed here; the millisecond
        ' base set by StartPlayback is kept.
        Do

            System.Threading.Thread.Sleep(10)

            ' StartPlayback sets the cancellation request and waits on スプライト処理中, which is cleared
            ' below.
            If Worker.CancellationPending Then Exit Do

            AdvanceAnimation()
            CaptureFrameRect()

            ' The grid is hidden on every tick while playing.
            AppState.ShowGrid = False

            ' Still mid-pass, so it keeps ticking. The checks below run only after
            ' AdvanceAnimation has locked at the end of the track.
            If AppState.IsLocked = False Then
                Continue Do
            End If

            ' Without paste layering, playback stops after one pass.
            If ViewerState.IsPasteLayered = False Then
                Exit Do
            End If

            ' A positive LayerIndex counts the remaining passes, e.g. 3 allows three passes. Zero
            ' or less puts no limit on the count.
            If ViewerState.LayerIndex > 0 Then
                ViewerState.LayerIndex = ViewerState.LayerIndex - 1
                If ViewerState.LayerIndex <= 0 Then
                    Exit Do
                End If
            End If
            ' A positive LayerCount limits the total run to that many whole seconds since the
            ' worker started.
            If ViewerState.LayerCount > 0 Then
                Dim 比較秒数 As Long = DateDiff(DateInterval.Second, 前回動かし日時, Now)
                If 比較秒数 >= ViewerState.LayerCount Then
                    Exit Do
                End If
            End If

            動かし設定直後()
        Loop

        ' A final capture so the snapshot matches the state the loop stopped on.
        CaptureFrameRect()

        スプライト処理中 = False

    End Sub

    ''' <summary>
    ''' Converts each table's per-entry durations into cumulative times. It then tags every
    ''' BlockTable, SlotTable and FrameTable entry with the CellTable segment its start and end
    ''' times fall in, and computes the entry's start and end positions along the path. It must run
    ''' after LoadTrackFile and before StartPlayback.
    ''' </summary>
    Public Sub BuildCurveTables()
        Dim 時開始 As Integer
        Dim r As Rectangle = App.Settings.Core.SystemInfo.Screen.Bounds

        _scaleX = CSng(ViewerState.CurrentIndex / 100)
        _scaleY = CSng(ViewerState.TotalCount / 100)

        _offsetX = 20 'px　テスト用
        _offsetY = 20 'px　テスト用

        ' These are the values that remain; the pairs assigned above are overwritten here.
        _scaleX = CSng(ViewerState.SelectedIndex / 100)
        _scaleY = CSng(ViewerState.PreviousIndex / 100)

        _offsetX = 0
        _offsetY = 0

        時開始 = 0
        Dim i As Integer
        ' For each cell, Right is the travel time to it and Width its hold time. Bottom becomes
        ' the arrival time and Height the hold end. Right 0, 500, 300 with Width 200, 100, 0 gives
        ' 0/200, 700/800 and 1100/1100.
        For i = 0 To SpriteData.CellTable.Length - 1
            時開始 = 時開始 + SpriteData.CellTable(i).Right
            SpriteData.CellTable(i).Bottom = 時開始
            時開始 = 時開始 + SpriteData.CellTable(i).Width
            SpriteData.CellTable(i).Height = 時開始
        Next

        時開始 = 0
        Dim j As Integer, k As Integer
        Dim 区間開始 As Integer
        Dim 前終了 As Integer, 次開始 As Integer, 次終了 As Integer, 最終終了 As Integer
        ' The same cumulative scheme for blocks: OffsetX is the ramp time and FrameIndex the hold
        ' time. OffsetY becomes the arrival time (区間開始) and FrameCount the hold end (時開始).
        For j = 0 To SpriteData.BlockTable.Length - 1
            時開始 = 時開始 + SpriteData.BlockTable(j).OffsetX
            SpriteData.BlockTable(j).OffsetY = 時開始
            区間開始 = 時開始
            時開始 = 時開始 + SpriteData.BlockTable(j).FrameIndex
            SpriteData.BlockTable(j).FrameCount = 時開始

            ' Each cell k defines two disjoint windows, its travel gap (k's hold end, k+1's
            ' arrival] and k+1's hold (arrival, hold end]. Successive k cover the timeline without
            ' overlap, so at most one window matches a given time, and each case names k+1 as the
            ' cell involved.
            For k = 0 To SpriteData.CellTable.Length - 1 '経過動き時間に該当するデータコマをﾃﾞｰﾀ番号にﾀｸﾞ付与
                最終終了 = SpriteData.CellTable(SpriteData.CellTable.Length - 1).Height
                前終了 = SpriteData.CellTable(k + 0).Height
                If k <= SpriteData.CellTable.Length - 2 Then
                    次開始 = SpriteData.CellTable(k + 1).Bottom
                    次終了 = SpriteData.CellTable(k + 1).Height
                Else
                    次開始 = 最終終了
                    次終了 = 最終終了
                End If
                With SpriteData.BlockTable(j)
                    ' A start time of zero marks the block as starting at the origin with no cell
                    ' tag.
                    If 区間開始 = 0 Then
                        .IsSolid = True
                        .Delay = 0
                        .IsVisible = False
                    ElseIf 前終了 < 区間開始 And 区間開始 <= 次開始 Then
                        .Delay = k + 1
                        .IsVisible = False
                        .IsSolid = False
                    ElseIf 次開始 < 区間開始 And 区間開始 <= 次終了 Then
                        .Delay = k + 1
                        .IsVisible = True
                        .IsSolid = False
                    ElseIf 最終終了 < 区間開始 Then
                        .Delay = SpriteData.CellTable.Length - 1
                        .IsVisible = True
                        .IsSolid = True
                    End If

                    ' The same classification for the block's end time, stored in Layer, IsFlipped
                    ' and IsAnimated. Setting k to 10000 ends the cell loop early when the end
                    ' time is zero.
                    If 時開始 = 0 Then
                        .IsAnimated = True
                        .Layer = 0
                        .IsFlipped = False
                        k = 10000
                    ElseIf 前終了 < 時開始 And 時開始 <= 次開始 Then
                        .Layer = k + 1
                        .IsFlipped = False
                        .IsAnimated = False
                    ElseIf 次開始 < 時開始 And 時開始 <= 次終了 Then
                        .Layer = k + 1
                        .IsFlipped = True
                        .IsAnimated = False
                    ElseIf 最終終了 < 時開始 Then
                        .Layer = SpriteData.CellTable.Length - 1
                        .IsFlipped = True
                        .IsAnimated = True
                    End If
                End With
            Next
        Next

        Dim 始点X As Integer, 始点Y As Integer, 終点X As Integer, 終点Y As Integer
        Dim p As Integer
        ' The start point is interpolated at the block's arrival time and the end point at its
        ' hold end; both are stored as Integers.
        For p = 0 To SpriteData.BlockTable.Length - 1
            ComputeTrackCoordinates(2, p, 始点X, 始点Y)
            DispatchTrackValues(2, p, 終点X, 終点Y)
            With SpriteData.BlockTable(p)
                .ScaleX = 始点X
                .ScaleY = 始点Y
                .Angle = 終点X
                .Opacity = 終点Y
            End With
        Next

        時開始 = 0
        時開始 = 0
        Dim s As Integer
        ' SlotTable's Width becomes the running total of its Y steps, which 動かし縦座標値代入 blends
        ' between.
        For s = 0 To SpriteData.SlotTable.Length - 1
            時開始 = 時開始 + SpriteData.SlotTable(s).Y
            SpriteData.SlotTable(s).Width = 時開始
        Next

        時開始 = 0
        Dim s2 As Integer, k2 As Integer
        Dim 区間開始2 As Integer, 確認2 As Integer
        Dim 前終了2 As Integer, 次開始2 As Integer, 次終了2 As Integer, 最終終了2 As Integer
        ' Same timing and cell classification as for BlockTable.
        For s2 = 0 To SpriteData.SlotTable.Length - 1
            時開始 = 時開始 + SpriteData.SlotTable(s2).OffsetX
            SpriteData.SlotTable(s2).OffsetY = 時開始
            区間開始2 = 時開始
            時開始 = 時開始 + SpriteData.SlotTable(s2).FrameIndex
            SpriteData.SlotTable(s2).FrameCount = 時開始

            If s2 = 6 Then
                確認2 = 0
            End If

            For k2 = 0 To SpriteData.CellTable.Length - 1
                最終終了2 = SpriteData.CellTable(SpriteData.CellTable.Length - 1).Height
                前終了2 = SpriteData.CellTable(k2 + 0).Height
                If k2 <= SpriteData.CellTable.Length - 2 Then
                    次開始2 = SpriteData.CellTable(k2 + 1).Bottom
                    次終了2 = SpriteData.CellTable(k2 + 1).Height
                Else
                    次開始2 = 最終終了2
                    次終了2 = 最終終了2
                End If
                With SpriteData.SlotTable(s2)
                    If 区間開始2 = 0 Then
                        .IsSolid = True
                        .Delay = 0
                        .IsVisible = False
                    ElseIf 前終了2 < 区間開始2 And 区間開始2 <= 次開始2 Then
                        .Delay = k2 + 1
                        .IsVisible = False
                        .IsSolid = False
                    ElseIf 次開始2 < 区間開始2 And 区間開始2 <= 次終了2 Then
                        .Delay = k2 + 1
                        .IsVisible = True
                        .IsSolid = False
                    ElseIf 最終終了2 < 区間開始2 Then
                        .Delay = SpriteData.CellTable.Length - 1
                        .IsVisible = True
                        .IsSolid = True
                    End If

                    If 時開始 = 0 Then
                        .IsAnimated = True
                        .Layer = 0
                        .IsFlipped = False
                        k2 = 10000
                    ElseIf 前終了2 < 時開始 And 時開始 <= 次開始2 Then
                        .Layer = k2 + 1
                        .IsFlipped = False
                        .IsAnimated = False
                    ElseIf 次開始2 < 時開始 And 時開始 <= 次終了2 Then
                        .Layer = k2 + 1
                        .IsFlipped = True
                        .IsAnimated = False
                    ElseIf 最終終了2 < 時開始 Then
                        .Layer = SpriteData.CellTable.Length - 1
                        .IsFlipped = True
                        .IsAnimated = True
                    End If
                End With
            Next
        Next

        Dim 始点X2 As Integer, 始点Y2 As Integer, 終点X2 As Integer, 終点Y2 As Integer
        Dim p2 As Integer
        For p2 = 0 To SpriteData.SlotTable.Length - 1
            ComputeTrackCoordinates(3, p2, 始点X2, 始点Y2)
            DispatchTrackValues(3, p2, 終点X2, 終点Y2)
            With SpriteData.SlotTable(p2)
                .ScaleX = 始点X2
                .ScaleY = 始点Y2
                .Angle = 終点X2
                .Opacity = 終点Y2
            End With
        Next

        時開始 = 0
        Dim f As Integer, k3 As Integer
        Dim 区間開始3 As Integer, 確認3 As Integer
        Dim 前終了3 As Integer, 次開始3 As Integer, 次終了3 As Integer, 最終終了3 As Integer
        ' Same timing and classification for FrameTable, although some flags are assigned
        ' differently in the zero and past-end cases.
        For f = 0 To SpriteData.FrameTable.Length - 1
            時開始 = 時開始 + SpriteData.FrameTable(f).OffsetX
            SpriteData.FrameTable(f).OffsetY = 時開始
            区間開始3 = 時開始
            時開始 = 時開始 + SpriteData.FrameTable(f).FrameIndex
            SpriteData.FrameTable(f).FrameCount = 時開始

            For k3 = 0 To SpriteData.CellTable.Length - 1
                If f >= 10 And k3 >= 9 Then
                    確認3 = 0
                End If
                最終終了3 = SpriteData.CellTable(SpriteData.CellTable.Length - 1).Height
                前終了3 = SpriteData.CellTable(k3 + 0).Height
                If k3 <= SpriteData.CellTable.Length - 2 Then
                    次開始3 = SpriteData.CellTable(k3 + 1).Bottom
                    次終了3 = SpriteData.CellTable(k3 + 1).Height
                Else
                    次開始3 = 最終終了3
                    次終了3 = 最終終了3
                End If
                With SpriteData.FrameTable(f)
                    If 区間開始3 = 0 Then
                        .Delay = 0
                        .IsSolid = True
                    ElseIf 前終了3 < 区間開始3 And 区間開始3 <= 次開始3 Then
                        .Delay = k3 + 1
                        .IsVisible = False
                        .IsSolid = False
                    ElseIf 次開始3 < 区間開始3 And 区間開始3 <= 次終了3 Then
                        .Delay = k3 + 1
                        .IsVisible = True
                        .IsSolid = False
                    ElseIf 最終終了3 < 区間開始3 Then
                        .Delay = SpriteData.CellTable.Length - 1
                        .Delay = k3 + 1
                        .IsSolid = True
                    End If

                    If 時開始 = 0 Then
                        .IsAnimated = True
                        .Layer = 0
                    ElseIf 前終了3 < 時開始 And 時開始 <= 次開始3 Then
                        .Layer = k3 + 1
                        .IsFlipped = False
                        .IsAnimated = False
                    ElseIf 次開始3 < 時開始 And 時開始 <= 次終了3 Then
                        .Layer = k3 + 1
                        .IsFlipped = True
                        .IsAnimated = False
                    ElseIf 最終終了3 < 時開始 Then
                        .Layer = SpriteData.CellTable.Length - 1
                        .IsAnimated = True
                    End If
                End With
            Next
        Next

        Dim 始点X3 As Integer, 始点Y3 As Integer, 終点X3 As Integer, 終点Y3 As Integer
        Dim p3 As Integer
        ' Start and end points for each FrameTable entry, as for the other two tables.
        For p3 = 0 To SpriteData.FrameTable.Length - 1
            ComputeTrackCoordinates(4, p3, 始点X3, 始点Y3)
            DispatchTrackValues(4, p3, 終点X3, 終点Y3)
            With SpriteData.FrameTable(p3)
                .ScaleX = 始点X3
                .ScaleY = 始点Y3
                .Angle = 終点X3
                .Opacity = 終点Y3
            End With
        Next

    End Sub

    ''' <summary>
    ''' Selects the table by kind (2 BlockTable, 3 SlotTable, 4 FrameTable) and returns the entry's
    ''' start position on the CellTable path. Other kinds leave x and y unchanged.
    ''' </summary>
    Public Sub ComputeTrackCoordinates(ByVal kind As Integer, ByRef index As Integer, ByRef x As Integer, ByRef y As Integer)
        If kind = 2 Then
            開始点補間(index, SpriteData.BlockTable, x, y)
        ElseIf kind = 3 Then
            開始点補間(index, SpriteData.SlotTable, x, y)
        ElseIf kind = 4 Then
            開始点補間(index, SpriteData.FrameTable, x, y)
        End If
    End Sub

    ''' <summary>
    ''' Same table selection as ComputeTrackCoordinates, but returns the position at the entry's
    ''' hold end.
    ''' </summary>
    Public Sub DispatchTrackValues(ByVal kind As Integer, ByRef index As Integer, ByRef x As Integer, ByRef y As Integer)
        If kind = 2 Then
            終了点補間(index, SpriteData.BlockTable, x, y)
        ElseIf kind = 3 Then
            終了点補間(index, SpriteData.SlotTable, x, y)
        ElseIf kind = 4 Then
            終了点補間(index, SpriteData.FrameTable, x, y)
        End If
    End Sub

    ''' <summary>
    ''' Finds where on the CellTable path the position is at the entry's arrival time (OffsetY). It
    ''' snaps to the nearer cell outside the travel gap and blends linearly inside it. Integer
    ''' arguments from ComputeTrackCoordinates come back converted from these Single values.
    ''' </summary>
    Private Sub 開始点補間(ByRef index As Integer, ByRef 表 As SpriteData.BlockInfo(), ByRef 座標X As Single, ByRef 座標Y As Single)
        Dim 位置 As Integer = index
        If 位置 < 0 Then
            位置 = 0
        End If

        Dim 大きさ As Single
        Dim 前番号 As Integer, 次番号 As Integer
        ' The entry's arrival time is the moment being located.
        Dim 時刻 As Integer = 表(位置).OffsetY
        大きさ = CSng(表(位置).X / 5 + 10)

        前番号 = 0
        ' Delay holds k+1 from BuildCurveTables, so Delay - 1 is the cell whose hold ends before
        ' that moment. The checks below fall back to the previous entry's tag when that gives -1,
        ' then clamp into CellTable's range.
        If index >= 1 Then
            前番号 = 表(位置 - 1 + 1).Delay - 1
        End If
        If 位置 > 表.Length - 1 And 前番号 < 0 Then
            前番号 = 表(位置 - 1).Delay - 1
        End If
        If 位置 < 表.Length - 1 And 位置 >= 1 And 前番号 < 0 Then
            前番号 = 表(位置 - 1).Delay - 1
        End If
        If 位置 >= 表.Length - 1 And 前番号 < 0 Then
            前番号 = 表(表.Length - 1).Delay - 1
        End If
        If 前番号 < 0 Then
            前番号 = 0
        End If
        If 前番号 > SpriteData.CellTable.Length - 1 Then
            前番号 = SpriteData.CellTable.Length - 1
        End If

        ' 前終了 is the earlier cell's hold end and 次開始 the later cell's arrival, i.e. the edges of
        ' the travel gap.
        Dim 前終了 As Integer = SpriteData.CellTable(前番号).Height
        Dim 次開始 As Integer
        Dim 前X As Single = SpriteData.CellTable(前番号).Left
        Dim 次X As Single
        Dim 前Y As Single = SpriteData.CellTable(前番号).Top
        次番号 = 前番号
        次開始 = 前終了
        次X = 前X
        Dim 次Y As Single = 前Y
        次番号 = 前番号 + 1
        If 次番号 > SpriteData.CellTable.Length - 1 Then
            次番号 = SpriteData.CellTable.Length - 1
        End If
        次X = SpriteData.CellTable(次番号).Left
        次Y = SpriteData.CellTable(次番号).Top
        次開始 = SpriteData.CellTable(次番号).Bottom

        If 前終了 < 時刻 And 時刻 < 次開始 Then
            Dim 確認 As Integer
            Dim 後比率 As Single = CSng((0 - (前終了 - 時刻)) / (次開始 - 前終了))
            Dim 前比率 As Single = CSng((次開始 - 時刻) / (次開始 - 前終了))
            確認 = 0
        Else
            ' At or before the gap's start, the earlier cell's position is returned.
            If 前終了 >= 時刻 Then
                Dim 確認 As Integer = 0
                座標X = SpriteData.CellTable(前番号).Left
                座標Y = SpriteData.CellTable(前番号).Top
                Exit Sub
            End If
            ' At or after the later cell's arrival, that cell's position is returned.
            If 時刻 >= 次開始 Then
                Dim 確認 As Integer = 0
                座標X = SpriteData.CellTable(次番号).Left
                座標Y = SpriteData.CellTable(次番号).Top
                Exit Sub
            End If
        End If

        ' From here on the time lies strictly inside the travel gap.
        If 表(位置).IsVisible Then
            座標X = SpriteData.CellTable(次番号).Left
            座標Y = SpriteData.CellTable(次番号).Top
        ElseIf 前終了 = 次開始 Or 次開始 = 時刻 Then
            座標X = SpriteData.CellTable(前番号).Left
            座標Y = SpriteData.CellTable(前番号).Top
        Else
            ' Weights are the fractions of the gap on each side. With gap 200..700 and time 450
            ' both are 0.5, so cells at (10, 20) and (30, 60) give (20, 40).
            Dim 後比率 As Single = CSng((0 - (前終了 - 時刻)) / (次開始 - 前終了))
            Dim 前比率 As Single = CSng((次開始 - 時刻) / (次開始 - 前終了))
            座標X = 前X * 前比率 + 次X * 後比率
            座標Y = 前Y * 前比率 + 次Y * 後比率
        End If

        前X = 座標X * _scaleX + _offsetX
        前Y = 座標Y * _scaleY + _offsetY

    End Sub

    ''' <summary>
    ''' Same as 開始点補間, but it uses the entry's hold end (FrameCount), the Layer tag and IsFlipped,
    ''' and rounds with CInt.
    ''' </summary>
    Private Sub 終了点補間(ByRef index As Integer, ByRef 表 As SpriteData.BlockInfo(), ByRef 座標X As Integer, ByRef 座標Y As Integer)
        ' A negative index gives the first cell's position.
        If index < 0 Then
            座標X = SpriteData.CellTable(0).Left
            座標Y = SpriteData.CellTable(0).Top
            Exit Sub
        End If

        Dim 大きさ As Single
        Dim 前番号 As Integer, 次番号 As Integer
        ' The hold end is the moment being located.
        Dim 時刻 As Integer = 表(index).FrameCount
        大きさ = CSng(表(index).X / 5 + 10)

        前番号 = 0
        ' Layer holds k+1 from BuildCurveTables, so Layer - 1 is the cell whose hold ends before
        ' that moment, clamped into CellTable.
        If index >= 0 Then
            前番号 = 表(index).Layer - 1
        End If
        If 前番号 < 0 Then
            前番号 = 0
        End If
        If 前番号 > SpriteData.CellTable.Length - 1 Then
            前番号 = SpriteData.CellTable.Length - 1
        End If

        Dim 前終了 As Integer = SpriteData.CellTable(前番号).Height
        Dim 次開始 As Integer
        Dim 前X As Single = SpriteData.CellTable(前番号).Left
        Dim 次X As Single
        Dim 前Y As Single = SpriteData.CellTable(前番号).Top
        次番号 = 前番号
        次開始 = 前終了
        次X = 前X
        Dim 次Y As Single = 前Y
        次番号 = 前番号 + 1
        If 次番号 > SpriteData.CellTable.Length - 1 Then
            次番号 = SpriteData.CellTable.Length - 1
        End If
        次X = SpriteData.CellTable(次番号).Left
        次Y = SpriteData.CellTable(次番号).Top
        次開始 = SpriteData.CellTable(次番号).Bottom

        If 前終了 < 時刻 And 時刻 < 次開始 Then
            Dim 確認 As Integer
            Dim 後比率 As Single = CSng((0 - (前終了 - 時刻)) / (次開始 - 前終了))
            Dim 前比率 As Single = CSng((次開始 - 時刻) / (次開始 - 前終了))
            確認 = 0
        Else
            If 前終了 >= 時刻 Then
                Dim 確認 As Integer = 0
                座標X = SpriteData.CellTable(前番号).Left
                座標Y = SpriteData.CellTable(前番号).Top
                Exit Sub
            End If
            If 時刻 >= 次開始 Then
                Dim 確認 As Integer = 0
                座標X = SpriteData.CellTable(次番号).Left
                座標Y = SpriteData.CellTable(次番号).Top
                Exit Sub
            End If
        End If

        ' Inside the gap, IsFlipped forces the later cell; otherwise the position is blended by
        ' the gap fractions.
        If 表(index).IsFlipped Then
            座標X = SpriteData.CellTable(次番号).Left
            座標Y = SpriteData.CellTable(次番号).Top
        ElseIf 前終了 = 次開始 Or 次開始 = 時刻 Then
            座標X = SpriteData.CellTable(前番号).Left
            座標Y = SpriteData.CellTable(前番号).Top
        Else
            Dim 後比率 As Single = CSng((0 - (前終了 - 時刻)) / (次開始 - 前終了))
            Dim 前比率 As Single = CSng((次開始 - 時刻) / (次開始 - 前終了))
            座標X = CInt(前X * 前比率 + 次X * 後比率)
            座標Y = CInt(前Y * 前比率 + 次Y * 後比率)
        End If

        前X = 座標X * _scaleX + _offsetX
        前Y = 座標Y * _scaleY + _offsetY

    End Sub

    ''' <summary>
    ''' Reads a track file into the four SpriteData tables and rebuilds their timing with
    ''' BuildCurveTables. Any failure after the file is opened still closes it in Finally and then
    ''' propagates to the caller.
    ''' </summary>
    Public Sub LoadTrackFile(ByVal filePath As String)
        Dim 件数 As Integer

        ' Durations read below are multiplied by this factor, e.g. 2 turns a 250 ms travel into
        ' 500 ms.
        AppState.DefaultScale = ViewerState.PasteWeight

        ' Uses the classic VB file-number API; Input reads comma-separated fields and LineInput
        ' reads whole lines.
        Dim x As Integer = FreeFile()
        FileOpen(x, filePath, OpenMode.Input)
        Try

        Dim line1 As String = ""

        ' Each section begins after a line holding only "*"; the lines before it are skipped.
        Do
            line1 = LineInput(x)
        Loop While line1 <> "*"

        ' The count is the highest index, so ReDim makes count + 1 entries. Preserve keeps
        ' existing entries when the table was already larger.
        Input(x, 件数)
        ReDim Preserve SpriteData.CellTable(件数)
        Dim i As Integer
        For i = 0 To 件数
            ' The first field of every record is read and discarded.
            Input(x, line1)
            Input(x, SpriteData.CellTable(i).Right)
            Input(x, SpriteData.CellTable(i).Left)
            Input(x, SpriteData.CellTable(i).Top)
            Input(x, SpriteData.CellTable(i).Width)
            ' Only the time fields are scaled; coordinates stay as read.
            SpriteData.CellTable(i).Right *= AppState.DefaultScale
            SpriteData.CellTable(i).Width *= AppState.DefaultScale
        Next

        Do
            line1 = LineInput(x)
        Loop While line1 <> "*"

        Input(x, 件数)
        ' Block records are a label, ramp time, X value and hold time.
        ReDim Preserve SpriteData.BlockTable(件数)
        Dim j As Integer
        For j = 0 To 件数
            Input(x, line1)
            Input(x, SpriteData.BlockTable(j).OffsetX)
            Input(x, SpriteData.BlockTable(j).X)
            Input(x, SpriteData.BlockTable(j).FrameIndex)
            SpriteData.BlockTable(j).OffsetX *= AppState.DefaultScale
            SpriteData.BlockTable(j).FrameIndex *= AppState.DefaultScale
        Next

        Do
            line1 = LineInput(x)
        Loop While line1 <> "*"

        Input(x, 件数)
        ' Slot records are a label, ramp time, Y step and hold time.
        ReDim Preserve SpriteData.SlotTable(件数)
        Dim k As Integer
        For k = 0 To 件数
            Input(x, line1)
            Input(x, SpriteData.SlotTable(k).OffsetX)
            Input(x, SpriteData.SlotTable(k).Y)
            Input(x, SpriteData.SlotTable(k).FrameIndex)
            SpriteData.SlotTable(k).OffsetX *= AppState.DefaultScale
            SpriteData.SlotTable(k).FrameIndex *= AppState.DefaultScale
        Next

        Do
            line1 = LineInput(x)
        Loop While line1 <> "*"

        Input(x, 件数)
        ' Frame records are a label, ramp time, Height and hold time.
        ReDim Preserve SpriteData.FrameTable(件数)
        Dim m As Integer
        For m = 0 To 件数
            Input(x, line1)
            Input(x, SpriteData.FrameTable(m).OffsetX)
            Input(x, SpriteData.FrameTable(m).Height)
            Input(x, SpriteData.FrameTable(m).FrameIndex)
            SpriteData.FrameTable(m).OffsetX *= AppState.DefaultScale
            SpriteData.FrameTable(m).FrameIndex *= AppState.DefaultScale
        Next

        Finally
            FileClose(x)
        End Try

        ' Cumulative times and path tags are rebuilt only after every table is complete.
        BuildCurveTables()

    End Sub

    ''' <summary>
    ''' Installs the track files. It copies every file in the track data folder to the Pictures
    ''' folder under its own name, and copies those whose second character is a digit to the
    ''' application-data folder as 軌跡N.dat. コピー then fills the numbered slots from the order file.
    ''' </summary>
    Public Sub CopyTrackFiles()

        ' Does nothing when all three folders already pass the count checks.
        If HasRequiredTrackFiles() Then Exit Sub

        Dim fileList軌跡data() As String
        Dim mFldData As String = _trackDataFolder  '画像格納フォルダ
        Dim 格納位置 As String = _savedTrackFolder

        ' Both targets are created first so the copies below have somewhere to go.
        If Not Directory.Exists(格納位置) Then
            Directory.CreateDirectory(格納位置)
        End If

        If Not Directory.Exists(_appDataTrackFolder) Then
            Directory.CreateDirectory(_appDataTrackFolder)
        End If

        fileList軌跡data = Directory.GetFiles(mFldData)

        Dim filename As String
        Dim file_path As String

        For n As Integer = 0 To fileList軌跡data.Length - 1

            Dim f As Boolean = True

            file_path = fileList軌跡data(n)
            filename = Path.GetFileName(file_path)
            Dim file_path2 As String = 格納位置 & "\" & filename
            ' Uses the second and third characters as a number: "#3abc.dat" gives 軌跡3.dat and
            ' "#12.dat" gives 軌跡12.dat. A non-digit second character disables the renamed copy.
            Dim 旧Asn As String = Mid(filename, 2, 1) '旧Asn文字

            If Not ("0" <= 旧Asn And 旧Asn <= "9") Then
                f = False
            End If

            Dim 旧Asn十 As String = Mid(filename, 3, 1) '旧Asn文字

            If Not ("0" <= 旧Asn十 And 旧Asn十 <= "9") Then
                旧Asn十 = ""
            End If

            Dim filename_copy As String = "軌跡" & 旧Asn & 旧Asn十 & ".dat"

            Dim file_path_copy As String = _appDataTrackFolder & "\" & filename_copy

            ' Copy failures are ignored so one bad file does not stop the rest.
            Try
                FileCopy(file_path, file_path2)
            Catch ex As Exception
            End Try

            Try
                If f = True Then
                    FileCopy(file_path, file_path_copy)
                End If
            Catch ex As Exception

            End Try

        Next

        コピー()

    End Sub

    ''' <summary>
    ''' Reads 順番情報.dat2 from the track folder and copies each listed &lt;name&gt;.dat to 軌跡1.dat,
    ''' 軌跡2.dat and so on in list order. It never overwrites a numbered file that already exists.
    ''' </summary>
    Private Sub コピー()

        Dim x As Integer = FreeFile()

        Dim line2 As String
        Dim restorationデータ As String = _trackDataFolder & "\順番情報.dat2" 'このデータに合わせて、リストの復元を行う訳
        line2 = ""
        Dim line1 As String = ""

        FileOpen(x, restorationデータ, OpenMode.Input)
        Try

        ' Lines are skipped until the "*順番情報" header. If it is missing, reading past the end
        ' throws EndOfStreamException, which is caught below.
        Do While line2 <> "*順番情報"
            line2 = LineInput(x)
        Loop

        Dim test As Integer = 1
        Dim previousFilePath As String
        Dim Data_file_path As String

        ' Each entry is two fields; the second is the data file's base name.
        Do

            Input(x, line1)
            Input(x, line2)

            ' A first field of "END" ends the list.
            If line1 = "END" Then Exit Do

            Data_file_path = _trackDataFolder & "\" & line2 & ".dat"
            ' The slot number follows list position, so an entry whose file is missing still uses
            ' up its number.
            previousFilePath = _appDataTrackFolder & "\軌跡" & CStr(test) & ".dat"
            If File.Exists(Data_file_path) Then
                If Not File.Exists(previousFilePath) Then
                    Try
                        FileCopy(Data_file_path, previousFilePath)
                    Catch ex As Exception
                    End Try
                End If
            End If
            test = test + 1

            ' At most 100 entries are processed.
            If test > 100 Then
                Exit Do
            End If
        Loop

        Catch ex As EndOfStreamException
        Finally
            ' Running off the end of the file is treated as the end of the list; the file is
            ' closed in every case.
            FileClose(x)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the application-data folder holds at least _requiredFileCount files
    ''' starting with 軌跡, and the Pictures folder holds that many "#" files plus a .dat2 file. A
    ''' shortfall in the program's own track folder shows a message and shuts down instead.
    ''' </summary>
    Public Function HasRequiredTrackFiles() As Boolean

        ' Resolves _trackDataFolder first; LocateTrackFolder can itself shut down when no
        ' candidate exists.
        LocateTrackFolder()

        If _trackDataFolder = "" Then
            Return False
        End If

        Dim Asn文字_count As Integer
        Dim Data_bool As Boolean
        Dim mFileList軌跡data As String() 'ファイル配列の定義
        Dim mFldDat軌跡data As String = _trackDataFolder

        mFileList軌跡data = Directory.GetFiles(mFldDat軌跡data)

        If mFileList軌跡data.Length <= 0 Then
            Return False
        End If

        Data_bool = False
        Asn文字_count = 0

        Dim filename_asn1 As String
        Dim filename_spe1 As String
        ' Counts names starting with "#" and notes whether any file has a .dat2 extension,
        ' case-insensitively.
        For n As Integer = 0 To mFileList軌跡data.Length - 1

            filename_asn1 = Path.GetFileName(mFileList軌跡data(n))

            If Mid(filename_asn1, 1, 1) = "#" Then
                Asn文字_count = Asn文字_count + 1
            End If

            filename_spe1 = Path.GetExtension(filename_asn1).ToLower()

            If filename_spe1 = ".dat2" Then
                Data_bool = True
            End If

        Next

        ' Execution continues after the message and shutdown request, so the checks below still
        ' run.
        If Asn文字_count < _requiredFileCount Or Data_bool = False Then

            ViewerState.ShowMessage("プログラム格納フォルダ内に 初期Data がありません")

            終了_単機能()
        End If

        ' The Pictures copy must exist and hold the same kinds of files.
        Dim mFldData格納位置 As String = _savedTrackFolder

        If Not Directory.Exists(mFldData格納位置) Then
            Return False
        End If

        Dim mFileList_格納位置() As String
        mFileList_格納位置 = Directory.GetFiles(mFldData格納位置)

        If mFileList_格納位置.Length <= 0 Then
            Return False
        End If

        Dim Kiseki_file_exists As Boolean
        Dim Kiseki_count As Integer

        Kiseki_file_exists = False
        Kiseki_count = 0

        Dim filename As String
        Dim filename_spe As String
        For m As Integer = 0 To mFileList_格納位置.Length - 1

            filename = Path.GetFileName(mFileList_格納位置(m))

            If Mid(filename, 1, 1) = "#" Then
                Kiseki_count = Kiseki_count + 1
            End If

            filename_spe = Path.GetExtension(filename).ToLower()

            If filename_spe = ".dat2" Then
                Kiseki_file_exists = True
            End If

        Next

        If Kiseki_count < _requiredFileCount Then
            Return False
        End If
        If Kiseki_file_exists = False Then
            Return False
        End If

        ' Finally, the renamed copies in the application-data folder are counted.
        If Not Directory.Exists(_appDataTrackFolder) Then
            Return False
        End If
        Dim mFileList軌跡data2() As String
        mFileList軌跡data2 = Directory.GetFiles(_appDataTrackFolder)

        If mFileList軌跡data2.Length <= 0 Then
            Return False
        End If

        Dim Kiseki_data_file_exists As Boolean
        Kiseki_data_file_exists = False
        Dim Asn文字_count2 As Integer
        Asn文字_count2 = 0
        Dim filename2 As String
        For k As Integer = 0 To mFileList軌跡data2.Length - 1

            filename2 = Path.GetFileName(mFileList軌跡data2(k))
            ' Mid with length 2 compares the first two characters of the name with 軌跡.
            If Mid(filename2, 1, 2) = "軌跡" Then
                Asn文字_count2 = Asn文字_count2 + 1
            End If

        Next

        If Asn文字_count2 < _requiredFileCount Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Looks for the 軌跡Data folder beside the executable, then in its parent, then in the parent's
    ''' data subfolder. It shows a message and shuts down when none exists.
    ''' </summary>
    Public Sub LocateTrackFolder()

        Dim spe_folder As String
        spe_folder = "\軌跡Data"

        ' Each failed candidate is overwritten by the next, so _trackDataFolder ends on the last
        ' path tried.
        _trackDataFolder = Application.StartupPath & spe_folder

        If Not Directory.Exists(_trackDataFolder) Then

            _trackDataFolder = Path.GetDirectoryName(Application.StartupPath) & spe_folder

            If Not Directory.Exists(_trackDataFolder) Then

                _trackDataFolder = Path.GetDirectoryName(Application.StartupPath) & "\data" & spe_folder

                If Not Directory.Exists(_trackDataFolder) Then

                    ' After the shutdown request, _trackDataFolder still holds the last, missing
                    ' path.
                    ViewerState.ShowMessage("プログラム格納フォルダ内に" & spe_folder & "がありません")

                    終了_単機能()

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Installs track files only when the application-data folder does not exist yet. Once it
    ''' exists, no check is made here.
    ''' </summary>
    Public Sub EnsureTrackFilesPresent()

        Dim f As Boolean = True

        If Directory.Exists(_appDataTrackFolder) Then
            Exit Sub
        End If

        ' Checks and copies through SpriteData.Engine rather than through this form instance.
        If SpriteData.Engine.HasRequiredTrackFiles() = False Then
            f = False
        End If

        If f = False Then
            SpriteData.Engine.CopyTrackFiles()
        End If

    End Sub

    ''' <summary>
    ''' Like EnsureTrackFilesPresent but without the folder-exists shortcut, so the full check runs
    ''' every time.
    ''' </summary>
    Public Sub ValidateTrackFiles()

        Dim f As Boolean = True

        If SpriteData.Engine.HasRequiredTrackFiles() = False Then
            f = False
        End If

        If f = False Then
            SpriteData.Engine.CopyTrackFiles()
        End If

    End Sub

    ''' <summary>
    ''' While paste layering is active and the export dialog state equals ViewerState.ClickCount, it
    ''' shuts down once the cursor moves more than 400 pixels from where it was first seen. Distance
    ''' is measured as horizontal plus vertical movement.
    ''' </summary>
    Private Sub マウス移動確認()

        If ViewerState.IsPasteLayered Then
            Dim 状態 As Integer = ViewerState.ExportDialogStateInstance.GetState()
            If 状態 = ViewerState.ClickCount Then
                Dim x As Integer = System.Windows.Forms.Cursor.Position.X
                Dim y As Integer = System.Windows.Forms.Cursor.Position.Y
                If カーソル位置取得済み = False Then
                    カーソル位置取得済み = True
                    開始カーソルX = x
                    開始カーソルY = y
                End If
                ' For example, from (100, 100) to (400, 250) is 300 + 150 = 450, which triggers
                ' the shutdown.
                If Math.Abs(開始カーソルX - x) + Math.Abs(開始カーソルY - y) > 400 Then
                    終了_単機能()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared exit path for missing data and cursor movement; it asks the canvas controller to shut
    ''' down.
    ''' </summary>
    Private Sub 終了_単機能()
        App.Settings.Core.Imaging2.CanvasController.Shutdown()
    End Sub

End Class
