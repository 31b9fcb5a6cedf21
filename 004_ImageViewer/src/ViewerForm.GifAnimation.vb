' Plays an animated GIF by copying the chosen file into a Gif folder under AppDataFolder, opening
' the copy and drawing one frame at a time into ImageHover. LoadImage checks that the file has at
' least two frames, makes the copy, resets the playback state and calls RenderNextFrame once.
' RenderNextFrame uses the shared IsBusy flag to keep renders from overlapping. It works out from
' clock time how many frames are due, reads the frame's delay, applies an optional crop or mask,
' and sets the FrameTimer interval of both viewer windows. ClearTempFrames deletes the copies, and
' the rest of the class holds aspect-fit point mapping, tray-title and icon helpers, and tray
' context-menu handlers.
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Imports System.Drawing.Imaging
Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Succeeds only for files with two or more frames whose copy can be made and opened. In every
    ''' other case it returns without playing and leaves IsCursorCustom False, because that flag is
    ''' cleared at the start.
    ''' </summary>
    Public Sub LoadImage(ByVal filePath As String)
        ' Recorded before any check, so it holds the last request even when the file turns out to
        ' be unplayable.
        LastRequestedPath = filePath
        Dim cp As Integer
        Dim dx As FrameDimension
        Dim ep As Integer

        IsCursorCustom = False
        ' While IsBusy is True, RenderNextFrame waits in its 30 ms loop, or returns at once if
        ' SkipDelay is set, so no frame is drawn from a bitmap that is being replaced.
        IsBusy = True

        Try
            ' Reading Width throws when CursorBitmap is Nothing or already disposed, and the empty
            ' Catch absorbs it. This lets the first load and every later load pass through the
            ' same code.
            ep = CursorBitmap.Width
            CursorBitmap.Dispose()
        Catch ex As Exception
        End Try

        Try
            CursorBitmap = Image.FromFile(filePath)
        Catch ex As Exception
            CursorBitmap?.Dispose()
            IsBusy = False
            Exit Sub
        End Try

        IsBusy = True
        ' For a GIF the first frame dimension is the time dimension, so GetFrameCount returns the
        ' number of animation frames.
        dx = New FrameDimension(CursorBitmap.FrameDimensionsList(0))
        cp = CursorBitmap.GetFrameCount(dx)

        ' Zero or one frame means there is nothing to animate. The ritn label then disposes the
        ' bitmap that was read from the user's file.
        If cp = 0 Then
            IsCursorCustom = False
            IsBusy = False
            GoTo ritn
        ElseIf cp = 1 Then
            IsCursorCustom = False
            IsBusy = False
            GoTo ritn
        ElseIf 2 <= cp Then
            ' CursorWidth holds the frame count. RenderNextFrame wraps the frame index
            ' CursorHeight back to 0 when it reaches this value.
            CursorWidth = cp
        End If

        ' CurrentFile is set only once the file is known to be animated.
        CurrentFile = filePath
        IsBusy = True

        'GIF保存存在チェックとフォルダー作成
        Dim cn As String
        ' Every copy is kept in this folder. ClearTempFrames later empties it and removes it.
        cn = AppDataFolder & "\Gif"                        'Gifファイルフォルダ検査＆作成
        If Directory.Exists(cn) = False Then
            Directory.CreateDirectory(cn)
        End If

        'すでにファイルが存在してた場合は削除してみる
        If IO.File.Exists(TempFilePath) = True Then
            Try
                ' The copy made for the previous animation is removed if possible. If it is still
                ' locked, the loop below picks a numbered name beside it instead.
                IO.File.Delete(TempFilePath)
            Catch ex As Exception
            End Try
        End If

        '保存先ファイル名生成（Gifフォルダ下）
        Dim fn As String
        Dim ext As String
        Dim np As String
        ' The copy keeps the source's base name and extension, so the picture keeps its format.
        fn = IO.Path.GetFileNameWithoutExtension(filePath)
        ext = IO.Path.GetExtension(filePath)

        '指定ファイル名が存在している場合はコピーしてみる
        Dim fcnt As Integer = 1
        Dim fcntstr As String = ""
        Do While (True)
            ' The first try uses the bare name, then appends 2, 3 and so on: "cat.gif" becomes
            ' "cat2.gif" if "cat.gif" is already in the Gif folder. A failed copy waits 200 ms and
            ' moves on to the next number; one that left no file there (the picture is gone or the
            ' folder takes no files) fails under any name, so the picture is not played.
            np = cn & "\" & fn & fcntstr & ext                                  'ファイル名に数字追加( 1.gif, 12.gif）
            If IO.File.Exists(np) = True Then
                fcnt += 1
                fcntstr = fcnt.ToString
            Else                                                                'コピーできたら即抜ける
                Try
                    FileCopy(filePath, np)                                      'Gifファイルコピー
                Catch ex As Exception
                    ' The GoTo here lands on ritn, which disposes the bitmap read from the user's
                    ' file.
                    If IO.File.Exists(np) = False Then IsBusy = False : GoTo ritn
                    Thread.Sleep(200)
                    fcnt += 1
                    fcntstr = fcnt.ToString
                    Continue Do
                End Try
                Exit Do
            End If
        Loop

        ' Remembering the copy's path lets the next LoadImage delete it first.
        TempFilePath = np

        Try
            ' From here on frames are read from the copy, and the frame count is checked again on
            ' it. The image read from the user's file is let go first.
            CursorBitmap.Dispose()
            CursorBitmap = Image.FromFile(np)
        Catch ex As Exception
            ' The copy stays in the Gif folder until the next load or until ClearTempFrames runs.
            IsBusy = False
            Exit Sub
        End Try

        ' The same frame-count check is repeated on the copy that will actually be played.
        dx = New FrameDimension(CursorBitmap.FrameDimensionsList(0))
        cp = CursorBitmap.GetFrameCount(dx)

        If cp = 0 Then
            IsCursorCustom = False
            IsBusy = False
            Exit Sub
        ElseIf cp = 1 Then
            IsCursorCustom = False
            IsBusy = False
            Exit Sub
        ElseIf 2 <= cp Then
            CursorWidth = cp
        End If

        ' Resets the playback state. CursorHeight -1 marks the first render, which RenderNextFrame
        ' turns into frame 0 with ElapsedMs 0. IsCursorCustom True marks that an animation is
        ' playing.
        AlarmMinutes = 0
        CursorHeight = -1
        IsCursorCustom = True
        ViewerWindowInstance.CompactMode = False
        IsCursorAnimated = False
        SkipDelay = False
        StartTime = Now
        IsBusy = False
        ReachedLastFrame = False
        ' IsBusy was cleared just before this call, so the first frame is drawn at once instead of
        ' waiting.
        RenderNextFrame()
        ' ClearTempFrames does nothing while _useCache is False. Setting it here enables the
        ' cleanup only after a copy has been played.
        _useCache = True
        Exit Sub

ritn:
        ' Reached only for files that will not be played. The Try absorbs the error when the
        ' bitmap is already gone.
        Try
            CursorBitmap.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Draws the frame that is due into ImageHover and sets the next FrameTimer intervals. Every
    ''' exit after IsBusy is set passes through ritn, so the flag is cleared again. The only exits
    ''' that skip ritn are the two early returns before that point, and they never set the flag.
    ''' </summary>
    Public Sub RenderNextFrame()

        ' While MainForm2.IsPanning is set, no frame is drawn and IsBusy is left as it was.
        If MainForm2.IsPanning = True Then Exit Sub

        ' Thread.Sleep blocks the calling thread for 30 ms per check until the other render or
        ' load releases IsBusy.
        Do While IsBusy = True
            If SkipDelay = True Then Exit Sub
            System.Threading.Thread.Sleep(30)
        Loop

        IsBusy = True

        Dim dt As DateTime
        Dim tbf As Integer
        Try
            ' Width throws when CursorBitmap is Nothing or disposed, for example after a failed
            ' load. The render then only clears IsBusy.
            tbf = CursorBitmap.Width
        Catch ex As Exception
            IsBusy = False
            GoTo ritn
        End Try

        '------------------------------------------------------------
        If MainForm2.ForceNavigate = True Then
            ' When ForceNavigate is set, no frame is drawn; the code goes straight to ritn, which
            ' clears IsBusy.
            GoTo ritn
            '------------------------------------------------------------
            'Gifアニメーション画像
        Else

            ' With more than two frames, ReachedLastFrame is set when the index about to advance
            ' is CursorWidth minus 2, that is, just before the last frame. With 5 frames,
            ' CursorHeight 3 sets it. Two-frame animations set the flag when the index wraps to 0
            ' instead.
            If CursorWidth > 2 Then
                If CursorHeight = CursorWidth - 1 - 1 Then ReachedLastFrame = True
            End If

            '待ち時間に満たない場合は終了
            dt = Now
            Dim nt As Integer
            Dim nt2 As Integer
            Dim pt As Integer
            ' With PasteDepth of 0 or more, a frame is drawn only after _frameWaitMs have passed
            ' since _lastAccessed, the time the last frame was drawn. Example: the last frame was
            ' at 23:59:59.900 (86,399,900) and now is 00:00:00.050 (50). Since nt is smaller, nt2
            ' becomes -100 and pt is 150.
            If PasteDepth >= 0 Then
                nt = dt.Millisecond + dt.Second * 1000 + dt.Minute * 60 * 1000 + dt.Hour * 3600 * 1000
                nt2 = _lastAccessed.Millisecond + _lastAccessed.Second * 1000 + _lastAccessed.Minute * 60 * 1000 + _lastAccessed.Hour * 3600 * 1000
                ' When the reading goes backwards (the clock passed midnight), a day is taken off
                ' the earlier one so the gap is still the time since then.
                If nt < nt2 Then
                    nt2 = nt2 - 86400000
                End If
                pt = nt - nt2
                ' This value is overwritten at the end of the render with the time spent drawing.
                LastFrameMs = pt                                              'アニメーション表示時間台帳加算
                If pt < _frameWaitMs Then
                    IsBusy = False
                    GoTo ritn
                End If
            End If

            '通常再生（アニメーション時間で切り替え）
            If IsCursorVisibleFlag = False Then
                ' When IsCursorVisibleFlag is False and the delay is under 200 ms, the time
                ' accounting is skipped. The code jumps to ans, which advances exactly one frame
                ' per call.
                If FrameDelayMs >= 200 Then
                Else
                    GoTo ans
                End If
            End If


            'タイマー加算
            Dim ktk As Integer
            Dim delta As Integer

            ' The Static keeps its value between calls and starts at the time of the first call,
            ' so delta measures the time since the previous pass through here.
            Static _staticStartMs As Integer = Now.Millisecond + Now.Second * 1000 + Now.Minute * 60 * 1000 + Now.Hour * 3600 * 1000
            ktk = Now.Millisecond + Now.Second * 1000 + Now.Minute * 60 * 1000 + Now.Hour * 3600 * 1000

            If _staticStartMs > ktk Then                                  'Fpsタイマー調整
                _staticStartMs = _staticStartMs - 86400000
            End If
            delta = ktk - _staticStartMs
            ' After a long pause, at most 2 s are counted. With FrameDelayMs 100, a 10 s pause
            ' steps at most 20 frames.
            If delta >= 2000 Then delta = 2000                            '一時停止解除時に時間ずれて表示されない対策
            _staticStartMs = ktk

            ' ElapsedMs carries time that has not yet been used up by shown frames.
            ElapsedMs += delta                 '連続表示中の残秒数
            '------------------------------------------------------------
            '残秒数チェック汎用
            If CursorHeight = -1 Then          '初回表示
                ' This is the first render after LoadImage: it shows frame 0 and carries no time.
                CursorHeight = 0
                ElapsedMs = 0
            Else
                'バー追加などの加算処理で意図せずしてマイナス時表示対策
                If ElapsedMs < 0 Then
                    ElapsedMs = 0
                End If

                '残秒が小さいと処理スキップ
                If ElapsedMs < FrameDelayMs Then
                    ' Less than one delay has built up, so nothing is drawn and only IsBusy is
                    ' cleared.
                    GoTo ritn
                End If

                '大きい場合、経過分だけフレームを進める(ノーウェイト表示回数対策に対応)
                FramesSkipped = -1
                Do While (ElapsedMs >= FrameDelayMs)
                    ElapsedMs -= FrameDelayMs
                    CursorHeight += 1
                    FramesSkipped += 1
                    If CursorHeight >= CursorWidth Then
                        CursorHeight = 0
                        If 2 = CursorWidth Then ReachedLastFrame = True
                    End If
                Loop
            End If
            '------------------------------------------------------------
        End If

        GoTo org

ans:
        ' This path can leave ElapsedMs negative. The elapsed-time path clamps it back to 0 on its
        ' next pass.
        ElapsedMs -= FrameDelayMs

        CursorHeight += 1
        FramesSkipped = 0
        If CursorHeight >= CursorWidth Then
            CursorHeight = 0
            If 2 = CursorWidth Then ReachedLastFrame = True
        End If

        '------------------------------------------------------------
        'Gifアニメーション画像の表示(フレーム表示処理部）
org:
        ' Drawing the selected frame into this fresh bitmap gives a standalone image that the
        ' crops and mask below can replace without touching CursorBitmap.
        Dim frameImage As New Bitmap(CursorBitmap.Width, CursorBitmap.Height)
        Dim frameGraphics As Graphics = Graphics.FromImage(frameImage)

        'アクティブフレームを選択
        _frameDimension = New FrameDimension(CursorBitmap.FrameDimensionsList(0))
        Try
            ' If the index cannot be selected, the frame is abandoned and only IsBusy is cleared.
            CursorBitmap.SelectActiveFrame(_frameDimension, CursorHeight)
        Catch ex As Exception
            frameGraphics.Dispose() : frameImage.Dispose()
            GoTo ritn
        End Try

        '再生間隔を示すPropertyItem
        Try

            ' props(0) is read as the frame-delay list, 4 bytes per frame, with the lower byte
            ' first, in hundredths of a second.
            Dim props() As Imaging.PropertyItem = CursorBitmap.PropertyItems
            Dim x As Integer
            Dim con1 As Byte
            Dim con2 As Byte
            Dim ValueInt As Integer

            ' Frame 3 reads bytes 12 and 13.
            x = CInt(CursorHeight * 4)
            ' Mono's libgdiplus holds only the active frame's delay, where Windows holds every frame's.
            If props(0).Value.Length = 4 Then x = 0

            con1 = props(0).Value(x)                    '遅延時間256通りの一の位
            con2 = props(0).Value(x + 1)                '遅延時間256通りの十の位
            ' For bytes 10 and 0, (0 × 256 + 10) × 10 gives 100 ms.
            ValueInt = CInt(((con2 * 256) + con1) * 10)
            '10はコマ数、(このExtendに渡される数値は1コマずつの遅延時間です
            If ValueInt = 0 Then
                ValueInt = 80
            End If
            ' CursorScale stretches the delay: 100 ms with CursorScale 2 becomes 200 ms.
            FrameDelayMs = (ValueInt * CursorScale)
            'msec
        Catch ex As Exception
            ' Any failure while reading, such as missing property items or a short value array,
            ' falls back to 80 ms scaled the same way.
            FrameDelayMs = 80 * CursorScale
        End Try


        frameGraphics.DrawImage(CursorBitmap, 0, 0, CursorBitmap.Width, CursorBitmap.Height)
        frameGraphics.Dispose()

        'フレーム数表示
        If IsCursorCaptured = True Then
            ' The label reads, for example, "(1)3/5" for the third of five frames after one
            ' skipped frame. The skipped count appears only while IsCursorVisibleFlag is set.
            Dim nmb As String
            nmb = ""
            If IsCursorVisibleFlag = True Then
                nmb = "(" & FramesSkipped & ")"
            End If
            LoaderInstance.FrameCountLabel.Text = nmb & CursorHeight + 1 & "/" & CursorWidth
            ' Refresh repaints the label at once rather than waiting for the next paint message.
            LoaderInstance.FrameCountLabel.Refresh()
        End If

        ' Only one branch applies, in this order of priority. Each crop replaces frameImage
        ' through ByRef and disposes the bitmap it was given.
        If IsLayerMuted = True Then
            CropRectangle(frameImage)
            If IsLayerVisible = True Then CropToSquare(frameImage)
        ElseIf IsLayerGrouped = True Then
            CropCircle(frameImage)
        ElseIf IsLayerVisible = True Then                                        '全体をぼかす
            CropToSquare(frameImage)
        End If

        ' ApplyMask may return the same bitmap or a new one. The old one is disposed only when
        ' they differ, so frameImage stays valid either way.
        If IsToolHidden = True Or SelectedStarIndex = 3 Then
            Dim unmasked As Bitmap = frameImage
            frameImage = ConverterInstance.ApplyMask(frameImage, AlphaMax, ActionCount)           'フォトレタッチ
            If frameImage IsNot unmasked Then unmasked.Dispose()
        End If


        ' Retried every 10 ms until Clone succeeds; ImageHover then holds its own copy, so frameImage can
        ' be disposed.
        Do
            Try
                ImageHover = CType(frameImage.Clone, Bitmap)                     'Clipboard  用
                Exit Do
            Catch ex As Exception                                 'System.ArgumentException: パラメータが無効です。
                Thread.Sleep(10)
            End Try
        Loop
        frameImage.Dispose()

        ' The rotation is applied before ImageDisabled is cloned, so both images share the same
        ' orientation.
        RotateForOrientation(ImageHover)
        ImageDisabled = CType(ImageHover.Clone, Bitmap)
        DisplayTitle = "あべし"
        ResizeToTarget(ImageHover)

        ' The next call's PasteDepth check measures from this moment.
        _lastAccessed = Now

        Dim ft As Integer                                               'timer加算
        Dim ft2 As Integer
        Dim fpt As Integer
        ' dt was taken before the frame work began, so fpt is the time this render took. Past
        ' midnight the earlier reading loses a day: with dt 86,399,990 and now 20, ft becomes -10
        ' and fpt is 30. The cost is capped at 2000.
        ft = dt.Millisecond + dt.Second * 1000 + dt.Minute * 60 * 1000 + dt.Hour * 3600 * 1000              'gifアニメーション時間
        ft2 = _lastAccessed.Millisecond + _lastAccessed.Second * 1000 + _lastAccessed.Minute * 60 * 1000 + _lastAccessed.Hour * 3600 * 1000
        If ft > ft2 Then
            ft = ft - 86400000
        End If
        fpt = ft2 - ft
        If fpt >= 2000 Then
            fpt = 2000
        End If
        LastFrameMs = fpt

        ' In this mode the timers tick every 10 ms, and the wait is enforced by the _frameWaitMs
        ' check at the top. With a 100 ms delay and 30 ms of render time, the next frame may come
        ' 70 ms after this one.
        If PasteDepth >= 0 Then                                          '反転中の更新速度を向上
            ViewerWindowInstance.FrameTimer.Interval = 10
            SecondViewerInstance.FrameTimer.Interval = 10
            _frameWaitMs = FrameDelayMs - LastFrameMs
        Else
            If IsCursorVisibleFlag = True Then                           'コマ送り擬時間、更新
                ViewerWindowInstance.FrameTimer.Interval = 10
                SecondViewerInstance.FrameTimer.Interval = 10
            Else
                Dim prk As Integer
                ' The interval is the delay minus the render cost, clamped to 10..250. A 500 ms
                ' delay with 20 ms of cost gives 480, clamped to 250, so the remaining time is
                ' reached through ticks that stop early at the ElapsedMs check.
                prk = FrameDelayMs - LastFrameMs
                If prk < 10 Then prk = 10
                If prk > 250 Then prk = 250
                ViewerWindowInstance.FrameTimer.Interval = prk
                SecondViewerInstance.FrameTimer.Interval = prk
            End If
        End If

        '選択範囲プレートのアニメーション更新
        If IsPasteLinked = True Then
            ' The GoTo leaves ImageHover as drawn, without the overlay.
            If IsCursorTrapped = True Then
                If IsLayerLocked = True Then GoTo ritn
                ' These statics keep the last PanX and PanY values, so RenderColoredText runs only
                ' when one of them changes.
                Static _lastWidth As Integer
                Static _lastHeight As Integer
                If _lastWidth <> PanX Or _lastHeight <> PanY Then
                    _lastWidth = PanX
                    _lastHeight = PanY
                    RenderColoredText(CurrentLayout)
                End If

                'ファイルのアニメーション
                frameGraphics = Graphics.FromImage(ImageHover)
                Dim cm As New ColorMatrix
                Dim ia As New ImageAttributes
                ' Matrix33 scales alpha. PasteAlpha 128 draws the overlay at about half opacity.
                cm.Matrix33 = (CSng(PasteAlpha / 255))
                ia.SetColorMatrix(cm)
                Dim rc As Rectangle
                rc = New Rectangle(0, 0, ImageHover.Width, ImageHover.Height)
                ' The overlay is taken from _overlayImage's top-left area of ImageHover's size and
                ' drawn at the same size over the whole frame.
                frameGraphics.DrawImage(_overlayImage, rc, 0, 0, ImageHover.Width, ImageHover.Height,
                          GraphicsUnit.Pixel, ia)
                frameGraphics.Dispose()
            End If
        End If

' The ritn label clears IsBusy so the next render or load can proceed.
ritn:
        IsBusy = False

    End Sub

    ''' <summary>
    ''' Crops frameImage to edges given as percentages of _defaultRows and _defaultColumns, replacing frameImage.
    ''' Height 200 with LayerOffset 10 and LayerOpacity 60 gives rows 20 to 120. Those sizes must
    ''' fit frameImage, because Bitmap.Clone throws when the rectangle falls outside it.
    ''' </summary>
    Private Sub CropRectangle(ByRef frameImage As Bitmap)

        'フォトレタッチ函数からコピー
        Dim cropTop As Integer
        Dim cropBottom As Integer
        Dim cropLeft As Integer
        Dim cropped As Bitmap
        Dim frameHeight As Integer = _defaultRows
        Dim frameWidth As Integer = _defaultColumns

        cropTop = CInt(frameHeight * LayerOffset / 100)
        cropBottom = CInt(frameHeight * LayerOpacity / 100)
        cropLeft = CInt(frameWidth * LayerShift / 100)
        Dim cropRight As Integer = CInt(frameWidth * LayerMaxOpacity / 100)

        ' The ratio is taken from ImageHover as it was before this frame. LayoutColumns 300
        ' against a width of 600 gives 0.5, so a crop 100 wide sets LayoutColumns to 50.
        Dim stampScale As Single = CSng(LayoutColumns / ImageHover.Width)

        ' An empty height is widened by one row toward the inside. Both values at 30 on a height
        ' of 200 give 60 and 60, so the bottom becomes 61. Both at 80 give 160, so the top becomes
        ' 159.
        If cropTop = cropBottom Then
            If LayerOffset <= 50 Then
                cropBottom = cropBottom + 1
            Else
                cropTop = cropTop - 1
            End If
        End If

        If cropLeft = cropRight Then
            If LayerShift <= 50 Then
                cropRight = cropRight + 1
            Else
                cropLeft = cropLeft - 1
            End If
        End If


        Dim source As Bitmap = frameImage
        Dim cropRect As Rectangle = New Rectangle(cropLeft, cropTop, cropRight - cropLeft, cropBottom - cropTop)
        cropped = source.Clone(cropRect, PixelFormat.Format32bppArgb)
        ' The caller's bitmap is released here. Through ByRef, the caller receives the cropped
        ' copy in its place.
        source.Dispose()

        frameImage = cropped.Clone

        cropped.Dispose()

        LayoutColumns = frameImage.Width                                                              'スタンプのサイズ
        LayoutRows = frameImage.Height
        ' Scaling by stampScale keeps the layout size in the same proportion to the crop as it had
        ' to the previous frame.
        LayoutColumns = CInt(frameImage.Width * stampScale)
        LayoutRows = CInt(frameImage.Height * stampScale)
        BorderRadius = frameImage.Width                                                               'スタンプの大きさ = BorderRadius * BorderSpacing
        BorderSpacing = frameImage.Height

    End Sub

    '範囲選択ブラー文理
    Private Sub CropCircle(ByRef frameImage As Bitmap)

        ' Crops frameImage to the square around a circle. GridColumns and GridRows place the centre as
        ' percentages of the frame, and GridCellSize / 2 is the radius as a percentage of the
        ' longer side.
        Dim frameHeight As Integer = _defaultRows
        Dim frameWidth As Integer = _defaultColumns
        Dim radius As Single
        Dim centerX As Single
        Dim centerY As Single
        Dim cropped As Bitmap

        ''ぼかし円の中心、半径を計算
        radius = CSng(GridCellSize / 2)                              'bokasi in enn hankei
        centerX = CSng(frameWidth * GridColumns / 100)              'bokasi enn no naka
        centerY = CSng(frameHeight * GridRows / 100)

        Dim stampScale As Single = CSng(LayoutColumns / ImageHover.Width)

        'コピー用枠の大きさ中心決定
        If frameWidth <= frameHeight Then
            ' For a 400 × 300 frame with GridCellSize 50, the radius is 25% of 400, which is 100.
            radius = (frameHeight * radius) / 100
        Else
            radius = (frameWidth * radius) / 100
        End If
        ' The radius is capped at half the shorter side so the square always fits. For 400 × 300,
        ' the cap is 150.
        If radius * 2 > Math.Min(frameWidth, frameHeight) Then radius = Math.Min(frameWidth, frameHeight) / 2
        ' The centre is shifted inward so the square stays inside the frame. GridColumns 95 on a
        ' width of 400 gives centerX 380; with radius 100 the right edge would be 480, so centerX
        ' becomes 300.
        If centerX - (radius) < 0 Then
            centerX = radius
        End If
        If centerX + (radius) > frameWidth Then
            centerX = frameWidth - radius
        End If
        If centerY - (radius) < 0 Then
            centerY = radius
        End If
        If centerY + (radius) > frameHeight Then
            centerY = frameHeight - radius
        End If
        ' Int floors each value, so the crop edges fall on whole pixels.
        centerX = Int(centerX)
        centerY = Int(centerY)
        radius = Int(radius)

        'コピー用枠
        Dim cropTop As Integer
        Dim cropBottom As Integer
        Dim cropLeft As Integer
        cropTop = CInt(centerY - radius)
        cropBottom = CInt(centerY + radius)
        cropLeft = CInt(centerX - radius)
        Dim cropRight As Integer = CInt(centerX + radius)

        '枠の大きさすこし調整
        If cropTop = cropBottom Then
            If GridRows <= 50 Then
                cropBottom = cropBottom + 1
            Else
                cropTop = cropTop - 1
            End If
        End If
        If cropLeft = cropRight Then
            If GridColumns <= 50 Then
                cropRight = cropRight + 1
            Else
                cropLeft = cropLeft - 1
            End If
        End If

        Dim source As Bitmap = frameImage
        Dim cropRect As Rectangle = New Rectangle(cropLeft, cropTop, cropRight - cropLeft, cropBottom - cropTop)
        cropped = source.Clone(cropRect, PixelFormat.Format32bppArgb)
        source.Dispose()

        frameImage = cropped.Clone

        cropped.Dispose()

        LayoutColumns = frameImage.Width                                                               'スタンプのサイズ
        LayoutRows = frameImage.Height
        LayoutColumns = CInt(frameImage.Width * stampScale)
        LayoutRows = CInt(frameImage.Height * stampScale)
        BorderRadius = frameImage.Width                                                               'スタンプの大きさ = BorderRadius * BorderSpacing
        BorderSpacing = frameImage.Height

    End Sub

    Private Sub ClearTempFrames()                                 'フォルダー終了処理
        ' The cleanup runs only after LoadImage has started an animation.
        If _useCache = False Then Exit Sub
        ' Image.FromFile keeps its file open until disposed, so the bitmap is released first to
        ' let the copy it was read from be deleted.
        CursorBitmap.Dispose()
        Dim pr As String
        pr = AppDataFolder & "\Gif"
        If Directory.Exists(pr) = False Then
            Exit Sub
        End If
        Dim tex() As String
        Try
            tex = Directory.GetFiles(pr)
        Catch ex As Exception
            Exit Sub
        End Try
        Dim cp As Integer
        Dim mz As String
        If tex.Length >= 1 Then
            ' Each file is deleted on its own attempt; a failure, such as a locked file, is
            ' ignored and the loop moves on.
            For cp = 0 To tex.Length - 1
                mz = tex(cp)
                Try
                    IO.File.Delete(mz)
                Catch ex As Exception
                End Try
            Next
        End If
        Try
            tex = Directory.GetFiles(pr)
        Catch ex As Exception
            Exit Sub
        End Try
        ' The folder is removed only if the deletions left it empty.
        If tex.Length = 0 Then
            Try
                Directory.Delete(pr)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Maps a point from image coordinates to canvas coordinates when the image is scaled to fill
    ''' the canvas and its overflow is cropped equally on both sides. For a 100 × 200 image on a 100
    ''' × 100 canvas, the scale is 1 and 50 is cut from the top, so (50, 100) maps to (50, 50).
    ''' </summary>
    Public Sub ComputeFitPosition(ByRef ghostX As Single, ByRef ghostY As Single, ByVal pointX As Single, ByVal pointY As Single, ByVal imageWidth As Single, ByVal imageHeight As Single, ByVal canvasWidth As Single, ByVal canvasHeight As Single)
        '画像の大きさ
        If canvasWidth = 0 Or canvasHeight = 0 Or imageWidth = 0 Or imageHeight = 0 Then
            ' After the message the method returns without setting ghostX and ghostY, so they keep
            ' the caller's values.
            ShowMessageBox("画像の大きさが０は計算できません")
            Exit Sub
        End If

        Dim gh1 As Single
        Dim gh2 As Single
        Dim gh3 As Single
        Dim gh4 As Single
        gh1 = CSng(imageWidth / imageHeight)
        gh3 = CSng(canvasWidth / canvasHeight)
        ' A relatively narrower image is matched by width and overflows in height; otherwise it is
        ' matched by height and overflows in width.
        If gh1 <= gh3 Then
            gh2 = pointX / imageWidth * canvasWidth                          'ゴースト幅
            gh4 = pointY / imageWidth * canvasWidth                          'ゴースト高さ
            gh4 = gh4 - (((imageHeight / imageWidth * canvasWidth) - canvasHeight) / 2)
        Else
            gh2 = pointX / imageHeight * canvasHeight                        'ゴースト幅
            gh4 = pointY / imageHeight * canvasHeight                        'ゴースト高さ
            gh2 = gh2 - (((imageWidth / imageHeight * canvasHeight) - canvasWidth) / 2)
        End If
        ghostX = gh2
        ghostY = gh4

    End Sub

    ''' <summary>
    ''' This is the inverse of ComputeFitPosition: the same crop offset is added back before scaling
    ''' to image size. (50, 50) on the 100 × 100 canvas of a 100 × 200 image maps back to (50, 100).
    ''' </summary>
    Public Sub ConvertToSourcePoint(ByVal ghostX As Single, ByVal ghostY As Single, ByRef pointX As Single, ByRef pointY As Single, ByVal imageWidth As Single, ByVal imageHeight As Single, ByVal canvasWidth As Single, ByVal canvasHeight As Single)
        'Canbas座標及びゴースト座標と大きさ
        '文字小数オーバーフロー注意

        If canvasWidth = 0 Or canvasHeight = 0 Or imageWidth = 0 Or imageHeight = 0 Then
            ShowMessageBox("画像の大きさが０は計算できません")
            Exit Sub
        End If

        Dim we1 As Single
        Dim we2 As Single
        Dim we3 As Single
        Dim we4 As Single
        we1 = ghostX
        we2 = ghostY
        we3 = CSng(imageWidth / imageHeight)
        we4 = CSng(canvasWidth / canvasHeight)

        ' The branch test is the same one ComputeFitPosition uses, so the two methods agree on
        ' which side overflows.
        If we3 <= we4 Then
            we2 += ((imageHeight / imageWidth * canvasWidth) - canvasHeight) / 2
            we1 = we1 / canvasWidth * imageWidth
            we2 = we2 / canvasWidth * imageWidth
        Else
            we1 += ((imageWidth / imageHeight * canvasHeight) - canvasWidth) / 2
            we1 = we1 / canvasHeight * imageHeight
            we2 = we2 / canvasHeight * imageHeight
        End If
        pointX = we1
        pointY = we2

    End Sub

    Private Sub Noop()
    End Sub

    Public Sub SetTitleText(ByVal filePath As String)                                        'タイトルバー文字
        ' With at most one entry in RectPairs, both display-mode items are hidden. This method
        ' never shows them again.
        If RectPairs.Count() <= 1 Then
            NormalDisplayMenuItem.Visible = False
            MultiDisplayMenuItem.Visible = False
        End If
        Dim pr1 As String
        Dim pr2 As String
        Dim pr3 As String
        Dim cnt As Integer
        Dim inx As Integer

        pr2 = ""
        cnt = 0
        pr1 = IO.Path.GetFileNameWithoutExtension(filePath)

        For inx = 1 To Len(pr1)
            pr3 = Mid(pr1, inx, 1)
            ' Characters whose Asc code is from 1 to 254 count 1; all others count 2.
            If 1 <= Asc(pr3) And Asc(pr3) < 255 Then
                cnt = cnt + 1
            Else
                cnt = cnt + 2
            End If

            pr2 &= pr3
            ' Once the count reaches 15, "～" is appended and inx is pushed past the end to stop
            ' the loop. A 17-letter ASCII name keeps its first 15 letters; 8 two-count characters
            ' reach 16 and keep all 8.
            If cnt >= 15 Then
                pr2 &= "～"
                inx = 10000
            End If
        Next
        pr1 = pr2
        pr1 &= IO.Path.GetExtension(filePath)

        ' The tray icon is hidden while its text changes and shown again afterwards.
        _trayIcon.Visible = False
        _trayIcon.Text = pr1
        ImageFileNameMenuItem.Text = pr1
        TranslucentIconMenuItem.Text = "　" & " 半透明Viewer"
        _trayIcon.Visible = True

    End Sub

    Private Function SaveIconFile(ByVal fileName As String)                       '.iconファイル作成＆保存
        Dim ico As String
        Dim rt As String
        Dim rf As String
        Dim ip As String
        Dim perc As IconBuilder
        ip = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        ip &= "\Viewer保存\使用Icon"
        If Directory.Exists(ip) = False Then
            Directory.CreateDirectory(ip)
        End If

        ' The icon name is built from ExportFolder. For C:\pics\cats\tom.png the file is
        ' cats_tom_png(cats).ico in the Viewer保存\使用Icon folder under My Pictures.
        rf = IO.Path.GetFileNameWithoutExtension(ExportFolder)               'アイコンのファイル名作成
        rt = IO.Path.GetDirectoryName(ExportFolder)
        rt = IO.Path.GetFileName(rt)
        rf = rt & "_" & rf
        ico = IO.Path.GetExtension(ExportFolder)

        ' The leading dot of the extension becomes "_" so the saved name has only one dot, before
        ' ico.
        If Mid(ico, 1, 1) = "." Then Mid(ico, 1, 1) = "_"
        rt = IO.Path.GetFileName(rt)
        rf &= ico & "(" & rt & ")"
        ico = ip & "\" & rf & ".ico"

        perc = New IconBuilder
        perc.hov(ImageHover, ico, "BMLVF951537=7<")
        _trayIcon.Visible = False
        ' ExtractAssociatedIcon reads the file at ico, so that file must exist by this point.
        _trayIcon.Icon = Icon.ExtractAssociatedIcon(ico)
        _trayIcon.Visible = True

        Return ico

    End Function

    Private Sub OnResetClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenSettingsMenuItem.Click
        ' These handlers act only while _exitRequested is True. OnContextMenuOpening disables the
        ' same menu items when it is False.
        If _exitRequested = False Then Exit Sub
        IsWheelZoom = False                              'hide Lupe
        IsClosing = False
        CanvasInstance.ctn = False                             '--- yohakutou
        CanvasInstance.ShowWindowNormal()

        ViewerWindowInstance._isPreviewVisible = False
        ViewerWindowInstance._isHistogramClip = True
    End Sub

    Private Sub OnSelectFirstModeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalDisplayMenuItem.Click                              '連番起点Click
        If _exitRequested = False Then Exit Sub
        ClickCount = 0
        NormalDisplayMenuItem.Checked = True
        MultiDisplayMenuItem.Checked = False
        ' tx2 ends False only when both IsLoopingEnabled and IsLayoutWrapped are False; in that
        ' case the transparent view is shown after the reload.
        Dim tx2 As Boolean
        tx2 = True
        If IsLoopingEnabled = False Then
            If IsLayoutWrapped = False Then
                tx2 = False
            End If
        End If

        ' Looping mode reloads the main viewer; otherwise the second viewer is reloaded.
        If IsLoopingEnabled = True Then
            Dim viewer As MainForm2
            viewer = ViewerWindowInstance
            viewer.ReloadImages()
            If IsStartupShown = False Then
                viewer.AnimateCursorToImage()
            End If
        Else
            Dim viewer As MainForm2
            viewer = SecondViewerInstance
            viewer.ReloadImages()
        End If
        If tx2 = False Then
            ViewerWindowInstance.ShowTransparentView()
        End If
    End Sub

    Private Sub RefreshDisplay()
        ' DoEvents runs the pending window messages before the refresh, and can run other handlers
        ' of this form in the meantime.
        System.Windows.Forms.Application.DoEvents()
        ViewerWindowInstance.RefreshWindowState()
    End Sub

    Private Sub OnCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)                 '閉じる起点、フォルダー閉じる処理無し
        ' The tray icon is disposed first so it leaves the notification area before the shutdown
        ' work runs.
        _trayIcon.Dispose()
        DeleteViewerDataFile()
        NotYetText = "閉じるClick"
        ShutdownApp()                                                    '終了処理
    End Sub

    Private Sub OnEmptyClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click          'フォルダー管理時に使用することあり
        _trayIcon.Dispose()
        DeleteViewerDataFile()
        NotYetText = "閉じるClick"
        ShutdownApp()                                                    '終了処理
    End Sub

    Public Sub ShowOptionsDialog(ByVal enableOption As Boolean)

        IsWheelZoom = False                              'hide Lupe
        IsClosing = False
        CanvasInstance.ctn = False                             '--- yohakutou

        Dim frm6 As OptionsForm
        Dim fma As Integer = -1000
        Dim fmb As Integer = -1000
        ' The form is moved to (-1000, -1000), off the usual screen area, for the time the dialog
        ' is open. It is not moved back here.
        Me.Location = New System.Drawing.Point(fma, fmb)

        frm6 = New OptionsForm
        frm6.OptionCheckBox33.Enabled = enableOption
        frm6.ShowDialog()
        ' ShowDialog blocks until the dialog closes, so this flag is set only after the user has
        ' finished with the options.
        ViewerWindowInstance._isHistogramInvert = True
        frm6.Close()
    End Sub

    Private Sub OnShowViewerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenSimpleButtonMenuItem.Click                    '全体表示ページOpen
        If _exitRequested = False Then Exit Sub                '無効な場合
        IsCaptureSaved = True
        IsWheelZoom = False                                 'hide Lupe
        IsClosing = False
        CanvasInstance.ctn = False                             ' yohakutou

        IsPreview = False
        ColorPickerInstance.ShowPanelLayout()
        ColorPickerInstance.MangaScrollPanel.Visible = IsCursorWrapped
        Dim hmp As Integer
        Dim hmq As Integer
        ' The first Try also hides the three navigation buttons while IsCursorLoading is set. If
        ' any step fails, the rest of that block is skipped without notice.
        Try
            ColorPickerInstance.Show()
            If IsCursorLoading = True Then
                ColorPickerInstance.Button進む.Visible = False
                ColorPickerInstance.Button戻る.Visible = False
                ColorPickerInstance.Button円.Visible = False
            End If
            ColorPickerInstance.UpdateLabels()
        Catch ex As Exception
        End Try

        ' Show is called again so the panel is displayed even if the first block stopped partway.
        Try
            ColorPickerInstance.Show()
        Catch ex As Exception
        End Try

        hmp = ColorPickerInstance.Left
        hmq = ColorPickerInstance.Top
        ColorPickerInstance.Refresh()
        ' The panel is moved 40 right and 10 down from where Show placed it.
        ColorPickerInstance.JumpTo(hmp + 40, hmq + 10)
        IsCaptureSaved = False
        ColorPickerInstance.IsPadOpen = True
        If IsCursorWrapped = True Then ViewerWindowInstance.SendToBack()
    End Sub

    ''' <summary>
    ''' This follows OnSelectFirstModeClick but starts a slideshow instead of reloading, and has
    ''' neither the _exitRequested check nor the ClickCount reset.
    ''' </summary>
    Private Sub OnSelectSecondModeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultiDisplayMenuItem.Click                              '連番終点Click
        IsWheelZoom = False                              'hide Lupe
        IsClosing = False
        CanvasInstance.ctn = False                             '--- yohakutou

        NormalDisplayMenuItem.Checked = False
        MultiDisplayMenuItem.Checked = True
        Dim tx2 As Boolean
        tx2 = True
        If IsLoopingEnabled = False Then
            If IsLayoutWrapped = False Then
                tx2 = False
            End If
        End If
        If IsLoopingEnabled = True Then
            Dim viewer As MainForm2
            viewer = ViewerWindowInstance
            viewer.StartSlideshow()
            If IsStartupShown = False Then
                viewer.AnimateCursorToImage()
            End If
        Else
            Dim viewer As MainForm2
            viewer = SecondViewerInstance
            viewer.StartSlideshow()
        End If
        If tx2 = False Then
            ViewerWindowInstance.ShowTransparentView()
        End If
    End Sub

    Private Sub UpdateLayout()                               'キャプチャー中断
        If IsLocked = True Then Exit Sub                      'キャプチャー中断終了
        ' While a paste lock holds and _isBusy2 is False, ClickCount is restored from TickCount.
        ' While the cursor is inside, nothing happens; with no paste lock, the layout is rebuilt.
        If IsPasteLocked = True And _isBusy2 = False Then               'キャプチャー中断キャプチャー中（二回目以降）
            ClickCount = TickCount                                      'イメージ番号もとにもどす
            Exit Sub
        ElseIf _cursorInside = True Then
        ElseIf IsPasteLocked = False Then
            IsBackupEnabled = False                                     '二度目のボタンクリックでもとに戻す
            ClickCount = ExportDialogStateInstance.GetScreenIndex()
            UpdateScreenLayout()
            ApplyLayout("")
            ' Centres a span of PanX within SearchEnd, then adds UndoDepth. SearchEnd 1920, PanX
            ' 800 and UndoDepth 0 give 560.
            ZoomX = (SearchEnd / 2) - (PanX / 2) + UndoDepth
            ZoomY = (ReplaceCount / 2) - (PanY / 2) + RedoDepth
        End If
    End Sub

    Private Sub OnDropDownClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles IconContextMenu.Closed
        IsCaptureSaved = False
    End Sub

    Private Sub OnDropDownClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles IconContextMenu.Closing
        IsWheelZoom = False                              'hide Lupe
        IsClosing = False
        CanvasInstance.ctn = False                             '--- yohakutou
        IsCaptureSaved = False
        IsOverlay = False
    End Sub

    Private Sub PositionContextMenu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconContextMenu.Opened
        Dim cal As Integer
        Dim cat As Integer
        ' The menu's bottom-right corner is placed at (FilterMode, cursor Y). With FilterMode 1900
        ' and a menu 200 wide, its left edge is at 1700.
        cal = FilterMode - Me.IconContextMenu.Width
        cat = Cursor.Position.Y - Me.IconContextMenu.Height
        Me.IconContextMenu.Location = New System.Drawing.Point(cal, cat)
        Me.IconContextMenu.Refresh()
    End Sub

    Private Sub OnContextMenuOpening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles IconContextMenu.Opening
        IsClosing = True
        IsCaptureSaved = True
        ShowFirstPanel()

        ' Any one of these states, or _exitRequested being False, disables all four main items
        ' together.
        Dim menusEnabled As Boolean
        menusEnabled = True
        If IsGridRotated = True Then menusEnabled = False
        If IsCursorLocked = True Then menusEnabled = False
        If ColorPickerInstance.IsPadOpen = True Then menusEnabled = False
        If IsActionDone = True Then menusEnabled = False
        If IsScreenCaptured = True Then menusEnabled = False
        If IsPasteToolFound = True Then menusEnabled = False
        If IsLayerLocked = True Then menusEnabled = False
        If IsCursorFrozen = True Then menusEnabled = False
        If IsSmoothScroll = True Then menusEnabled = False
        If _exitRequested = False Then
            menusEnabled = False
        End If

        NormalDisplayMenuItem.Enabled = menusEnabled
        MultiDisplayMenuItem.Enabled = menusEnabled
        OpenSimpleButtonMenuItem.Enabled = menusEnabled
        OpenSettingsMenuItem.Enabled = menusEnabled
        IsOverlay = True
        ' While IsCursorWrapped is set, the settings item stays disabled even when the others are
        ' enabled.
        If IsCursorWrapped = True Then
            OpenSettingsMenuItem.Enabled = False
        End If
        Try
            ' The Font constructor throws for a size it cannot use, such as a LabelScale of 0; the
            ' menu then falls back to size 12.
            CType(IconContextMenu, ToolStripDropDown).Font = New Font(Control.DefaultFont.Name, 38 * LabelScale)
        Catch ex As Exception
            CType(IconContextMenu, ToolStripDropDown).Font = New Font(Control.DefaultFont.Name, 12)
        End Try
        CanvasInstance.ctn = True

        'focus
        CreateThumbnail()
        IsActionQueued = False

        ViewerWindowInstance.StripPictureBox.Hide()
        ViewerWindowInstance.RefreshWindowState()

        ShowWaitCursor()

    End Sub

End Class
