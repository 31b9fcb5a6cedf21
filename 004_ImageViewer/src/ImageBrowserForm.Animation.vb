Imports App.Settings

Partial Public Class ImageBrowserForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs every animation tick and does all of the window's per-tick work in order: panel
    ''' enabling, keyboard, fade, following the viewer layout, stepping the spin, and loading the
    ''' picture once the spin settles. Each GoTo skips forward to one of these stages, and L52 skips
    ''' everything that is left.
    ''' </summary>
    Private Sub OnAnimationTick(sender As Object, e As EventArgs) Handles AnimationTimer.Tick
        If ViewerState.IsCaptureSaved Then Exit Sub
        If ViewerState.IsExportOverwrite = False Then Exit Sub

        ' Navigation panels on both viewers stay disabled for as long as the ring is moving,
        ' meaning any non-zero step. They are switched only when their state differs, so they are
        ' not reassigned on every tick.
        If _angleStep = 0 Then
            If ViewerState.ViewerWindowInstance.NavigationPanel.Enabled = False Then
                ViewerState.ViewerWindowInstance.NavigationPanel.Enabled = True
                ViewerState.SecondViewerInstance.NavigationPanel.Enabled = True
            End If
        Else
            If ViewerState.ViewerWindowInstance.NavigationPanel.Enabled Then
                ViewerState.ViewerWindowInstance.NavigationPanel.Enabled = False
                ViewerState.SecondViewerInstance.NavigationPanel.Enabled = False
            End If
        End If

        MillisecondStamp = Now.Millisecond
        IsExporting = True
        NeedsRedraw = True
        Static _renderInProgress As Boolean = False

        If InputCooldown Then
            ' Abs makes the 5 second cooldown end whether EndTime lies before or after now.
            Dim dt = Math.Abs(DateDiff(DateInterval.Second, EndTime, Now))
            If dt >= 5 Then InputCooldown = False
        End If


        If _isLocked = True Then GoTo L23
        If ViewerState.IsCaptureSaved Then GoTo L23


        If ViewerState.IsExportConfirmed Then

            If _isLocked = False Then
                If ViewerState.IsCaptureSaved Then GoTo L23


                If Core.SystemInfo.Keyboard.CtrlKeyDown Then

                    PollKeyboardShortcuts()
                    Exit Sub

                ElseIf IsKeyPressed(Keys.Space) Then

                    MoveCursor(1, 0)
                    ' Positions count rows of 6, so column 2, page 1 and band 0 give 2 + 6 = 8. A
                    ' target past the last file ends the tick without fading, layout or spinning.
                    Dim targetIndex As Integer = RowIndex + PageIndex * 6 + BandOffset
                    Dim currentPosition As Integer = HoverColumn + HoverRow * 6 + HoverOffset
                    If targetIndex > FilePaths.Length - 1 Then GoTo L52
                    SelectedIndex = targetIndex
                    If currentPosition = targetIndex Then

                    Else
                        ' The signed difference sets the direction: a target 3 places behind the
                        ' current one spins by -3.
                        SpinByCount(targetIndex - currentPosition)


                        SecondPictureBox.Refresh()
                    End If
                    Exit Sub

                End If
            End If

        ElseIf Core.SystemInfo.Keyboard.CtrlKeyDown Or Core.SystemInfo.Keyboard.AltKeyDown Then

            KeyHandled = False

            Me.ProcessShortcutKeys()

            If KeyHandled Then GoTo L52

        Else
            If IsKeyPressed(Keys.Space) = False Then GoTo L23
            If IsNewSecond() Then
            Else
                GoTo L23
            End If

            Me.ProcessShortcutKeys()

            Exit Sub
        End If

L23:
        ' Remembers the last IsCapturing value, so the reset below runs only on the tick where
        ' capturing turns from on to off.
        Static _lastSpinning As Boolean = False

        If _lastSpinning <> IsCapturing Then

            If IsCapturing = False Then


                If _angleStep = 0 Then
                    If FirstRunPending Then
                        FirstRunPending = False
                        _lastSpinning = IsCapturing
                        ' The first stop after startup only records the state and skips the reset
                        ' and redraw.
                        GoTo 0
                    End If

                    CircleCount = 6
                Else
                    CircleCount = 6
                End If

                CircleCount = 6

                ItemSpacing = 6

                IsActive = False


                IsActive = True

                If NeedsRedraw Then NeedsRedraw = False : RefreshDisplay()
            End If

            _lastSpinning = IsCapturing

0:
        End If

        _renderInProgress = True


        Dim secondsSinceFlash As Long = Math.Abs(DateDiff(DateInterval.Second, Now, FlashStartTime))

        If secondsSinceFlash >= 3 And secondsSinceFlash <= 5 Then

            IsActive = False



            ' Pushing the stamp a minute ahead puts the difference near 57 seconds, so the 3 to 5
            ' second window is not hit again on the next tick. It comes round again about a minute
            ' later.
            FlashStartTime = DateAdd(DateInterval.Minute, 1, FlashStartTime)


            If NeedsRedraw Then NeedsRedraw = False : RefreshDisplay()
        End If


        ' While capturing, the window is held fully opaque and all fade handling is skipped.
        If IsCapturing AndAlso Opacity < 1 Then
            Opacity = 1
            MyBase.Opacity = Opacity

            GoTo L6
        End If


        ' A Static initializer runs only once, so this takes BaseLevel from the first tick. Later
        ' resets assign it explicitly.
        Static _fadeLevel As Integer = BaseLevel


        If IsVisible Then
            _fadeLevel = BaseLevel
            Opacity = 1
            MyBase.Opacity = Opacity

            IsVisible = False
        End If

        If _currentIndex = 0 Then
            Opacity = 1
            FadeInStartedAt = Now

            AutoAdvance = False
        End If


        If _isLocked Then
            _fadeLevel = BaseLevel
        ElseIf AutoAdvance Or AutoFit Then
            ' Fading in adds 0.2 per tick, so going from the 0.01 floor to fully opaque takes
            ' about 5 ticks. Reaching 1 ends both AutoAdvance and AutoFit, and it starts a
            ' fade-out if one is pending.
            Opacity += 0.2

            If Opacity > 1 Then
                Opacity = 1
                FadeInStartedAt = Now

                AutoAdvance = False

                Opacity = 1
                FadeInStartedAt = Now

                AutoFit = False

                If FadeCompletePending Then


                    FadeOutRequested = True

                End If

            End If

            MyBase.Opacity = Opacity

            _fadeLevel = BaseLevel

        ElseIf FadeOutRequested Then

            ' _fadeLevel is a delay before fading out: counting down from BaseLevel to -1 takes
            ' BaseLevel + 1 ticks. After that, the fade moves only while no modifier, key or
            ' pointer movement is flagged.
            If _fadeLevel >= 0 Then
                _fadeLevel -= 1

            ElseIf ViewerState.IsModifierDown = False And ViewerState.IsKeyDown = False And ViewerState.IsPointerMoved = False Then

                FadeCompletePending = False

                ' Fading out takes 0.005 per tick, so going from 1 to the 0.01 floor takes about
                ' 198 ticks. This path never makes the window fully transparent.
                Opacity -= 0.005
                If Opacity < 0.01 Then
                    Opacity = 0.01
                    FadeOutRequested = False
                    FadeOutStartedAt = Now

                End If

                MyBase.Opacity = Opacity

            End If
        End If


L6:

        Static _lastOpacity As Single = 0
        ' The code below runs only when opacity changed since the last tick. It then acts on every
        ' fourth change.
        If _lastOpacity = Opacity Then GoTo L29

        _lastOpacity = Opacity

        Static _frameCounter As Integer = 0

        _frameCounter = (_frameCounter + 1) Mod 4
        If _frameCounter = 0 Then


            If ViewerState.IsExportSquare Then
                Me.TopMost = True
                ResetPanelsAndRefresh()
            End If

        End If

L29:

        Static _lastSecond As Integer = -1
        Static _lastSlotIndex As Integer = -1
        Static _lastTargetX As Integer
        Static _lastTargetY As Integer
        Static _lastOffsetX As Integer
        Static _lastOffsetY As Integer

        Dim nowSecond As Integer = Now.Second
        Dim secondPhase As Integer = nowSecond Mod 5
        ' On every fifth wall-clock second, a move of this form clears the cached targets. This
        ' makes the next positioning pass move it even if the target itself is unchanged.
        If secondPhase = 0 Then
            Static _lastFormLeft As Integer = 0
            Static _lastFormTop As Integer = 0

            Dim formLeft As Integer = Me.Left
            Dim formTop As Integer = Me.Top
            If _lastFormLeft <> formLeft Or _lastFormTop <> formTop Then
                _lastFormLeft = formLeft
                _lastFormTop = formTop
                _lastTargetX = -1
                _lastTargetY = -1
                _lastSecond = -1
            End If
        End If

        ' Layout follows the viewer at most once per wall-clock second.
        If nowSecond <> _lastSecond Then
            _lastSecond = nowSecond

            If ViewerState.IsHovering = False Then


                Dim targetX As Integer
                Dim targetY As Integer

                Dim rectChanged As Boolean = False
                ' RetryCount indexes RectPairs. The pair is read again only when RetryCount
                ' changes.
                If LastStyleIndex = ViewerState.RetryCount Then GoTo L27
                LastStyleIndex = ViewerState.RetryCount

                Dim pair As ViewerState.RectPair = ViewerState.RectPairs(ViewerState.RetryCount)

                SourceWidth = pair.Bounds.Width
                SourceHeight = pair.Bounds.Height
                OffsetX = pair.Bounds.X - pair.Origin.X
                OffsetY = pair.Bounds.Y - pair.Origin.Y

                OriginX = pair.Origin.X
                OriginY = pair.Origin.Y

                If LayoutFrozen Then
                Else

                    If ViewerState.RetryCount = 0 Then
                        ViewerState.ShowFirstPanel()
                    Else
                        ViewerState.ShowSecondPanel()
                    End If

                End If

                rectChanged = True

L27:


                If ViewerState.IsModifierDown Then
                    ' Assigning to an Integer rounds the result. With ExportSize 1280, the three
                    ' cases give x = 320, 960 or 640.
                    targetX = ViewerState.ExportSize / 4 * 1

                    targetY = ViewerState.ExportQuality / 2

                ElseIf ViewerState.IsKeyDown Then
                    targetX = ViewerState.ExportSize / 4 * 3
                    targetY = ViewerState.ExportQuality / 2


                Else
                    targetX = ViewerState.ExportSize / 2
                    targetY = ViewerState.ExportQuality / 2

                    If ViewerState.IsExportConfirmed And ViewerState.IsExportOverwrite = True Then

                        ' When there is only one rect pair, the IsReady check is skipped. The
                        ' flags are reset and then either IsModifierDown or IsKeyDown is set from
                        ' the pointer's Y. Jumping back recomputes the target, and because one of
                        ' those flags is now set, the jump cannot repeat.
                        If ViewerState.RectPairs.Length - 1 = 0 Then GoTo L10
                        If ViewerState.IsReady = False Then GoTo L28
L10:
                        ViewerState.IsPointerMoved = False
                        ViewerState.IsMouseDown = False
                        ViewerState.IsModifierDown = False
                        ViewerState.IsKeyDown = False
                        ViewerState.IsHistoryFull = False
                        ViewerState.IsCursorWrapped = False

                        If ViewerState.ViewerWindowInstance.PointerY > ViewerState.ZoomY + ViewerState.PanY / 2 Then
                            ViewerState.IsModifierDown = True

                        Else
                            ViewerState.IsKeyDown = True
                        End If

                        GoTo L27
                    End If

                End If

L28:
                ' The window is moved only when the target, the rect pair, the offsets or the slot
                ' changed.
                If targetX = _lastTargetX And targetY = _lastTargetY And rectChanged = False And _lastOffsetX = OffsetX And _lastOffsetY = OffsetY And LastSlot = _lastSlotIndex Then GoTo L11

                LastSlot = _lastSlotIndex

                _lastOffsetX = OffsetX
                _lastOffsetY = OffsetY

                _lastTargetX = targetX
                _lastTargetY = targetY

                ' This centres the window on the target and then shifts it by the pair's offset
                ' and origin. With target 640, width 200 and zero offsets, Left is 540.
                Dim newLeft As Double = targetX - Me.Width / 2 + 0 + OffsetX + OriginX
                Dim newTop As Double = targetY - Me.Height / 2 + 0 + OffsetY + OriginY

                If LayoutFrozen Then
                Else

                    If ViewerState.RetryCount = 0 Then
                        ViewerState.ShowFirstPanel()
                    Else
                        ViewerState.ShowSecondPanel()
                    End If

                    Me.Location = New Point(newLeft, newTop)
                    Me.Refresh()


                End If
L11:

            ElseIf ViewerState.IsHovering Then


                Dim hoverX As Integer
                Dim hoverY As Integer

                Dim hoverRectChanged As Boolean = False
                If LastStyleIndex = ViewerState.RetryCount Then GoTo L3

                LastStyleIndex = ViewerState.RetryCount

                Dim hoverPair As ViewerState.RectPair = ViewerState.RectPairs(ViewerState.RetryCount)

                SourceWidth = hoverPair.Bounds.Width
                SourceHeight = hoverPair.Bounds.Height
                OffsetX = hoverPair.Bounds.X - hoverPair.Origin.X
                OffsetY = hoverPair.Bounds.Y - hoverPair.Origin.Y
                OriginX = hoverPair.Origin.X
                OriginY = hoverPair.Origin.Y

                If LayoutFrozen Then
                Else

                    If ViewerState.RetryCount = 0 Then
                        ViewerState.ShowFirstPanel()
                    Else
                        ViewerState.ShowSecondPanel()
                    End If

                End If

                hoverRectChanged = True

L3:

                If ViewerState.IsModifierDown Then
                    hoverY = SourceHeight / 4 * 1

                    hoverX = SourceWidth / 2
                ElseIf ViewerState.IsKeyDown Then

                    hoverY = SourceHeight / 4 * 3
                    hoverX = SourceWidth / 2

                Else
                    hoverX = SourceWidth / 2
                    hoverY = SourceHeight / 2
                End If

                ' The hover path shares the cached target with the path above, so switching
                ' between the two paths forces a move.
                If hoverX = _lastTargetX And hoverY = _lastTargetY Then GoTo L12

                _lastTargetX = hoverX
                _lastTargetY = hoverY

                Dim verticalFactor As Integer = 1
                If ViewerState.IsExportConfirmed Then
                    verticalFactor = 0
                End If

                ' The nudge scales with NextIndex / 1280: NextIndex 1280 adds 4 px across and 18
                ' px down. The vertical part is dropped when IsExportConfirmed is set.
                Dim hoverLeft As Double = hoverX - Me.Width / 2 + 0 + 4 * ViewerState.NextIndex / 1280 + OriginX
                Dim hoverTop As Double = hoverY - Me.Height / 2 + 0 + 18 * ViewerState.NextIndex / 1280 * verticalFactor + OriginY

                Me.Location = New Point(hoverLeft, hoverTop)

            End If


L12:

            If _isLocked = False Then


                ' After the ring stops, the idle setup runs once 2 idle ticks have passed. Any
                ' movement, or a change of CurrentStep, restarts the count.
                Static _idleTicks As Integer = 2

                If _angleStep = 0 Then


                    If _idleTicks > 0 Then _idleTicks -= 1

                    If _idleTicks <= 0 Then
                        _idleTicks = 2

                        If AutoSpinStarted = False Then


                            AutoSpinStarted = True

                            _needsRedraw = True

                            If _needsRedraw Then
                                _needsRedraw = False

                                CircleCount = 6

                                IsActive = True

                                If NeedsRedraw Then NeedsRedraw = False : RefreshDisplay()

                            End If

                        End If

                    End If
                Else

                    _idleTicks = 2

                End If


                Static _lastPendingIndex As Integer = CurrentStep

                If _lastPendingIndex <> CurrentStep Then
                    _lastPendingIndex = CurrentStep


                    _idleTicks = 2
                End If


            End If

        End If


        ' Clearing this while moving lets the idle setup run once after each stop.
        If _angleStep <> 0 Then AutoSpinStarted = False

        Dim wasSpinning As Boolean = False
        If _angleStep <> 0 Then
            wasSpinning = True

        Else

        End If

        If IsCapturing = False Then
            _renderInProgress = False
            Exit Sub
        Else

        End If


        If IsCapturing Then

        Else
            Exit Sub

        End If

        '------------------------------------------------
        _lastRatio += Math.Abs(_angleStep)

        ' The angle is kept within 0 to 360 inclusive. Exactly 360 is left as it is.
        _angleDegrees += _angleStep
        If _angleDegrees > 360 Then _angleDegrees -= 360
        If _angleDegrees < 0 Then _angleDegrees += 360

        Dim previousStep As Single = _angleStep


        ' Each thumbnail takes 30 degrees, so 12 thumbnails wrap AllAngle within 0 to 359. The
        ' Single step is rounded when it is added to this Integer.
        AllAngle += _angleStep
        If AllAngle < 0 Then AllAngle += Thumbnails.Length * 30
        If AllAngle >= Thumbnails.Length * 30 Then AllAngle -= Thumbnails.Length * 30

        '-------------------------------------------

        Static _direction As Integer = 1

        If _angleStep > 0 Then
            _direction = 1
        ElseIf _angleStep < 0 Then
            _direction = -1
        Else

        End If


        ' The unused arc of the circle: LabelSize 12 leaves 0, 10 leaves 60, 6 leaves 180 and 5
        ' leaves 210 degrees.
        Dim gapAngle As Integer = 360 - ViewerState.LabelSize * 30

        Dim margin As Integer = 36
        Select Case ViewerState.LabelSize
            Case 12 : margin = 36
            Case 10 : margin = 45
            Case 6 : margin = 36
            Case 5 : margin = 45
        End Select


        Dim relativeAngle As Integer = (_angleDegrees - _angleOffset + 360) Mod 360
        If relativeAngle >= 360 Then


            relativeAngle -= 360

        End If


        '----------------------------------------------

        If _spinMode = 3 Then
            ' Mode 3 runs at -9 per tick while outside margin plus gap, and then slows by 1 per
            ' tick. If the speed would reach zero away from a 30 degree mark, it keeps creeping at
            ' -1, and it stops once the step reaches +1. Once 720 degrees of travel have built up,
            ' it stops at once.
            If relativeAngle > margin + gapAngle And relativeAngle <> 0 Then
                _angleStep = -9
                _angleDegrees = Int(_angleDegrees)
            Else
                _angleStep += 1
                If Int(_angleStep) = 0 And Int(_angleDegrees / 30) * 30 <> _angleDegrees Then _angleStep = -1
                If _angleStep >= 1 Then
                    _angleStep = 0
                    _spinMode = 0
                End If

                If _lastRatio >= 720 Then

                    _angleStep = 0
                    _spinMode = 0
                    _angleDegrees = Int(_angleDegrees)

                End If

            End If
        ElseIf _spinMode = 1 Then
            ' Mirror of mode 3 in the opposite direction, starting at +9.
            If relativeAngle < 360 - margin - 1 - gapAngle And relativeAngle <> 0 Then
                _angleStep = 9
                _angleDegrees = Int(_angleDegrees)
            Else
                _angleStep -= 1
                If Int(_angleStep) = 0 And Int(_angleDegrees / 30) * 30 <> _angleDegrees Then _angleStep = 1
                If _angleStep <= -1 Then
                    _angleStep = 0
                    _spinMode = 0
                End If

                If _lastRatio >= 720 Then

                    _angleStep = 0
                    _spinMode = 0
                    _angleDegrees = Int(_angleDegrees)

                End If
            End If
        Else
            '----------------------------


            If Math.Abs(_angleStep) <= 1 Then

                ' At speed 1 or less, the step drops only on 15 degree marks. Stopping is allowed
                ' only on a 30 degree mark, and stopping there also ends capturing.
                If Int(_angleDegrees / 15) * 15 = Int(_angleDegrees) Then
                    Dim nextStep As Single = _angleStep
                    nextStep = Int(Math.Abs(_angleStep) - 1) * Math.Sign(_angleStep)



                    If nextStep <> 0 Then
                        _angleStep = nextStep
                    Else

                        If Int(_angleDegrees / 30) * 30 = Int(_angleDegrees) Then
                            _angleStep = nextStep
                            If _angleStep = 0 Then IsCapturing = False
                        Else

                        End If
                    End If
                Else
                    _angleStep = Math.Sign(_angleStep)
                End If
            Else


                ' Faster spins lose 1 from their speed whenever the angle rounded down to 5 is a
                ' multiple of 15. For example, 47 gives 45, so the spin slows there.
                If Int(_angleDegrees / 15) * 15 = Int(_angleDegrees / 5) * 5 Then _angleStep = Int(Math.Abs(_angleStep) - 1) * Math.Sign(_angleStep)
                If Math.Abs(_angleStep) <= 1 Then _angleStep = Math.Sign(_angleStep)
            End If

            If _angleStep = 0 Then

            Else
                GoTo L37
            End If


            ' After a stop, the angle and AllAngle are both rounded down to a multiple of 30.
            Dim angleFraction As Single = _angleDegrees - Int(_angleDegrees)
            If angleFraction = 0 Then
                _angleDegrees = Int((_angleDegrees + 0) / 30) * 30
            ElseIf angleFraction > 15 Then
                _angleDegrees = Int((_angleDegrees + 16) / 30) * 30
            ElseIf angleFraction < 15 Then
                _angleDegrees = Int((_angleDegrees + 0) / 30) * 30
            Else
            End If
            Dim positionFraction As Single = AllAngle - Int(AllAngle)
            If positionFraction = 0 Then
                AllAngle = Int((AllAngle + 0) / 30) * 30
            ElseIf positionFraction > 15 Then
                AllAngle = Int((AllAngle + 15) / 30) * 30
            ElseIf positionFraction < 15 Then
                AllAngle = Int((AllAngle + 0) / 30) * 30
            Else
            End If


            If Int(_angleDegrees / 30) * 30 <> Int(_angleDegrees) Then
                ' Adding 0.001 makes a zero previous step count as forward, so the creep never
                ' comes out as zero.
                _angleStep = Math.Sign(previousStep + 0.001)
            Else

            End If

        End If

L37:

        '------------------------------------------------------

        Dim pageChanged As Boolean = False

        '-------------------------------------------

        Dim ringIndex As Integer = Thumbnails.Length - Int(AllAngle / 30)

        ' -100 makes the first tick count as a change. ForceRefresh forces one through -1.
        Static _lastRingIndex As Integer = -100

        If ForceRefresh Then _lastRingIndex = -1
        If ringIndex <> _lastRingIndex Then

            ForceRefresh = False


            FrameIndex = ringIndex

            CheckStartNumber()

            '--------------------------------------

            _lastRingIndex = ringIndex

            ' Modes 2 and 4 end as soon as the ring index changes. Modes 1 and 3 keep running
            ' until they stop themselves.
            If _spinMode <> 0 Then

                Select Case _spinMode
                    Case 4
                        _spinMode = 0
                    Case 2
                        _spinMode = 0
                    Case 1
                End Select


                pageChanged = True



            End If

        End If

        Dim isSkipped As Boolean

        ' Only one wrap is applied, so FrameIndex + ItemSpacing must stay within one ring length
        ' of the valid range.
        Dim slotIndex As Integer = FrameIndex + 0 + ItemSpacing
        If slotIndex < 0 Then slotIndex += Thumbnails.Length
        If slotIndex >= Thumbnails.Length Then slotIndex -= Thumbnails.Length
        PendingPage = ResolveFrontIndex(slotIndex)

        slotIndex = ResolveItemIndex(slotIndex, isSkipped)

        If slotIndex < 0 Then slotIndex += Thumbnails.Length
        If slotIndex >= Thumbnails.Length Then slotIndex -= Thumbnails.Length

        Dim slotPath = FilePaths(slotIndex)

        ' CurrentIndex2 moves only to a slot whose file exists.
        If IO.File.Exists(slotPath) AndAlso slotIndex <= Thumbnails.Length Then CurrentIndex2 = slotIndex


        Static _lastPosition As Integer = AllAngle

        ' The rest is skipped when AllAngle has not moved since the last tick.
        If _lastPosition = AllAngle Then


            GoTo L52
        End If


        _lastPosition = AllAngle

        If IsCapturing = False Then

            CurrentStep = CurrentIndex2
            CircleCount = 6
        End If

        IsActive = False
        If NeedsRedraw Then NeedsRedraw = False : RefreshDisplay()


        '-----------------------------------------------

        If wasSpinning Then

            IsExporting = False

            If _angleStep <> 0 Then
                _renderInProgress = False
                GoTo L30b
            Else

            End If


            If _angleStep = 0 Then

                IsExporting = True

                ' The picture at FrameIndex + 6 is the one loaded. This happens only on the tick
                ' where a spin comes to rest, and a failed load ends the tick.
                Dim frontIndex As Integer = FrameIndex + 6

                If frontIndex < 0 Then frontIndex += Thumbnails.Length
                If frontIndex >= Thumbnails.Length Then frontIndex -= Thumbnails.Length

                PendingPage = ResolveFrontIndex(frontIndex)

                Dim isFrontSkipped As Boolean
                frontIndex = ResolveItemIndex(frontIndex, isFrontSkipped)

                If frontIndex < 0 Then frontIndex += FilePaths.Length
                If frontIndex >= FilePaths.Length Then frontIndex -= FilePaths.Length

                CurrentIndex = frontIndex

                Dim frontPath As String = FilePaths(frontIndex)

                If LoadCurrentImage() = False Then GoTo L52

            Else

            End If

        End If


        IsExporting = False
L30b:



        _renderInProgress = False


L52:
    End Sub


    '-----------------------------------------------
    Private Sub ResetHighlight()
        HighlightVisible = False
        MainPictureBox.Refresh()

    End Sub

    '----------------------------------------------------
    Private Sub ResetPanelsAndRefresh()
        ResetHighlight()


        StatusLabel.Refresh()
    End Sub

    Private Function ComputeAngleObjects(x1 As Object, y1 As Object, x2 As Object, y2 As Object)

        Return ComputeAngleDegrees(x1, y1, x2, y2)

    End Function

    ''' <summary>
    ''' Returns the direction from (x1, y1) to (x2, y2) in degrees within 0 to 360, measured from +x
    ''' toward +y and offset by 0.001. For example, (0,0) to (1,1) gives 45.001, (1,0) to (0,0)
    ''' gives 180.001, and (0,0) to (1,-1) gives 315.001.
    ''' </summary>
    Private Function ComputeAngleDegrees(x1 As Object, y1 As Object, x2 As Object, y2 As Object)
        Dim angleRad As Single = System.Math.Atan(-(y1 - y2) / -(x1 - x2))

        Dim angle As Single = angleRad * 180 / Math.PI


        angle += (0.001)

        If angle < 0 Then angle += 360
        If angle > 360 Then angle -= 360


        If (y1 - y2) >= 0 Then
            If x1 - x2 > 0 Then

                angle += 180

            ElseIf x1 - x2 < 0 Then

                angle += 360

            End If

        Else
            If x1 - x2 > 0 Then

                angle += 180

            ElseIf x1 - x2 < 0 Then

                angle += 0

            End If

        End If


        ' Coincident points give 0.
        If (y1 = y2) And x1 = x2 Then angle = 0

        If angle >= 360 Then angle -= 360


        Return angle
    End Function


End Class
