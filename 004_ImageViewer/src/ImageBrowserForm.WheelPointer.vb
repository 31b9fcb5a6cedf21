' Drives a circular thumbnail wheel drawn in MainPictureBox. Pointer positions are multiplied by
' DisplayScale and tested against regions around the centre (256,256): the centre disc, the top
' icon row, the bottom spin strip and the thumbnail ring. UpdateHoverState classifies a hover
' point or a synthetic command and can start a spin, step the wheel, toggle auto-load or preview
' the image under the pointer. It leaves _isEdgeHit, _isHandled, _hasMovedFar and the hover
' position in _mouseDownX/_columnCount, and ProcessPointerPress reads these on mouse-up to either
' select the pressed sector or close the viewer. Both paths resolve an index through
' ResolveFrontIndex and ResolveItemIndex before loading or redrawing.
Partial Public Class ImageBrowserForm
    Inherits Form

    'ビットマップデータ

    '操作
    '操作解除


    '仮想デスクトップの時は拡大率は一定であるべきだ

    Private Sub UpdateHoverState(ByVal x As Object, ByVal y As Object, ByVal button As Object)
        ' Classifies one hover point or one synthetic command and reacts at once. For a hover
        ' point, x and y are unscaled control pixels. A synthetic command has x <= -1000 and a
        ' code in y. Labels and GoTo jumps take the place of nested blocks, so the outcome depends
        ' on which label a branch reaches.
        Dim targetIndex As Integer

        _isSaving = True

        ' Both flags are reset on every call and read by the next ProcessPointerPress. _isEdgeHit
        ' sends that press to CloseViewer, and _isHandled makes it return because an icon has
        ' already acted here.
        _isEdgeHit = False
        _isHandled = False
        ' While the IsAnimating property is set, nothing else happens. The stepping loop below
        ' sets it, and ApplySelection clears it.
        If IsAnimating Then Exit Sub


        Dim scaledWidth As Integer


        Dim direction As Integer
        direction = 0
        ' Cleared on every call, so only the open-image strip (mode 5) or a spin start can leave
        ' it non-zero on return.
        _spinMode = 0
        _currentIndex = 0
        ViewerState.IsRulerShown = False
        ItemSpacing = 6
        CircleRadius = x * DisplayScale
        CircleX = y * DisplayScale
        ' _lastRatio is reset only while no continuous spin runs (_angleStep is 0).
        If _angleStep = 0 Then
            _lastRatio = 0
        End If
        ' A right button with no spin running marks the form as closing, activates it, redraws and
        ' skips every hit test. During a spin, the right button falls through like any other
        ' button.
        If button = MouseButtons.Right Then
            If _angleStep = 0 Then
                _isClosing = True
                IsActive = True
                RefreshDisplay()
                Exit Sub

            End If
        Else
            _isClosing = False

        End If

        Dim pointX, pointY As Integer
        pointX = x * DisplayScale
        pointY = y * DisplayScale
        Dim centerDistance As Integer
        ' Distance from the wheel centre, rounded to Integer. For example, scaled point (356,356)
        ' gives about 141.4, stored as 141, which is just outside the 136-pixel centre disc.
        centerDistance = Math.Sqrt((256 - pointX) ^ 2 + (256 - pointY) ^ 2)
        If centerDistance < 136 Then

            If ViewerState.IsPreview Then
                If ViewerState.IsAudioOn Then
                    ' VB keeps a Static local across calls, so the highlighted context menu opens
                    ' at most once for this form instance. Later centre hovers fall through to the
                    ' IsActive check.
                    Static _isMenuShown As Boolean = False
                    If _isMenuShown = False Then
                        _isMenuShown = True
                        MenuItemEleven.BackColor = Color.Blue
                        MenuItemEleven.ForeColor = Color.Red
                        EditContextMenu.Show(New Point(x, y))
                        Exit Sub
                    End If
                End If
            End If
            ' An active form is deactivated by hovering the centre. An inactive form goes on to
            ' the icon and strip tests with the same point.
            If IsActive Then
                IsActive = False
                RefreshDisplay()
                Exit Sub
            End If
        End If

        scaledWidth = _canvasBitmap.Width * DisplayScale


        Dim scaledX As Integer
        Dim scaledY As Integer
        Dim margin As Integer

        Dim offsetValue As Integer

        _isAnimating = False
        ' Synthetic commands are ignored while IsCapturing is set, which each auto-load spin start
        ' below does.
        If x <= -1000 AndAlso y <> 0 AndAlso IsCapturing Then
            Exit Sub
        End If
        ' y codes -1 and 1 step one item (directions 2 and 4), and -12 and 12 take the larger step
        ' (directions 1 and 3). Code 100 toggles auto-load through the same labels as the corner
        ' icons, and any other code ends at EndSelection.
        If x <= -1000 AndAlso y <> 0 Then
            If y = -1 Then
                direction = 2

            ElseIf y = 1 Then
                direction = 4

            ElseIf y = -12 Then
                direction = 1

            ElseIf y = 12 Then
                direction = 3

            ElseIf y = 100 Then
                If ViewerState.IsSettingsAutoLoad = True Then
                    GoTo DisableAutoLoad
                Else
                    GoTo EnableAutoLoad
                End If
            Else

                GoTo EndSelection
            End If
            GoTo StartSpin
        Else
            scaledX = x * DisplayScale
            scaledY = y * DisplayScale
            ' Top icon row, one IconPlay height tall. The leftmost icon width turns auto-load on
            ' and the rightmost turns it off. The second icon from either side only marks an edge
            ' hit, so the following release closes the viewer.
            If scaledY < ViewerState.IconPlay.Height Then
                If scaledX < ViewerState.IconPlay.Width Then
' Shared with command 100. Settings are saved and applied, the form is activated and redrawn, and
' EndTime is set four seconds in the past together with InputCooldown.
EnableAutoLoad:
                    _isHandled = True
                    ViewerState.IsSettingsAutoLoad = True
                    ViewerState.ViewerWindowInstance.AutoLoadMenuItem.Checked = ViewerState.IsSettingsAutoLoad
                    ViewerState.ViewerWindowInstance.RedrawCounter = 10
                    RefreshDisplay2()
                    App.Settings.Core.Imaging2.CanvasController.SaveSettings()
                    App.Settings.Core.Imaging2.CanvasController.ApplySettings()
                    IsActive = True
                    RefreshDisplay()
                    App.Settings.Core.Imaging2.CanvasController.PlaySound(0)

                    EndTime = DateAdd(DateInterval.Second, -4, Now)
                    InputCooldown = True

                    ' Returning with _isHandled set makes the next press return without selecting
                    ' or closing.
                    Exit Sub

                Else
                    If scaledX < ViewerState.IconPlay.Width * 2 Then
                        ' The edge flag is raised only when no continuous spin runs. Either way,
                        ' the point is still tested against the bottom strip.
                        If _angleStep <> 0 Then
                            GoTo CheckButtons
                        End If
                        _isEdgeHit = True
                        GoTo CheckButtons
                    End If
                End If
                ' The right icon is measured from the scaled canvas width, not from 512.
                If scaledX > scaledWidth - ViewerState.IconPlay.Width Then
DisableAutoLoad:
                    _isHandled = True
                    ViewerState.IsSettingsAutoLoad = False
                    ViewerState.ViewerWindowInstance.AutoLoadMenuItem.Checked = ViewerState.IsSettingsAutoLoad
                    ViewerState.ViewerWindowInstance.RedrawCounter = 10
                    RefreshDisplay2()
                    App.Settings.Core.Imaging2.CanvasController.SaveSettings()
                    App.Settings.Core.Imaging2.CanvasController.ApplySettings()


                    IsActive = True
                    RefreshDisplay()
                    App.Settings.Core.Imaging2.CanvasController.PlaySound(0)

                    EndTime = DateAdd(DateInterval.Second, -4, Now)
                    InputCooldown = True

                    Exit Sub

                Else
                    If scaledX > scaledWidth - ViewerState.IconPlay.Width * 2 Then
                        If _angleStep = 0 Then
                            _isEdgeHit = True
                        End If
                    End If
                End If
            End If
CheckButtons:


            scaledX = x * DisplayScale
            scaledY = y * DisplayScale
            margin = 48
            offsetValue = 0
            If _angleStep <> 0 Then
                GoTo TrackPointer
            End If


            ' The y range comes from scaledWidth. With a width of 512, this is y from 417 to 463
            ' at x >= 464. _spinMode 5 makes a press in the same place record its position and
            ' return.
            If scaledWidth - margin - margin < scaledY And _
                scaledY < scaledWidth - margin AndAlso _
                scaledX >= 512 - margin Then
                _spinMode = 5

                OpenSelectedImage()
                Exit Sub
            End If
            ' Bottom strip below y 464. The middle part from 96 to width-96 still counts as ring.
            ' The 48-pixel cells at each end pick a direction: for example, x = 60 gives 2 and x =
            ' width-30 gives 3.
            If scaledY > 512 - margin Then
                direction = 0
                If scaledX >= margin * 2 And scaledX <= scaledWidth - margin * 2 Then
                    GoTo TrackPointer
                End If
                If scaledX < margin Then
                    direction = 1
                ElseIf scaledX < margin * 2 Then
                    direction = 2
                ElseIf scaledX > scaledWidth - margin Then
                    direction = 3
                ElseIf scaledX > scaledWidth - margin * 2 Then
                    direction = 4
                End If
                If direction = 0 Then
                    offsetValue = 0
                    GoTo EndSelection
                End If
            Else
                GoTo TrackPointer
            End If

' A mode left set is handled at StopSpin before any new spin starts.
CheckSpin:
            If _spinMode <> 0 Then
                GoTo StopSpin
            End If
StartSpin:


            ' With auto-load on, the wheel spins continuously. Angles within 0.2 of a whole number
            ' are snapped first: 12.85 becomes Int(13.05) = 13, 12.1 becomes 12, and 12.5 stays.
            ' Directions 2 and 4 set _angleStep to +1 and -1, and directions 1 and 3 set +9 and
            ' -9; the fast pair also stores the start angle in _angleOffset.
            If ViewerState.IsSettingsAutoLoad Then
                Dim angleFraction As Single
                angleFraction = _angleDegrees - Int(_angleDegrees)
                If angleFraction = 0 Then

                ElseIf angleFraction > 0.8 Then
                    _angleDegrees = Int(_angleDegrees + 0.2)
                ElseIf angleFraction < 0.2 Then
                    _angleDegrees = Int(_angleDegrees + 0.0)
                End If
                Dim indexFraction As Single
                indexFraction = AllAngle - Int(AllAngle)
                If indexFraction = 0 Then
                ElseIf indexFraction > 0.8 Then
                    AllAngle = Int(AllAngle + 0.2)
                ElseIf indexFraction < 0.2 Then
                    AllAngle = Int(AllAngle + 0.0)
                End If


                _needsRedraw = True

                Select Case direction
                    Case 4
                        _spinMode = 4
                        _angleStep = -1
                        IsCapturing = True
                        ItemSpacing = 6

                        App.Settings.Core.Imaging2.CanvasController.PlaySound(0)

                    Case 2
                        _spinMode = 2
                        _angleStep = 1
                        IsCapturing = True
                        ItemSpacing = 6

                        App.Settings.Core.Imaging2.CanvasController.PlaySound(0)


                    Case 3
                        _spinMode = 3
                        _angleStep = -9
                        IsCapturing = True
                        ItemSpacing = 6

                        _angleOffset = _angleDegrees


                        App.Settings.Core.Imaging2.CanvasController.PlaySound(0)

                    Case 1
                        _spinMode = 1
                        _angleStep = 9
                        IsCapturing = True
                        ItemSpacing = 6

                        _angleOffset = _angleDegrees

                        App.Settings.Core.Imaging2.CanvasController.PlaySound(0)

                End Select

                ' The cooldown marker here is two seconds in the past, against four seconds after
                ' a selection. Full opacity is restored and any pending fade is dropped.
                EndTime = DateAdd(DateInterval.Second, -2, Now)
                InputCooldown = True


                _needsRedraw = True
                FadeCompletePending = False
                Me.Opacity = 1.0
                AutoSpinStarted = False


            ElseIf ViewerState.IsSettingsAutoLoad = False Then

                ' With auto-load off, the wheel moves in whole 30-degree sectors, one per item.
                ' Directions 2 and 4 move one item, and directions 1 and 3 move
                ' ViewerState.LabelSize items.
                Dim remainingAngle As Integer
                remainingAngle = 0
                Select Case direction
                    Case 4
                        remainingAngle = -1 * 30

                        App.Settings.Core.Imaging2.CanvasController.PlaySound(0)


                    Case 2

                        remainingAngle = (1 * 30)

                        App.Settings.Core.Imaging2.CanvasController.PlaySound(0)


                    Case 3
                        remainingAngle = (-ViewerState.LabelSize) * 30

                        App.Settings.Core.Imaging2.CanvasController.PlaySound(0)


                    Case 1
                        remainingAngle = ViewerState.LabelSize * 30


                        App.Settings.Core.Imaging2.CanvasController.PlaySound(0)


                End Select

                AutoSpinStarted = False
                _needsRedraw = True
                _isAnimating = True
                FadeCompletePending = False
                Me.Opacity = 1.0
                ' Each pass moves AllAngle by one sector, wraps it into 0 to Thumbnails.Length*30
                ' and derives FrameIndex. With 20 thumbnails, a step back from 0 gives -30,
                ' wrapped to 570, so FrameIndex = 20 - 19 = 1. A step forward gives 30, so
                ' FrameIndex is 19.
                Do While remainingAngle <> 0

                    IsAnimating = True
                    AllAngle = AllAngle + Math.Sign(remainingAngle) * 30
                    remainingAngle = remainingAngle - Math.Sign(remainingAngle) * 30
                    Do
                        If AllAngle >= Thumbnails.Length * 30 Then
                            AllAngle = AllAngle - Thumbnails.Length * 30
                        ElseIf AllAngle < 0 Then
                            AllAngle = AllAngle + Thumbnails.Length * 30
                        Else
                            Exit Do
                        End If
                    Loop
                    Dim newFrameIndex As Integer
                    ' When AllAngle is below 30, this yields Thumbnails.Length rather than 0. The
                    ' +6 below is wrapped, so for example 20 + 6 = 26 becomes 6.
                    newFrameIndex = (Thumbnails.Length - Int(AllAngle / 30))
                    FrameIndex = newFrameIndex
                    CheckStartNumber()
                    Dim itemIndex As Integer
                    ' The item six sectors past FrameIndex becomes the pending page and current
                    ' index. CurrentIndex2 follows only when that path exists on disk.
                    itemIndex = FrameIndex + 6
                    ItemSpacing = 6
                    Do
                        If itemIndex < 0 Then
                            itemIndex = itemIndex + Thumbnails.Length
                        ElseIf itemIndex >= Thumbnails.Length Then
                            itemIndex = itemIndex - Thumbnails.Length
                        Else

                            Exit Do
                        End If
                    Loop
                    PendingPage = ResolveFrontIndex(itemIndex)
                    Dim found As Boolean
                    CurrentIndex = ResolveItemIndex(itemIndex, found)
                    If CurrentIndex >= 0 And CurrentIndex <= FilePaths.Length - 1 Then
                        If System.IO.File.Exists(FilePaths(CurrentIndex)) Then
                            CurrentIndex2 = CurrentIndex
                        End If
                    End If
                    CircleCount = 6
                    _needsRedraw = True


                    ' Toggling IsActive before RefreshDisplay redraws after every step, so a
                    ' multi-item move is shown sector by sector.
                    IsActive = False
                    IsActive = True
                    RefreshDisplay()
                Loop

                ' ApplySelection runs with _isAnimating set, so it resolves from PendingPage.
                GoTo ApplySelection

            End If
            ' Reached only from the auto-load branch. It stores the scaled point for the 4-pixel
            ' press comparison in ProcessPointerPress.
            _mouseDownX = x * DisplayScale
            _columnCount = y * DisplayScale
            Exit Sub

StopSpin:
            ' With no continuous spin, a mode from 1 to 4 is cleared and the start is retried.
            ' Otherwise the spin stops with sound 2, and the stored position becomes -2000, far
            ' from any real point, so the next press cannot match it.
            If _angleStep = 0 Then
                If _spinMode = 3 Or _spinMode = 1 Then
                    _spinMode = 0
                    GoTo CheckSpin
                End If
                If _spinMode = 4 Or _spinMode = 2 Then
                    _spinMode = 0
                    GoTo CheckSpin
                End If
            End If


            App.Settings.Core.Imaging2.CanvasController.PlaySound(2)

            _mouseDownX = -2000
            _columnCount = -2000

            Exit Sub

EndSelection:

            ' The ruler is cleared and redrawn only when a direction had been chosen.
            If direction <> 0 Then
                ViewerState.IsRulerShown = False
                RefreshDisplay2()

            End If

            direction = direction
            Exit Sub
TrackPointer:

            ' Stored as the hover position that the next press must land within 4 pixels of before
            ' it can close the viewer.
            _mouseDownX = x * DisplayScale
            _columnCount = y * DisplayScale


            If _angleStep <> 0 Then
                Exit Sub
            End If
            Dim moveX As Integer
            Dim moveY As Integer
            moveX = x * DisplayScale
            moveY = y * DisplayScale
            ' Every press resets these references to -1000. A hover more than 2 pixels from them
            ' in either axis sets _hasMovedFar, which makes the next press select a sector
            ' directly, and stops here.
            If System.Math.Abs(_mouseStartY - moveX) < 3 And _
                System.Math.Abs(_mouseUpMoveY - moveY) < 3 Then
                _hasMovedFar = False
            Else
                _hasMovedFar = True
                Exit Sub
            End If
            Dim moveDistance As Integer
            ' Only the thumbnail ring, 176 to 273 pixels from the centre, previews images.
            moveDistance = Math.Sqrt((256 - moveX) ^ 2 + (256 - moveY) ^ 2)
            If moveDistance < 176 Then
                Exit Sub
            End If
            If moveDistance > 273 Then
                Exit Sub
            End If

            Dim angle As Single
            ' The angle from ComputeAngleObjects is shifted by 105 degrees, wrapped once and split
            ' into twelve 30-degree sectors. For example, 300 gives 405, then 45, which is sector
            ' 1. That sector plus FrameIndex is wrapped once into the thumbnail range.
            angle = ComputeAngleObjects(256, 256, moveX, moveY) + 90 + 15
            If angle >= 360 Then
                angle = angle - 360
            End If
            ItemSpacing = Int(angle / 30)
            targetIndex = Int(angle / 30) + FrameIndex
            If targetIndex < 0 Then
                targetIndex = targetIndex + Thumbnails.Length
            End If
            If targetIndex >= Thumbnails.Length Then
                targetIndex = targetIndex - Thumbnails.Length
            End If
            ' Only a change of sector reaches ApplySelection, so moving within one sector does not
            ' reload.
            If _currentFrame <> targetIndex Then
                _currentFrame = targetIndex

            Else
                Exit Sub
            End If
        End If

' With _isAnimating set, the target is PendingPage; otherwise it is the sector found by
' TrackPointer. The target is resolved into PendingPage and CurrentIndex, loaded, and the
' four-second cooldown marker is set.
ApplySelection:
        IsAnimating = False
        If _isAnimating Then


            targetIndex = CurrentStep

            targetIndex = PendingPage

        End If


        PendingPage = ResolveFrontIndex(targetIndex)
        Dim targetFound As Boolean
        CurrentIndex = ResolveItemIndex(targetIndex, targetFound)
        LoadCurrentImage()

        EndTime = DateAdd(DateInterval.Second, -4, Now)
        InputCooldown = True

    End Sub

    ''' <summary>
    ''' Unless a capture is saved, entering the picture box enables auto-advance, gives the box
    ''' focus so that keyboard input reaches it, and cancels a pending fade completion.
    ''' </summary>
    Private Sub OnControlEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainPictureBox.MouseEnter
        If ViewerState.IsCaptureSaved = True Then Exit Sub

        AutoAdvance = True

        MainPictureBox.Focus()

        FadeCompletePending = False

    End Sub
    Private Sub OnControlLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainPictureBox.MouseLeave

        ' A fade-out is requested only when AutoAdvance is false. After a normal OnControlEnter it
        ' is true, so a fade-out follows only when entering returned early for a saved capture or
        ' the flag was cleared since.
        If AutoAdvance = False Then
            FadeOutRequested = True

        Else
            FadeOutRequested = False

        End If

    End Sub
    Private Sub ShowAngleMessage()
        ' When the first four characters of the current file name equal a fixed literal, this
        ' hides the picture box and shows CircleCount in a message box. Mid returns the whole name
        ' when it is shorter than four characters.
        Dim fileName As String
        fileName = IO.Path.GetFileName(ViewerState.FilePath)
        fileName = Mid(fileName, 1, 4)
        If fileName = "サッカー" Then
            MainPictureBox.Visible = False
            MsgBox("_12静止角度番号 = " & CircleCount)
        End If
    End Sub

    ''' <summary>
    ''' Handles MouseMove. Moves with the right button held, and all moves while a capture is saved,
    ''' are dropped before ProcessPointerMove.
    ''' </summary>
    Private Sub HandleMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPictureBox.MouseMove

        If ViewerState.IsCaptureSaved Then Exit Sub
        If e.Button = MouseButtons.Right Then Exit Sub
        ProcessPointerMove(e.X, e.Y, e.Button)
    End Sub
    ''' <summary>
    ''' Right-button releases are dropped here; any other release goes to ProcessPointerPress with
    ''' unscaled coordinates.
    ''' </summary>
    Friend Sub HandleMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPictureBox.MouseUp
        If e.Button = MouseButtons.Right Then Exit Sub
        ProcessPointerPress(e.X, e.Y, e.Button)

    End Sub
    ''' <summary>
    ''' Acts on a release in the area UpdateHoverState last classified. It either selects and loads
    ''' the ring sector under the pointer, or closes the viewer and returns to the main window. Both
    ''' outcomes re-enable the tool buttons.
    ''' </summary>
    Private Sub ProcessPointerPress(ByVal x As Object, ByVal y As Object, ByVal button As Object)

        _currentIndex = 1
        ' A stepping animation swallows the press entirely. A set _spinMode swallows it but still
        ' records the position.
        If _isAnimating Then Exit Sub
        If _spinMode <> 0 Then
            _mouseDownX = x * DisplayScale
            _columnCount = y * DisplayScale
            Exit Sub
        End If

        If _angleStep <> 0 Then
            GoTo ProcessPress
        End If

        If button = MouseButtons.Right Then

            GoTo ProcessPress
        End If

        ' Edge-hit icons from the hover pass close the viewer. Icons that already acted
        ' (_isHandled) end the press.
        If _isEdgeHit Then GoTo CloseViewer

        If _isHandled = True Then
            Exit Sub

        End If

        ' Starts at -10, far from any point inside the control. Two presses within 2 unscaled
        ' pixels in total distance close the viewer: a last press at (100,100) and a new one at
        ' (101,101) give 2 and close, while (102,101) gives 3 and continues.
        Static _lastMouseX As Integer = -10
        Static _lastMouseY2 As Integer = -10


        Dim moveAmount As Integer
        moveAmount = Math.Abs(_lastMouseX - x) + Math.Abs(_lastMouseY2 - y)
        If moveAmount > 2 Then
            _lastMouseX = x
            _lastMouseY2 = y


        Else
            _lastMouseX = x
            _lastMouseY2 = y
            GoTo CloseViewer
        End If


ProcessPress:

        ' Resets the hover reference, so the next hover beyond 2 pixels of it marks _hasMovedFar.
        _lastKey = 0
        _mouseStartY = -1000
        _mouseUpMoveY = -1000

        Dim scaledX As Integer
        Dim scaledY As Integer
        scaledX = x * DisplayScale
        scaledY = y * DisplayScale

        ' During a continuous spin, the press only resets these markers.
        If _angleStep <> 0 Then
            GoTo ExitPress
        End If


        Dim centerDistance As Integer
        centerDistance = Math.Sqrt((256 - scaledX) ^ 2 + (256 - scaledY) ^ 2)


        ' The press uses a 176-pixel centre disc, wider than the 136 used while hovering. The menu
        ' shows at most once per form instance; otherwise the form is deactivated.
        If centerDistance < 176 Then
            If ViewerState.IsPreview Then
                If ViewerState.IsAudioOn Then
                    Static _isRightMenuShown As Boolean = False
                    If _isRightMenuShown = False Then
                        _isRightMenuShown = True
                        MenuItemEleven.BackColor = Color.Blue
                        MenuItemEleven.ForeColor = Color.Red
                        EditContextMenu.Show(New Point(x, y))
                        Exit Sub
                    End If
                End If
            End If
            IsActive = False
            RefreshDisplay()

            Exit Sub
        End If

        ' After a hover move, the press selects at once. Otherwise it must land within 4 scaled
        ' pixels of the last hover position to close the viewer, and anywhere else it is ignored.
        If _hasMovedFar Then
            GoTo SelectItem
        End If
        If Math.Abs(_mouseDownX - scaledX) < 4 And _
            Math.Abs(_columnCount - scaledY) < 4 Then
            If _hasMovedFar = False Then
                GoTo CloseViewer
            End If
        Else
            Exit Sub
        End If
SelectItem:

        Dim angle As Single
        ' Uses the same 105-degree shift and 30-degree sectors as TrackPointer. CircleCount gets
        ' the raw sector, from 0 to 11.
        angle = ComputeAngleObjects(256, 256, scaledX, scaledY) + 90 + 15

        If angle >= 360 Then
            angle = angle - 360
        End If
        ItemSpacing = Int(angle / 30)

        AutoSpinStarted = True
        _needsRedraw = False
        FirstRunPending = True
        CircleCount = Int(angle / 30)

        Dim isSameItem As Boolean

        isSameItem = False

        Dim resolvedIndex, itemIndex As Integer
        itemIndex = Int(angle / 30) + FrameIndex
        ' A wrap restores ItemSpacing from BaseValue, the previous sector, before BaseValue takes
        ' the current ItemSpacing.
        If itemIndex < 0 Then
            itemIndex = itemIndex + Thumbnails.Length
            ItemSpacing = BaseValue
        End If
        If itemIndex >= Thumbnails.Length Then
            itemIndex = itemIndex - Thumbnails.Length
            ItemSpacing = BaseValue
        End If

        BaseValue = ItemSpacing


        ' MaxPages keeps the last sector that pointed at an existing file path. An out-of-range
        ' index puts that sector back into CircleCount.
        If itemIndex < 0 Or itemIndex >= FilePaths.Length Then
            CircleCount = MaxPages
        Else
            MaxPages = CircleCount
        End If

        If _currentFrame = itemIndex Then
            isSameItem = True
        Else

        End If
        _currentFrame = itemIndex


        PendingPage = ResolveFrontIndex(itemIndex)
        Dim found As Boolean
        resolvedIndex = ResolveItemIndex(itemIndex, found)


        CurrentIndex = ResolveItemIndex(itemIndex, found)


        CurrentStep = itemIndex


        Static _lastSector As Integer = -1
        If isSameItem Then

        Else
            If _lastSector = resolvedIndex Then
            Else
                _lastSector = resolvedIndex
            End If
        End If

        ' The indices are resolved again here. CurrentIndex2 gets the raw ring index, not the
        ' resolved one.
        PendingPage = ResolveFrontIndex(itemIndex)
        CurrentIndex = ResolveItemIndex(itemIndex, found)


        CurrentStep = itemIndex
        CurrentIndex2 = itemIndex


        ' A press on the top row between two and one icon widths left of x 256 closes instead of
        ' loading, even though the indices above are already updated.
        If scaledY < ViewerState.IconPlay.Height Then
            If 256 - ViewerState.IconPlay.Width * 2 <= scaledX And scaledX <= 256 - ViewerState.IconPlay.Width * 1 Then

                GoTo CloseViewer
            End If
        End If


        If LoadCurrentImage() Then
        End If
        ' After loading, the jump skips CloseViewer.
        GoTo EnableButtons

CloseViewer:

        ' Nothing is closed when an icon handled the hover, but the tool buttons below are
        ' re-enabled in either case.
        If Not _isHandled Then
            ViewerState.IsExportOverwrite = False
            ViewerState.IsExportSquare = False

            ViewerState.CanvasInstance.ClearCanvas()


            Me.Hide()
            ViewerState.ViewerWindowInstance.RestoreWindow()
            ViewerState.ViewerWindowInstance.MainPanel.Focus()

            ' Both viewer buttons are re-enabled together, and only when the main window's button
            ' was disabled.
            If ViewerState.ViewerWindowInstance.ViewerButton.Enabled = False Then
                ViewerState.ViewerWindowInstance.ViewerButton.Enabled = True
                ViewerState.SecondViewerInstance.ViewerButton.Enabled = True
            End If
        End If
EnableButtons:

        ' Reached after both selecting and closing.
        ViewerState.ViewerWindowInstance.ToolButton1.Enabled = True
        ViewerState.ViewerWindowInstance.ToolButton2.Enabled = True
        ViewerState.ViewerWindowInstance.ToolButton3.Enabled = True
        ViewerState.ViewerWindowInstance.ToolButton4.Enabled = True
        ViewerState.ViewerWindowInstance.ToolButton5.Enabled = True


        RefreshDisplay()


        Exit Sub
ExitPress:
        Exit Sub
    End Sub
    Private Sub HandlePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MainPictureBox.Paint
        ' The wheel is painted only when there are file paths.
        If FilePaths.Length > 0 Then

            Dim startTime As DateTime
            startTime = Now
            PaintWheel(e.Graphics)

        End If

    End Sub

End Class
