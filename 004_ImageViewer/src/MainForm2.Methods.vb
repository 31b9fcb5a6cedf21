' Methods of the main viewer form that run the slideshow and reload sequences, glide the mouse
' cursor to the current image, choose which panel or window is shown, pick a GDI+ interpolation
' mode, and fit, clamp and auto-scroll the image rectangle. Nearly all state lives in shared
' ViewerState fields: ZoomX/ZoomY hold the image's top-left position and PanX/PanY its displayed
' size, as the centre formula ZoomX + PanX / 2 shows. ClickCount selects both the RectPairs entry
' whose offset is applied and which command panel appears. Four flags (IsPointerMoved,
' IsModifierDown, IsKeyDown, IsHistoryFull) switch the rectangle to an alternative stored one, and
' the cursor animation, fitting and clamping code all check them in that order. The menu handlers
' follow one pattern: change a ViewerState value, redraw, save settings, then apply settings.
Partial Public Class MainForm2
    Inherits Form

    Public Sub StartSlideshow()
        ' Layout ratios are saved and the preview refreshed before ClickCount is validated, so the
        ' panel index is settled before ReloadView runs.
        SaveLayoutRatios()
        RefreshPreview()
        ' A ClickCount of 0 means no explicit choice, so the hover index is used instead.
        If ViewerState.ClickCount = 0 Then
            ViewerState.ClickCount = ViewerState.HoverCount
        End If
        ' Clamps ClickCount to the last valid RectPairs index; with 3 pairs and ClickCount 5 it
        ' becomes 2. AnimateCursorToImage later indexes RectPairs with this value.
        If ViewerState.RectPairs.Count() - 1 < ViewerState.ClickCount Then
            ViewerState.ClickCount = ViewerState.RectPairs.Count() - 1
        End If
        ' With exactly one pair the only valid index is 0.
        If ViewerState.RectPairs.Count() - 1 = 0 Then
            ViewerState.ClickCount = 0
        End If
        ' Any non-first pair switches off backup and records the switch time in LastBackup.
        If ViewerState.ClickCount >= 1 Then
            ViewerState.IsBackupEnabled = False
            ViewerState.LastBackup = Now
        End If
        ' Secure mode is set before ReloadView, and the animation timer starts only after the view
        ' is reloaded.
        ViewerState.IsSecureMode = True
        ReloadView()
        AnimationTimer.Enabled = True
    End Sub

    Public Sub ReloadImages()
        RefreshPreview()
        SaveLayoutRatios()
        ' IsPageCached and IsSecureMode stay True through the layer switch, the two restores, the
        ' form resize and the context menu step, and are cleared just before the final RedrawView,
        ' so every intermediate call sees them set. ClickCount is reset so the reload starts from
        ' the first rectangle pair.
        ViewerState.IsPageCached = True
        ViewerState.ClickCount = 0
        ViewerState.IsSecureMode = True
        RunLayerSwitch()
        RestoreFromRatios()
        SyncFormSize()
        ShowContextMenuAt()
        ' The sharp-preview flag is set between the two RestoreFromRatios calls, so only the
        ' second restore runs with it set.
        _isPreviewSharp = True
        RestoreFromRatios()
        ViewerState.IsPageCached = False
        ViewerState.IsSecureMode = False
        RedrawView()
        AnimationTimer.Enabled = True
    End Sub

    Public Sub AnimateCursorToImage()
        ' The animation runs only when PasteDepth is negative, looping is enabled, the startup
        ' screen is not shown and the form is not suspended.
        If ViewerState.PasteDepth >= 0 Then Exit Sub
        If Not ViewerState.IsLoopingEnabled Then Exit Sub
        If ViewerState.IsStartupShown Then Exit Sub
        If Suspended Then Exit Sub

        ' _isAnimating stays True for the whole glide, and the glide blocks the calling thread
        ' through the Sleep calls below.
        _isAnimating = True
        Dim steps As Integer
        Dim pair As ViewerState.RectPair
        Dim startX As Integer = System.Windows.Forms.Cursor.Position.X
        Dim distance As Integer, targetX As Integer
        Dim startY As Integer = System.Windows.Forms.Cursor.Position.Y
        ' The default target is the centre of the image rectangle: left edge plus half the width.
        targetX = CInt(ViewerState.ZoomX + ViewerState.PanX / 2)
        Dim targetY As Integer = CInt(ViewerState.ZoomY + ViewerState.PanY / 2)
        ' The alternative rectangles are checked in fixed priority order, and the first flag set
        ' wins; the history entry is read at HistoryHead.
        If ViewerState.IsPointerMoved Then
            targetX = CInt(ViewerState.MouseX + ViewerState.DragStartX / 2)
            targetY = CInt(ViewerState.MouseY + ViewerState.DragStartY / 2)
        ElseIf ViewerState.IsModifierDown Then
            targetX = CInt(ViewerState.ViewportWidth + ViewerState.ClipX / 2)
            targetY = CInt(ViewerState.ViewportHeight + ViewerState.ClipY / 2)
        ElseIf ViewerState.IsKeyDown Then
            targetX = CInt(ViewerState.ClipWidth + ViewerState.PaddingLeft / 2)
            targetY = CInt(ViewerState.ClipHeight + ViewerState.PaddingTop / 2)
        ElseIf ViewerState.IsHistoryFull Then
            targetX = CInt(ViewerState.ZoomLevels(ViewerState.HistoryHead) + ViewerState.RecentIndices(ViewerState.HistoryHead) / 2)
            targetY = CInt(ViewerState.ZoomSteps(ViewerState.HistoryHead) + ViewerState.HistoryCounts(ViewerState.HistoryHead) / 2)
        End If
        ' The chosen pair's offset shifts the target, so ClickCount must be a valid index into
        ' RectPairs, which StartSlideshow enforces.
        pair = ViewerState.RectPairs(ViewerState.ClickCount)
        targetX = targetX + pair.Offset.X
        targetY = targetY + pair.Offset.Y
        ' Only horizontal distance sets the step count; vertical travel moves in the same number
        ' of steps.
        distance = Math.Abs(targetX - startX)
        steps = 80
        ' steps = distance * 0.03, so 500 px gives 15 steps. Under about 17 px CInt rounds to 0
        ' (16 px gives 0.48), and the check below raises that to 1 to avoid dividing by zero.
        steps = CInt(distance / 1000 * 60 * 0.5)
        If steps = 0 Then
            steps = 1
        End If

        Dim index As Integer
        Dim x As Single, y As Single
        ' The loop runs steps + 1 times. Index 0 places the cursor at the start and the last index
        ' at the target, with linear interpolation in between; each step sleeps 10 ms, so 15 steps
        ' take about 160 ms.
        For index = 0 To steps
            x = CSng((targetX * index + startX * (steps - index)) / steps)
            y = CSng((targetY * index + startY * (steps - index)) / steps)
            ViewerState.MoveCursorTo(x, y)
            System.Threading.Thread.Sleep(10)
        Next
        _isAnimating = False
    End Sub

    Private Sub ShowActiveView()
        ' The frame delay is set to -1 before the window is shown and laid out.
        ViewerState.TimerInstance.FrameDelayMs = -1
        ViewerState.TimerInstance.Show()

        MainPictureBox.Show()
        MainPictureBox.Visible = True
        MainPictureBox.Refresh()
        If ViewerState.TimerInstance.PreviewImage.Width < 30 Or True Then
            ViewerState.TimerInstance.LayoutWindow()
        End If
        ViewerState.TimerInstance.UpdateCellSize()
        ViewerState.TimerInstance.ShowWindow()
        ' IsActionQueued makes UpdateActiveView reposition this window later.
        ViewerState.IsActionQueued = True

        ' If any of these three flags is set, the picture box comes to the front and the timer
        ' window is hidden; otherwise the timer window is made topmost and the picture box hidden,
        ' so only one of the two stays visible.
        If ViewerState.IsLogEnabled Or ViewerState.IsBackupEnabled Or ViewerState.IsReady Then
            With MainPictureBox
                .Show()
                .Visible = True
                .Enabled = True
                .BringToFront()
                .Refresh()
            End With
            ViewerState.TimerInstance.Hide()
        Else
            With ViewerState.TimerInstance
                .Show()
                .Visible = True
                .Enabled = True
                .TopMost = True
                .Refresh()
            End With
            MainPictureBox.Hide()
        End If

        ' DoEvents pumps pending messages so the show, hide and redraw take effect before the
        ' method returns.
        ViewerState.IsActionSkipped = True
        RedrawView()
        Application.DoEvents()
    End Sub

    Public Sub CheckMaxWidth(ByVal x As Integer)
        If ViewerState.ZoomX + ViewerState.PanX >= 1270 Or x >= 1270 Then
            Dim k As Integer = 0
        End If
    End Sub

    Private Sub HandlePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    Private Sub RefreshCurrentImage2()
        ' Nothing changes while paste is locked and the form is muted.
        If ViewerState.IsPasteLocked And _isMuted Then
            Exit Sub
        End If

        ' ClickCount 0 maps to the first command panel and any other value to the second.
        If ViewerState.ClickCount = 0 Then
            ViewerState.ShowFirstPanel()
        Else
            ViewerState.ShowSecondPanel()
        End If
    End Sub

    '0はデフォルト 指定なし
    '1 Default
    '2 NearestNeighbor
    '3 Low
    '4 High
    '5 Bilinear
    '6 Bicubic
    '7 HighQualityBilinear
    '8 HighQualityBicubic
    Public Sub SetInterpolationMode(ByRef g As Graphics, ByVal i As Integer)
        ' Mode 2 is kept as given. A negative value is negated and skips all automatic selection,
        ' so -6 forces Bicubic.
        If i = 2 Then
        ElseIf i < 0 Then
            i = -i
        Else
            ' w and h are the source size of ImageDisabled. They are compared with the displayed
            ' size PanX/PanY, and CurrentIndex/TotalCount serve as a middle size threshold.
            Dim w As Integer = ViewerState.ImageDisabled.Width
            Dim h As Integer = ViewerState.ImageDisabled.Height
            ' Mode 0 is chosen automatically. Every path below assigns a value, so 0 never reaches
            ' the Select Case. Example: display width 150 (under 200) with a 2500-wide source
            ' gives 8, HighQualityBicubic; display width 5000 with the same source gives 3, Low.
            If i = 0 Then
                ' A custom cursor forces Default regardless of sizes.
                If ViewerState.IsCursorCustom = True Then
                    i = 1
                ElseIf (ViewerState.PanX > 4000 Or ViewerState.PanY > 3000) Then
                    If (w > 2000 Or h > 1500) Then
                        i = 3
                    ElseIf (w > ViewerState.CurrentIndex Or h > ViewerState.TotalCount) Then
                        i = 5
                    ElseIf (w < 400 Or h < 300) Then
                        i = 4
                    Else
                        i = 1
                    End If
                ElseIf (ViewerState.PanX > ViewerState.CurrentIndex Or ViewerState.PanY > ViewerState.TotalCount) Then
                    If (w > 2000 Or h > 1500) Then
                        i = 1
                    ElseIf (w > ViewerState.CurrentIndex Or h > ViewerState.TotalCount) Then
                        i = 4
                    ElseIf (w < 400 Or h < 300) Then
                        i = 5
                    Else
                        i = 1
                    End If
                ElseIf (ViewerState.PanX < 200 Or ViewerState.PanY < 200) Then
                    If (w > 2000 Or h > 1500) Then
                        i = 8
                    ElseIf (w > ViewerState.CurrentIndex Or h > ViewerState.TotalCount) Then
                        i = 7
                    ElseIf (w <= 96 And h <= 96) Then
                        i = 2
                    ElseIf (w < ViewerState.PanX Or h < ViewerState.PanY) Then
                        i = 4
                    Else
                        i = 1
                    End If
                Else
                    If (w > 2000 Or h > 1500) Then
                        i = 1
                    ElseIf (w > ViewerState.CurrentIndex Or h > ViewerState.TotalCount) Then
                        i = 1
                    ElseIf (w < 400 Or h < 300) Then
                        i = 5
                    Else
                        i = 4
                    End If
                End If
            Else
                ' An explicit mode is adjusted only when IsActionEnabled is set, and only for very
                ' large or very small sources. Example: mode 8 with an 80x600 source becomes 2
                ' because the width is under 100. A size that matches no rule keeps the requested
                ' mode.
                If ViewerState.IsActionEnabled Then
                    If ViewerState.ImageDisabled.Width > 4000 Or ViewerState.ImageDisabled.Height > 3000 Then
                        If ViewerState.PanX < 150 Or ViewerState.PanY < 150 Then
                            i = 7
                        ElseIf ViewerState.PanX > 6000 Or ViewerState.PanY > 4000 Then
                            i = 3
                        End If
                    ElseIf ViewerState.ImageDisabled.Width < 100 Or ViewerState.ImageDisabled.Height < 100 Then
                        i = 2
                    ElseIf ViewerState.ImageDisabled.Width < 200 Or ViewerState.ImageDisabled.Height < 200 Then
                        i = 5
                    End If
                End If
            End If
        End If


        ' The label stored in _interpolationModeName follows the mode set on g. Values above 8
        ' fall to Case Else and are labelled "Else Default".
        Select Case i
            Case 1
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Default
                _interpolationModeName = "Default"

            Case 2
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
                _interpolationModeName = "NearestNeighbor"
            Case 4
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High
                _interpolationModeName = "High"
            Case 3
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Low
                _interpolationModeName = "Low"
            Case 5
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
                _interpolationModeName = "Bilinear"
            Case 6
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bicubic
                _interpolationModeName = "Bicubic"
            Case 7
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear
                _interpolationModeName = "HighQualityBilinear"
            Case 8
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                _interpolationModeName = "HighQualityBicubic"
            Case Else
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Default
                _interpolationModeName = "Else Default"
        End Select
    End Sub


    ''' <summary>
    ''' Each of these handlers stores one ActionPriority value (0 to 8 for MenuItem142 through
    ''' MenuItem222), redraws, saves the settings and then applies them. UpdateModeChecks reflects
    ''' the stored value back onto the menu.
    ''' </summary>
    Private Sub SelectModeZero(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem142.Click
        ViewerState.ActionPriority = 0
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub
    Private Sub SelectModeOne(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem152.Click
        ViewerState.ActionPriority = 1
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub

    Private Sub SelectModeTwo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem162.Click
        ViewerState.ActionPriority = 2
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub
    Private Sub SelectModeThree(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem172.Click
        ViewerState.ActionPriority = 3
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub
    Private Sub SelectModeFour(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem182.Click
        ViewerState.ActionPriority = 4
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub

    Private Sub SelectModeSeven(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem212.Click
        ViewerState.ActionPriority = 7
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub

    Private Sub SelectModeEight(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem222.Click
        ViewerState.ActionPriority = 8
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub

    Private Sub SelectModeFive(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem192.Click
        ViewerState.ActionPriority = 5
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub
    Private Sub SelectModeSix(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem202.Click
        ViewerState.ActionPriority = 6
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub

    Private Sub UpdateModeChecks()
        ' All nine items are cleared first, so exactly one is checked afterwards.
        MenuItem142.Checked = False
        MenuItem162.Checked = False
        MenuItem152.Checked = False
        MenuItem172.Checked = False
        MenuItem182.Checked = False
        MenuItem192.Checked = False
        MenuItem202.Checked = False
        MenuItem212.Checked = False
        MenuItem222.Checked = False
        Select Case ViewerState.ActionPriority
            Case 1
                MenuItem152.Checked = True
            Case 2
                MenuItem162.Checked = True
            Case 4
                MenuItem182.Checked = True
            Case 3
                MenuItem172.Checked = True
            Case 5
                MenuItem192.Checked = True
            Case 6
                MenuItem202.Checked = True
            Case 7
                MenuItem212.Checked = True
            Case 8
                MenuItem222.Checked = True
            ' Any value outside 1 to 8, including 0, checks the mode-zero item.
            Case Else
                MenuItem142.Checked = True
        End Select
        ' The smoothing item mirrors IsActionEnabled, which also controls the explicit-mode
        ' adjustments in SetInterpolationMode.
        MenuItem232.Checked = ViewerState.IsActionEnabled
    End Sub
    Private Sub OnSmoothingToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem232.Click
        ' The flag is taken from the item's Checked state as it stands when Click fires. Unlike
        ' the mode handlers, settings are saved before the redraw.
        ViewerState.IsActionEnabled = MenuItem232.Checked
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.ApplySettings(0)
    End Sub


    '
    '   ファイル名部分の表記
    '
    Private Function ShortenFileName(ByVal name As String) As String
        Dim m1 As String
        ' Keeps the first 10 and last 8 characters joined by two spaces;
        ' "abcdefghijklmnopqrstuvwxyz" becomes "abcdefghij  stuvwxyz". Left and Right return the
        ' whole string when it is shorter, so "a.jpg" becomes "a.jpg  a.jpg".
        m1 = Strings.Left(name, 10) & "  " & Strings.Right(name, 8)
        Return m1
    End Function


    Private Sub EnableLooping(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ダイアログを画像の画面に表示ToolStripMenuItem.Click
        ' IsReady decides how UpdateImageDisplay derives the panel index; after saving, the panel
        ' is chosen and then the active view is repositioned.
        ViewerState.IsReady = True
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        UpdateImageDisplay()
        UpdateActiveView()

    End Sub
    Private Sub DisableLooping(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ダイアログを画像と別画面に表示ToolStripMenuItem.Click
        ' Clearing IsReady makes UpdateImageDisplay fall back to HoverCount when nothing was
        ' clicked.
        ViewerState.IsReady = False

        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        UpdateImageDisplay()
        UpdateActiveView()
    End Sub

    Public Sub UpdateImageDisplay()
        ' RetryCount here holds the chosen panel index. With one pair or none it is 0. When
        ' IsReady is set it follows ClickCount. Otherwise it is HoverCount if ClickCount is 0,
        ' else 0. Example: IsReady False, ClickCount 0, HoverCount 1 gives 1 and the second panel.
        If ViewerState.RectPairs.Count() <= 1 Then
            ViewerState.RetryCount = 0
        ElseIf ViewerState.IsReady = True Then
            If ViewerState.ClickCount = 0 Then
                ViewerState.RetryCount = 0
            Else
                ViewerState.RetryCount = ViewerState.ClickCount
            End If
        Else
            If ViewerState.ClickCount = 0 Then
                ViewerState.RetryCount = ViewerState.HoverCount
            Else
                ViewerState.RetryCount = 0
            End If
        End If

        ' RetryCount is updated even when the panel switch is skipped, so CenterCursorOnImage
        ' still sees the new value.
        If ViewerState.IsPasteLocked And _isMuted Then Exit Sub


        ' Any index of 1 or more shows the second panel.
        If ViewerState.RetryCount = 1 Then
            ViewerState.ShowSecondPanel()
        ElseIf ViewerState.RetryCount >= 1 Then
            ViewerState.ShowSecondPanel()
        Else
            ViewerState.ShowFirstPanel()
        End If

    End Sub

    Public Sub CenterCursorOnImage()
        If ViewerState.IsPasteLocked And _isMuted Then Exit Sub

        ' Uses the RetryCount left by UpdateImageDisplay; only exactly 1 selects the second panel
        ' here, and the cursor jumps to that panel's Location.
        If ViewerState.RetryCount = 1 Then
            ViewerState.ShowSecondPanel()
            System.Windows.Forms.Cursor.Position = ViewerState.CommandPanelInstanceTwo.Location
        Else
            ViewerState.ShowFirstPanel()
            System.Windows.Forms.Cursor.Position = ViewerState.CommandPanelInstance.Location
        End If
    End Sub

    Public Sub UpdateActiveView()
        ' First checks whether any of the seven flags is set, then acts on only the first match in
        ' a separate order: cursor capture, suspended overlay, inverted colours, export overwrite,
        ' hidden commands, queued action.
        Dim needsUpdate As Boolean = False
        If ViewerState.IsCursorCaptured Then
            needsUpdate = True
        End If
        If OverlayState.IsSuspended Then
            needsUpdate = True
        End If
        If ViewerState.IsExportOverwrite Then
            needsUpdate = True
        End If
        If ViewerState.IsActionQueued Then
            needsUpdate = True
        End If
        If ColorTables.IsInverted Then
            needsUpdate = True
        End If
        If ViewerState.IsCommandHidden Then
            needsUpdate = True
        End If
        If ViewerState.IsScreenCaptured Then
            needsUpdate = True
        End If
        If Not needsUpdate Then Exit Sub

        If ViewerState.IsCursorCaptured Then
            ViewerState.LoaderInstance.UpdatePosition()
        ElseIf OverlayState.IsSuspended Then
            ViewerState.HistoryInstance.UpdatePosition()
        ElseIf ColorTables.IsInverted Then
            ViewerState.WatcherInstance.UpdatePosition()
        ElseIf ViewerState.IsExportOverwrite Then
            UpdateImageDisplay()
        ElseIf ViewerState.IsCommandHidden Then
            UpdateImageDisplay()
        ElseIf ViewerState.IsActionQueued Then
            ViewerState.TimerInstance.PositionWindow()
        End If
    End Sub

    Public Function FitImageToWindow2() As Boolean
        ' Returns True only when it switches into the tall-image fit below; otherwise it returns
        ' False after the general fitting.
        Dim fitAll As Boolean = True
        If Not ViewerState.IsActionDone Then
            ' The tall fit runs when IsAutoSave is set, or when height is at least 1.4 times width
            ' and either the image is taller than ReplaceCount while not wrapped or it is at least
            ' twice as tall as wide.
            If ViewerState.IsAutoSave OrElse (ViewerState.ImageHover.Width * 1.4 <= ViewerState.ImageHover.Height AndAlso (ViewerState.ImageHover.Height > ViewerState.ReplaceCount And Not ViewerState.IsCursorWrapped OrElse ViewerState.ImageHover.Width * 2 <= ViewerState.ImageHover.Height)) Then
                If ViewerState.ImageHover.Width <= ViewerState.ImageHover.Height Then
                    ' Both empty branches leave the state alone when height is under 1.4 times
                    ' width, and control falls through to the general fitting. Only a ratio of 1.4
                    ' or more reaches the Else branch; 1000x1500 qualifies because 1400 <= 1500.
                    If ViewerState.ImageHover.Width * 1.4 > ViewerState.ImageHover.Height And Not ViewerState.ViewerWindowInstance.FitToScreen Then
                    ElseIf ViewerState.ImageHover.Width * 1.4 > ViewerState.ImageHover.Height Then
                    Else
                        ' The image is placed 12 px (plus UndoDepth) from the left, and its width
                        ' fills SearchEnd minus 24 because Width/Width is 1; the height keeps the
                        ' aspect ratio. With SearchEnd 1024 and a 1000x1500 image, PanX is 1000
                        ' and PanY 1500.
                        ViewerState.ZoomX = 12 + ViewerState.UndoDepth
                        ViewerState.ZoomY = 0
                        ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * (ViewerState.SearchEnd - 24)
                        ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * (ViewerState.SearchEnd - 24)
                        ' Clearing the four alternative-rectangle flags makes the cursor animation
                        ' and bounds checks use this rectangle. HistoryCursor 0 resets the
                        ' rotation used by ComputeRotatedCorners, and IsAutoSave keeps later calls
                        ' on this path.
                        ViewerState.IsPointerMoved = False
                        ViewerState.IsMouseDown = False
                        ViewerState.IsModifierDown = False
                        ViewerState.IsKeyDown = False
                        ViewerState.IsHistoryFull = False
                        ViewerState.HistoryCursor = 0
                        ViewerState.IsCursorWrapped = True
                        ViewerState.IsAutoSave = True
                        MenuItem183.Checked = True
                        ViewerState.IsFadeEnabled = True
                        FitToScreen = True
                        If ViewerState.ColorPickerInstance.IsShown Then
                            ViewerState.ColorPickerInstance.UpdateView()
                        End If
                        Return True
                    End If
                End If
            End If
        End If

        ' fitAll is True, so this block runs whenever the tall fit did not return.
        If ViewerState.IsCursorWrapped Or fitAll Then
            ' And binds tighter than Or: the pointer rectangle is selected when the image is wider
            ' than SearchEnd, or when it is taller than ReplaceCount while wrapped.
            If ViewerState.ImageHover.Width > ViewerState.SearchEnd Or ViewerState.ImageHover.Height > ViewerState.ReplaceCount And ViewerState.IsCursorWrapped Then
                ViewerState.IsPointerMoved = True
            ElseIf Not ViewerState.IsPointerMoved And Not ViewerState.IsModifierDown And Not ViewerState.IsKeyDown And Not ViewerState.IsHistoryFull Then
                ViewerState.IsPointerMoved = False
                ViewerState.IsModifierDown = False
                ViewerState.IsKeyDown = False
                ViewerState.IsHistoryFull = False
                ' Scales the image to 70% of the bound on its limiting side. With PanX 800, PanY
                ' 1200 and both bounds 1000, 1.2 >= 0.8, so the height becomes 700 and the width
                ' 800/1200*700, about 467.
                If ViewerState.PanY / ViewerState.PreviousIndex >= ViewerState.PanX / ViewerState.SelectedIndex Then
                    Dim scaledWidth As Integer = CInt(ViewerState.PanX / ViewerState.PanY * ViewerState.PreviousIndex * 0.7)
                    Dim scaledHeight As Integer = CInt(ViewerState.PanY / ViewerState.PanY * ViewerState.PreviousIndex * 0.7)
                    ViewerState.PanX = scaledWidth
                    ViewerState.PanY = scaledHeight
                Else
                    Dim scaledWidth As Integer = CInt(ViewerState.PanX / ViewerState.PanX * ViewerState.SelectedIndex * 0.7)
                    Dim scaledHeight As Integer = CInt(ViewerState.PanY / ViewerState.PanX * ViewerState.SelectedIndex * 0.7)
                    ViewerState.PanX = scaledWidth
                    ViewerState.PanY = scaledHeight
                End If
                ' Centres the scaled rectangle within SearchEnd by ReplaceCount, shifted by
                ' UndoDepth and RedoDepth.
                ViewerState.ZoomX = ViewerState.SearchEnd / 2 - ViewerState.PanX / 2 + ViewerState.UndoDepth
                ViewerState.ZoomY = ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2 + ViewerState.RedoDepth
            End If
        End If

        ' IsCursorWrapped is cleared on this path only, and the colour picker view is refreshed to
        ' match the new rectangle.
        ViewerState.IsCursorWrapped = False
        If ViewerState.ColorPickerInstance.IsShown Then
            ViewerState.ColorPickerInstance.UpdateView()
        End If
        Return False
    End Function

    Private Sub KeepImageInBounds()
        ' A rectangle lying fully inside 0..SelectedIndex by 0..PreviousIndex needs no correction;
        ' the left edge must be strictly greater than 0.
        If 0 < ViewerState.ZoomX And ViewerState.ZoomX + ViewerState.PanX < ViewerState.SelectedIndex And 0 <= ViewerState.ZoomY And ViewerState.ZoomY + ViewerState.PanY <= ViewerState.PreviousIndex Then
            Exit Sub
        End If

        Dim margin As Integer = 32
        Dim centerX As Integer, centerY As Integer, newX As Integer, newY As Integer
        ' CInt throws when the centre falls outside the Integer range. The fallback size
        ' LayoutColumns by LayoutRows is then centred within the bounds.
        Try
            centerX = CInt(ViewerState.ZoomX + ViewerState.PanX / 2)
            centerY = CInt(ViewerState.ZoomY + ViewerState.PanY / 2)
        Catch ex As Exception
            ViewerState.PanX = ViewerState.LayoutColumns
            ViewerState.PanY = ViewerState.LayoutRows
            centerX = CInt(ViewerState.SelectedIndex / 2)
            centerY = CInt(ViewerState.PreviousIndex / 2)
            ViewerState.ZoomX = centerX - ViewerState.PanX / 2
            ViewerState.ZoomY = centerY - ViewerState.PanY / 2
        End Try

        ' A centre at least 32 px inside every edge is also accepted without moving.
        If 0 + margin <= centerX And centerX <= ViewerState.SelectedIndex - margin And 0 + margin <= centerY And centerY <= ViewerState.PreviousIndex - margin Then
            Exit Sub
        End If

        ' A value of 0 means no change for that axis, so a corrected position of exactly 0 is
        ' never applied.
        newX = 0
        newY = 0
        ' An image above the top with less than margin visible is moved so that 32 px show; PanY
        ' 500 gives ZoomY -468.
        If ViewerState.ZoomY < 0 AndAlso ViewerState.ZoomY + ViewerState.PanY < margin Then
            newY = CInt(margin - ViewerState.PanY)
        End If
        ' A top edge past ReplaceCount - margin is pulled back so 32 px of the image remain above
        ' the bottom limit.
        If ViewerState.ZoomY > ViewerState.ReplaceCount - margin Then
            newY = ViewerState.ReplaceCount - margin
        End If
        If ViewerState.ZoomX < 0 AndAlso ViewerState.ZoomX + ViewerState.PanX < margin Then
            newX = CInt(margin - ViewerState.PanX)
        End If
        If ViewerState.ZoomX > ViewerState.SearchEnd - margin Then
            newX = ViewerState.SearchEnd - margin
        End If

        If newX = 0 And newY = 0 Then
            Exit Sub
        End If
        If newX <> 0 Then
            ViewerState.ZoomX = newX
        End If
        If newY <> 0 Then
            ViewerState.ZoomY = newY
        End If

        ' Once a correction is made, a set alternative-rectangle flag replaces position and size
        ' with the stored rectangle, overriding the corrections above.
        If ViewerState.IsPointerMoved Then
            ViewerState.ZoomX = ViewerState.MouseX
            ViewerState.ZoomY = ViewerState.MouseY
            ViewerState.PanX = ViewerState.DragStartX
            ViewerState.PanY = ViewerState.DragStartY
        ElseIf ViewerState.IsModifierDown Then
            ViewerState.ZoomX = ViewerState.ViewportWidth
            ViewerState.ZoomY = ViewerState.ViewportHeight
            ViewerState.PanX = ViewerState.ClipX
            ViewerState.PanY = ViewerState.ClipY
        ElseIf ViewerState.IsKeyDown Then
            ViewerState.ZoomX = ViewerState.ClipWidth
            ViewerState.ZoomY = ViewerState.ClipHeight
            ViewerState.PanX = ViewerState.PaddingLeft
            ViewerState.PanY = ViewerState.PaddingTop
        ElseIf ViewerState.IsHistoryFull Then
            Dim head As Integer = ViewerState.HistoryHead
            ViewerState.ZoomX = ViewerState.ZoomLevels(head)
            ViewerState.ZoomY = ViewerState.ZoomSteps(head)
            ViewerState.PanX = ViewerState.RecentIndices(head)
            ViewerState.PanY = ViewerState.HistoryCounts(head)
        End If
        RedrawView()
    End Sub

    Private Function AutoScrollStep() As Boolean
        ' Scrolls 48 px per tick at a 10 ms interval only while IsCursorWrapped is set. It returns
        ' True while still moving and False once aligned or idle.
        If ViewerState.IsCursorWrapped Then
            Dim stepSize As Integer = 48
            Dim interval As Integer = 10
            ' HistoryTail 2 moves the image down until its top reaches 0. From ZoomY -100 the
            ' steps give -52 (True), -4 (True), then 44, which snaps to 0 (False).
            If ViewerState.HistoryTail = 2 Then
                AnimationTimer.Interval = interval
                If ViewerState.ZoomY <= 0 Then
                    ViewerState.ZoomY += stepSize
                    If ViewerState.ZoomY > 0 Then
                        ViewerState.ZoomY = 0
                        ' On arrival the timer slows to 500 ms and HistoryTail 1 ends the scroll,
                        ' so later ticks return False.
                        AnimationTimer.Interval = 500
                        ViewerState.HistoryTail = 1
                        RedrawView()
                        Return False
                    End If
                    RedrawView()
                    Return True
                End If
            ElseIf ViewerState.HistoryTail = 3 Then
                AnimationTimer.Interval = interval
                If ViewerState.ZoomY > ViewerState.ReplaceCount - ViewerState.PanY Then
                    ViewerState.ZoomY -= stepSize
                    If ViewerState.ZoomY + ViewerState.PanY < ViewerState.ReplaceCount Then
                        ViewerState.ZoomY = ViewerState.ReplaceCount - ViewerState.PanY
                        AnimationTimer.Interval = 500
                        ViewerState.HistoryTail = 1
                        RedrawView()
                        Return False
                    End If
                    RedrawView()
                    Return True
                End If
            End If
            Return False
        End If
        Return False
    End Function

    Private Sub ComputeRotatedCorners(ByVal halfWidth As Object, ByVal halfHeight As Object, ByVal centerX As Object, ByVal centerY As Object)
        Dim pointD As Point
        Dim triangle As Point(), outline As Point()
        ' HistoryCursor is a rotation in degrees converted to radians and negated. The extra -2π
        ' is a full turn and does not change sin or cos. B, C and D are A turned by 90, 270 and
        ' 180 degrees.
        Dim angleA As Single = -ViewerState.HistoryCursor / 360 * Math.PI * 2 - Math.PI * 2
        Dim angleB As Single = angleA + Math.PI / 2
        Dim angleC As Single = angleA + Math.PI * 3 / 2
        Dim angleD As Single = angleA + Math.PI
        Dim pointC As Point
        ' The Object parameters are combined late-bound. At HistoryCursor 0, A is (-halfWidth,
        ' -halfHeight), B is (+halfWidth, -halfHeight), C is (-halfWidth, +halfHeight) and D is
        ' (+halfWidth, +halfHeight) relative to the centre: top-left, top-right, bottom-left and
        ' bottom-right.
        Dim offsetAX As Single = -Math.Cos(angleA) * halfWidth - Math.Sin(angleA) * halfHeight
        Dim offsetBX As Single, offsetCX As Single, offsetDX As Single
        Dim offsetAY As Single = -(-Math.Sin(angleA)) * 1 * halfWidth - Math.Cos(angleA) * halfHeight
        offsetBX = Math.Cos(angleB) * 1 * halfHeight - -Math.Sin(angleB) * 1 * halfWidth
        Dim offsetBY As Single = -Math.Sin(angleB) * 1 * halfHeight - -Math.Cos(angleB) * 1 * halfWidth
        offsetCX = Math.Cos(angleC) * 1 * halfHeight - -Math.Sin(angleC) * 1 * halfWidth
        Dim offsetCY As Single = -Math.Sin(angleC) * 1 * halfHeight - -Math.Cos(angleC) * 1 * halfWidth
        offsetDX = -Math.Cos(angleD) * 1 * halfWidth - Math.Sin(angleD) * 1 * halfHeight
        Dim offsetDY As Single = -(-Math.Sin(angleD)) * 1 * halfWidth - Math.Cos(angleD) * 1 * halfHeight

        CornerAX = offsetAX + centerX
        CornerAY = offsetAY + centerY
        CornerBX = offsetBX + centerX
        CornerBY = offsetBY + centerY
        CornerCX = offsetCX + centerX
        CornerCY = offsetCY + centerY
        CornerDX = offsetDX + centerX
        CornerDY = offsetDY + centerY

        Dim pointA As New Point(offsetAX + centerX, offsetAY + centerY)
        Dim pointB As New Point(offsetBX + centerX, offsetBY + centerY)
        pointC = New Point(offsetCX + centerX, offsetCY + centerY)
        pointD = New Point(offsetDX + centerX, offsetDY + centerY)

        ' A, B and C are the upper-left, upper-right and lower-left corners in the three-point
        ' form that Graphics.DrawImage takes for a parallelogram, so the rotated image maps onto
        ' them.
        triangle = {pointA, pointB, pointC}
        _imagePoints = CType(triangle.Clone(), Point())
        ' The outline visits A, B, D, C and back to A, so it traces the four edges as a closed
        ' shape rather than crossing the diagonal.
        outline = {pointA, pointB, pointD, pointC, pointA}
        _outlinePoints = outline

        ' Starting from corner A, the checks take the axis-aligned bounding box of all four
        ' rotated corners.
        MinX = CornerAX
        MinY = CornerAY
        MaxX = CornerAX
        MaxY = CornerAY
        If MinX > CornerBX Then
            MinX = CornerBX
        End If
        If MinX > CornerCX Then
            MinX = CornerCX
        End If
        If MinX > CornerDX Then
            MinX = CornerDX
        End If
        If MinY > CornerBY Then
            MinY = CornerBY
        End If
        If MinY > CornerCY Then
            MinY = CornerCY
        End If
        If MinY > CornerDY Then
            MinY = CornerDY
        End If
        If MaxX < CornerBX Then
            MaxX = CornerBX
        End If
        If MaxX < CornerCX Then
            MaxX = CornerCX
        End If
        If MaxX < CornerDX Then
            MaxX = CornerDX
        End If
        If MaxY < CornerBY Then
            MaxY = CornerBY
        End If
        If MaxY < CornerCY Then
            MaxY = CornerCY
        End If
        If MaxY < CornerDY Then
            MaxY = CornerDY
        End If
        ' The bounding box is also copied to the Source fields.
        SourceMinX = MinX
        SourceMinY = MinY
        SourceMaxX = MaxX
        SourceMaxY = MaxY
    End Sub

End Class
