' Resizes the viewer window from mouse-wheel input and runs the layer context menu through its
' open, opened, closing, closed and mouse-leave events, and also switches the second viewer into a
' transparent view. The wheel handler reads the current rectangle from ViewerState, using
' ZoomX/ZoomY as its left/top and PanX/PanY as its width/height. It grows or shrinks that
' rectangle around its centre, clamps it through several bands, writes it back and calls
' UpdateViewerBounds. The menu handlers share form flags (IsPanning, IsLocked, IsImageLoaded,
' IsDirty and others) that Opening and UpdateMenuItems set and that Closing, Closed and
' ResetMenuFlags clear. Closing can cancel a close and show the menu again while _autoCloseGuard
' is on.
Imports System.IO

Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies one wheel notch as a resize step. Each early exit below happens before
    ''' _isTableFocused is set. After that point every path clears it again, at the Exit Subs or at
    ''' L1, so the flag also stops a re-entrant call while a step is being applied.
    ''' </summary>
    Private Sub HandleMouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseWheel
        If ViewerState.IsLoopingEnabled = False Then Exit Sub
        If ViewerState.IsExportOverwrite Then Exit Sub

        If ViewerState.IsGridRotated Then Exit Sub
        If ViewerState.IsGridMirrored Then Exit Sub

        If _isTableFocused Then Exit Sub
        ' The step only runs when ClickCount matches the screen index reported by the export
        ' dialog state.
        If ViewerState.ClickCount <> ViewerState.ExportDialogStateInstance.GetScreenIndex() Then Exit Sub

        _isTableFocused = True
        Dim imgXx As Integer
        Dim imgYy As Integer
        Dim AdjustXxx As Single
        Dim AdjustYyy As Single

        ' Static locals keep their values between calls, and their initialisers run only on the
        ' first call. startWidth/startHeight hold the size after the last applied step. KaisuX
        ' holds the sign of the last notch, and oldPath the file path last seen. viewer_ClickHome
        ' is a latch that nothing here ever sets back to False.
        Static startWidth As Integer = ViewerState.PanX
        Static startHeight As Integer = ViewerState.PanY
        Static KaisuX As Integer = 0
        Static oldPath As String = "##"
        Static viewer_ClickHome As Boolean = False
        Static t2 As Date = Now
        Static MouseWheel As Integer = e.Delta

        MouseWheel += e.Delta
        ' A new file (and the first call, since oldPath starts as "##") resets the size baseline
        ' and the last direction, using the sign of the accumulated wheel total.
        If oldPath <> ViewerState.FilePath Then
            oldPath = ViewerState.FilePath
            startWidth = ViewerState.PanX
            startHeight = ViewerState.PanY
            KaisuX = Math.Sign(MouseWheel)
        End If

        ' Centre of the rectangle before this step. The no-fade clamping further down re-centres
        ' the result on it.
        imgXx = ViewerState.ZoomX + ViewerState.PanX / 2
        imgYy = ViewerState.ZoomY + ViewerState.PanY / 2

        Dim AdjustY As Integer = ViewerState.PanY
        If ViewerState.PanY <= 155 Then
            Dim kkkk As Integer = 0

        End If

        _tableFocusTime = Now
        _isTableHovered = True

        ' In cursor-wrapped mode the wheel scrolls vertically in 48 px steps instead of resizing.
        ' Up moves the top toward 0 and clamps it at 0; for example, ZoomY -20 becomes 28 and is
        ' clamped to 0. Down moves the window up until its bottom (ZoomY+PanY) reaches
        ' ReplaceCount. HistoryTail is set to 7 only when the move was not clamped.
        Dim MouseWheelX As Single = e.Delta
        If ViewerState.IsCursorWrapped Then
            Dim m As Integer = 48
            Dim mm As Integer = 10
            If MouseWheelX > 0 Then
                If ViewerState.ZoomY <= 0 Then
                    ViewerState.ZoomY += m
                    If ViewerState.ZoomY > 0 Then
                        ViewerState.ZoomY = 0
                    Else
                        ViewerState.HistoryTail = 7
                    End If
                End If
            ElseIf MouseWheelX < 0 Then
                If ViewerState.ZoomY > ViewerState.ReplaceCount - ViewerState.PanY Then
                    ViewerState.ZoomY -= m
                    If ViewerState.ZoomY + ViewerState.PanY < ViewerState.ReplaceCount Then
                        ViewerState.ZoomY = ViewerState.ReplaceCount - ViewerState.PanY
                    Else
                        ViewerState.HistoryTail = 7
                    End If
                End If
            End If
            UpdateViewerBounds()

            _isTableFocused = False
            Exit Sub
        End If

        ' While any pending-state flag is set, a wheel-down notch restores a saved rectangle
        ' instead of resizing. The first flag found wins, in this order: pointer moved, modifier,
        ' key, history. The notch then clears all six flags, even when only IsMouseDown or
        ' IsCursorFrozen was set and nothing was restored. A wheel-up notch only refreshes the
        ' bounds.
        If ViewerState.IsPointerMoved Or ViewerState.IsMouseDown Or ViewerState.IsKeyDown Or ViewerState.IsModifierDown Or ViewerState.IsCursorFrozen Or ViewerState.IsHistoryFull Then
            If MouseWheelX < 0 Then
                If ViewerState.IsPointerMoved Then
                    ViewerState.PanX = ViewerState.DragEndX
                    ViewerState.PanY = ViewerState.DragEndY
                    ViewerState.ZoomX = ViewerState.SelectStartX
                    ViewerState.ZoomY = ViewerState.SelectStartY
                ElseIf ViewerState.IsModifierDown Then
                    ViewerState.PanX = ViewerState.ClipX
                    ViewerState.PanY = ViewerState.ClipY
                    ViewerState.ZoomX = ViewerState.ViewportWidth
                    ViewerState.ZoomY = ViewerState.ViewportHeight
                ElseIf ViewerState.IsKeyDown Then
                    ViewerState.PanX = ViewerState.PaddingLeft
                    ViewerState.PanY = ViewerState.PaddingTop
                    ViewerState.ZoomX = ViewerState.ClipWidth
                    ViewerState.ZoomY = ViewerState.ClipHeight
                ElseIf ViewerState.IsHistoryFull Then
                    ' The history arrays are read at the same HistoryHead slot for all four
                    ' values.
                    ViewerState.PanX = ViewerState.RecentIndices(ViewerState.HistoryHead)
                    ViewerState.PanY = ViewerState.HistoryCounts(ViewerState.HistoryHead)
                    ViewerState.ZoomX = ViewerState.ZoomLevels(ViewerState.HistoryHead)
                    ViewerState.ZoomY = ViewerState.ZoomSteps(ViewerState.HistoryHead)
                End If

                CheckMaxWidth(ViewerState.ZoomY)
                ViewerState.IsPointerMoved = False
                ViewerState.IsMouseDown = False
                ViewerState.IsKeyDown = False
                ViewerState.IsModifierDown = False
                ViewerState.IsHistoryFull = False
                ViewerState.IsCursorFrozen = False
            End If
            UpdateViewerBounds()
            _isTableFocused = False
            Exit Sub
        Else
            ' Normalises the delta to exactly one notch (±120) whatever the device reports. A zero
            ' delta falls to the else branch and counts as -120.
            If MouseWheelX > 0 Then
                MouseWheelX = 120
            Else
                MouseWheelX = -120
            End If
            _scaleFactor = MouseWheelX
        End If

        ' Base step is 50 px per notch on the window's longer side. The other side is scaled by
        ' the hovered image's aspect ratio. Example: a 1600x900 image in a landscape window gives
        ' AdjustXxx 50 and AdjustYyy 900/1600*50 = 28.125.
        If ViewerState.PanX >= ViewerState.PanY Then
            AdjustXxx = ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * MouseWheelX / 120 * 50
            AdjustYyy = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * MouseWheelX / 120 * 50
        Else
            AdjustXxx = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * MouseWheelX / 120 * 50
            AdjustYyy = ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * MouseWheelX / 120 * 50

        End If

        ' _currentFilePath is reused here to collect a text of the scale factor and step values.
        _currentFilePath = ""
        Dim xxx As Single = ViewerState.PanX - AdjustXxx * 2
        ' The step scales with the current size relative to SelectedIndex (landscape) or
        ' PreviousIndex (portrait): below half ×0.25, below full ×0.5, below triple ×3, else
        ' ratio^1.5. The last band uses the same side and reference as its branch, and the "/ 2 * 2"
        ' cancels out. Example: PanX 3000 and SelectedIndex 1000 give 3^1.5 ≈ 5.196, so a 50 px
        ' step becomes about 260.
        If ViewerState.PanX >= ViewerState.PanY Then
            If ViewerState.PanX < ViewerState.SelectedIndex / 2 Then
                AdjustXxx = AdjustXxx * 0.25
                AdjustYyy = AdjustYyy * 0.25
            ElseIf ViewerState.PanX < ViewerState.SelectedIndex Then
                AdjustXxx = AdjustXxx * 0.5
                AdjustYyy = AdjustYyy * 0.5
            ElseIf ViewerState.PanX < (ViewerState.SelectedIndex * 3) Then
                AdjustXxx = AdjustXxx * 3
                AdjustYyy = AdjustYyy * 3
            Else
                Dim kkkkk As Single = ViewerState.PanX / ViewerState.SelectedIndex / 2 * 2
                kkkkk = kkkkk ^ 1.5
                AdjustXxx = AdjustXxx * kkkkk
                AdjustYyy = AdjustYyy * kkkkk
                ' Int(x*100)/100 truncates to two decimals, so a factor of 5.196 is recorded as
                ' "kk=5.19".
                _currentFilePath = "kk=" & Int(kkkkk * 100) / 100
            End If
        Else
            If ViewerState.PanY < ViewerState.PreviousIndex / 2 Then
                AdjustXxx = AdjustXxx * 0.25
                AdjustYyy = AdjustYyy * 0.25
            ElseIf ViewerState.PanY < ViewerState.PreviousIndex Then
                AdjustXxx = AdjustXxx * 0.5
                AdjustYyy = AdjustYyy * 0.5
            ElseIf ViewerState.PanY < (ViewerState.PreviousIndex * 3) Then
                AdjustXxx = AdjustXxx * 3
                AdjustYyy = AdjustYyy * 3
            Else
                Dim kkkkk As Single = ViewerState.PanY / ViewerState.PreviousIndex / 2 * 2
                kkkkk = kkkkk ^ 1.5
                AdjustXxx = AdjustXxx * kkkkk
                AdjustYyy = AdjustYyy * kkkkk
                _currentFilePath = "kk=" & Int(kkkkk * 100) / 100
            End If

        End If
        _currentFilePath = _currentFilePath & " zz=" & Int(MouseWheelX * 100) / 100 & " zx=" & Int(AdjustXxx * 100) / 100
        ' The rectangle grows by the step on every side, so its centre stays fixed. Example: ZoomX
        ' 100, PanX 800 and AdjustXxx 25 give xx 75 and ww 850.
        Dim xx As Single = ViewerState.ZoomX - AdjustXxx
        Dim yy As Single = ViewerState.ZoomY - AdjustYyy
        Dim ww As Single = ViewerState.PanX + AdjustXxx * 2
        Dim hh As Single = ViewerState.PanY + AdjustYyy * 2

        ' When shrinking would leave a non-positive size, the longer side is set to BlinkRate with
        ' the current window aspect ratio kept, and the rectangle is re-centred on the old centre.
        If ww <= 0 Or hh <= 0 Then
            If ViewerState.PanX >= ViewerState.PanY Then
                ww = ViewerState.PanX / ViewerState.PanX * ViewerState.BlinkRate
                hh = ViewerState.PanY / ViewerState.PanX * ViewerState.BlinkRate
            Else
                ww = ViewerState.PanX / ViewerState.PanY * ViewerState.BlinkRate
                hh = ViewerState.PanY / ViewerState.PanY * ViewerState.BlinkRate
            End If
            xx = ViewerState.ZoomX + ViewerState.PanX / 2 - ww / 2
            yy = ViewerState.ZoomY + ViewerState.PanY / 2 - hh / 2
        End If

        ' X and Y are the pixels per layout cell. On the dominant axis with at least 300 cells,
        ' the size is capped so the axis sits at 8 px per cell. The cross side is scaled first,
        ' while ww still holds the old value; swapping the two lines would make the ratio 1.
        ' Example: 400 columns and ww 4000 give X 10, a factor of 3200/4000 = 0.8, so hh 2000
        ' becomes 1600 and ww becomes 3200.
        Dim X As Single = ww / ViewerState.LayoutColumns
        Dim Y As Single = hh / ViewerState.LayoutRows
        If X >= Y Then
            If X > 8.0 Then
                If ViewerState.LayoutColumns >= 300 Then
                    hh = ViewerState.LayoutColumns * 8.0 / ww * hh
                    yy = ViewerState.ZoomY - (hh - ViewerState.PanY) / 2
                    ww = ViewerState.LayoutColumns * 8.0 / ww * ww
                    xx = ViewerState.ZoomX - (ww - ViewerState.PanX) / 2
                End If
            ElseIf X = 0 Then
            End If

        Else
            If Y > 8.0 Then
                If ViewerState.LayoutRows >= 300 Then

                    ' Same cap for the row axis, with ww scaled before hh for the same reason.
                    ww = ViewerState.LayoutRows * 8.0 / hh * ww
                    xx = ViewerState.ZoomX - (ww - ViewerState.PanX) / 2
                    hh = ViewerState.LayoutRows * 8.0 / hh * hh

                    yy = ViewerState.ZoomY - (hh - ViewerState.PanY) / 2

                End If
            ElseIf Y = 0 Then
            End If
        End If
        ' For a layout with fewer than 300 cells on an axis, the side chosen below is kept at no
        ' less than 100 px and re-centred on the current centre. Example: hh 80 with ww 120
        ' becomes hh 100 and ww 150.
        If ViewerState.LayoutColumns < 300 Or ViewerState.LayoutRows < 300 Then
            Dim wwcenterX As Integer = ViewerState.ZoomX + ViewerState.PanX / 2
            Dim hhcenterY As Integer = ViewerState.ZoomY + ViewerState.PanY / 2

            If ViewerState.LayoutColumns <= ViewerState.LayoutRows Then
                If ViewerState.LayoutRows < 300 Then
                    If hh <= 100 Then
                        ww = 100 / hh * ww
                        hh = 100
                        xx = wwcenterX - ww / 2
                        yy = hhcenterY - hh / 2
                    End If
                End If

            Else
                If ViewerState.LayoutColumns < 300 Then
                    If ww <= 100 Then
                        hh = 100 / ww * hh
                        ww = 100
                        xx = wwcenterX - ww / 2
                        yy = hhcenterY - hh / 2
                    End If

                End If

            End If
        End If


        ' With fade off, the rectangle must fit the area SearchEnd x ReplaceCount with a 12 px
        ' margin on each side. The scaling keeps the current window's PanX:PanY ratio, not the
        ' ratio of ww:hh. Example: SearchEnd 1920 and a 1600x900 window give ww 1896 and hh
        ' 1066.5.
        If ViewerState.IsFadeEnabled = False Then
            If ww > ViewerState.SearchEnd - 24 Then
                ww = (ViewerState.SearchEnd - 24) / ViewerState.PanX * ViewerState.PanX
                hh = (ViewerState.SearchEnd - 24) / ViewerState.PanX * ViewerState.PanY
            End If
            If hh > ViewerState.ReplaceCount - 24 Then
                ww = (ViewerState.ReplaceCount - 24) / ViewerState.PanY * ViewerState.PanX
                hh = (ViewerState.ReplaceCount - 24) / ViewerState.PanY * ViewerState.PanY
            End If
            ' Re-centres on the pre-step centre, then clamps the edges. The right and bottom
            ' checks run after the left and top ones, so if the rectangle is too large they decide
            ' the final position.
            xx = imgXx - ww / 2
            yy = imgYy - hh / 2
            If xx < 12 Then xx = 12
            If yy < 12 Then yy = 12

            If xx + ww + 12 >= ViewerState.SearchEnd Then
                xx = ViewerState.SearchEnd - ww - 12

            End If
            If yy + hh + 12 >= ViewerState.ReplaceCount Then
                yy = ViewerState.ReplaceCount - hh - 12

            End If
        End If
        ' Latches once the new size reaches or crosses the hovered image's native width or height,
        ' coming from either side.
        If viewer_ClickHome = False Then

            If ViewerState.PanX >= ViewerState.ImageHover.Width Then
                If ww <= ViewerState.ImageHover.Width Then
                    viewer_ClickHome = True
                End If
            Else
                If ww >= ViewerState.ImageHover.Width Then
                    viewer_ClickHome = True
                End If
            End If

            If ViewerState.PanY >= ViewerState.ImageHover.Height Then
                If hh <= ViewerState.ImageHover.Height Then
                    viewer_ClickHome = True
                End If
            Else
                If hh >= ViewerState.ImageHover.Height Then
                    viewer_ClickHome = True
                End If
            End If
        End If

        ' When this notch has the same direction as the previous one, a step whose clamping turned
        ' it around is dropped. Wheel-up may not shrink either side below the baseline, and
        ' wheel-down may not grow either side above it. A dropped step jumps to L1, so the
        ' rectangle and KaisuX stay as they were.
        If MouseWheelX <> 0 Then
            If Math.Sign(MouseWheelX) = Math.Sign(KaisuX) Then
                If MouseWheelX >= 0 Then
                    If ww < startWidth Then
                        GoTo L1
                    End If
                    If hh < startHeight Then
                        GoTo L1
                    End If
                ElseIf MouseWheelX < 0 Then
                    If ww > startWidth Then
                        GoTo L1
                    End If
                    If hh > startHeight Then
                        GoTo L1
                    End If
                End If

                Dim wwCenterX As Integer = ViewerState.ZoomX + ViewerState.PanX / 2
                Dim hhCenterY As Integer = ViewerState.ZoomY + ViewerState.PanY / 2
                ' The screen maximum and the BlinkRate minimum below apply only while the
                ' direction is unchanged. Each one rescales both sides by the same factor and
                ' re-centres on the current centre.
                If ww > ViewerState.ScreenWidthMax Then
                    hh = ViewerState.ScreenWidthMax / ww * hh
                    ww = ViewerState.ScreenWidthMax / ww * ww
                    xx = wwCenterX - ww / 2
                    yy = hhCenterY - hh / 2
                End If
                If hh > ViewerState.ScreenHeightMax Then
                    ww = ViewerState.ScreenHeightMax / hh * ww
                    hh = ViewerState.ScreenHeightMax / hh * hh

                    xx = wwCenterX - ww / 2
                    yy = hhCenterY - hh / 2
                End If

                ' The BlinkRate minimum applies to whichever side is longer (ww when the sides are
                ' equal). Example: BlinkRate 200 with ww 150, hh 100 gives ww 200, hh 133.3.
                If ww < ViewerState.BlinkRate And ww >= hh Then
                    hh = ViewerState.BlinkRate / ww * hh
                    ww = ViewerState.BlinkRate / ww * ww

                    xx = wwCenterX - ww / 2
                    yy = hhCenterY - hh / 2
                End If
                If hh < ViewerState.BlinkRate And ww <= hh Then
                    ww = ViewerState.BlinkRate / hh * ww
                    hh = ViewerState.BlinkRate / hh * hh
                    xx = wwCenterX - ww / 2
                    yy = hhCenterY - hh / 2
                End If

            End If
            ' Records the direction of this notch for the next call's consistency check.
            KaisuX = Math.Sign(MouseWheelX)
        End If

        If viewer_ClickHome Then
            ViewerState.PanX = ViewerState.ImageHover.Width
            ViewerState.PanY = ViewerState.ImageHover.Height
            t2 = Now
        End If

        _isTableFocused = True
        ' The Integer conversions throw OverflowException for values out of range, including
        ' infinity or NaN from a division by zero above. In that case the current rectangle is
        ' kept.
        Try
            Dim 展開xx As Integer = xx
            Dim 展開yy As Integer = yy
            Dim 展開ww As Integer = ww
            Dim 展開hh As Integer = hh
        Catch ex As Exception
            xx = ViewerState.ZoomX
            yy = ViewerState.ZoomY
            ww = ViewerState.PanX
            hh = ViewerState.PanY
        End Try


        ViewerState.ZoomX = xx
        ViewerState.ZoomY = yy
        ViewerState.PanX = ww
        ViewerState.PanY = hh

        Dim count4 As Integer = AdjustY


        ' After the new rectangle is applied, it becomes the baseline for the next direction
        ' check, and CheckMaxWidth is given the new top.
        UpdateViewerBounds()

        startWidth = ViewerState.PanX
        startHeight = ViewerState.PanY

        CheckMaxWidth(ViewerState.ZoomY)

L1:

        _isTableFocused = False
    End Sub
    ''' <summary>
    ''' Routes the menu click to the second viewer's instance, not to this form.
    ''' </summary>
    Public Sub OnRefreshRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles TransparentMenuItem.Click

        ViewerState.SecondViewerInstance.ShowTransparentView()
    End Sub
    ''' <summary>
    ''' Switches the second viewer into the transparent view. AlphaMax is capped at limitHei (150)
    ''' when SelectedStarIndex is 0 and the shadow is on. While the paste view is visible, a short
    ''' path sets the title and icons and applies transparency. Otherwise the menu is hidden, a
    ''' one-time notice may be shown, and transparency is applied after the folder-based cap at L1.
    ''' </summary>
    Public Sub ShowTransparentView()
        ResetContextMenu()
        Dim limitHei As Integer = 150

        ViewerState.IsSmoothScroll = False
        If ViewerState.IsPasteVisible Then

            If ViewerState.SelectedStarIndex = 0 Then
                If ViewerState.IsShadowEnabled Then

                    If ViewerState.AlphaMax > limitHei Then
                        ViewerState.AlphaMax = limitHei
                        ' Only this paste-view path also copies the capped value into WindowY.
                        ViewerState.WindowY = ViewerState.AlphaMax
                    End If
                End If
            End If
            ViewerState.IsLoopingEnabled = False
            Me.Text = "半透明Viewer透過"
            ' Each icon is a separate Clone of the resource, so the form and the canvas controller
            ' each get their own Icon object.
            Me.Icon = CType(AppResources.IconResources.TransparentIcon.Clone, System.Drawing.Icon)
            App.Settings.Core.Imaging2.CanvasController.Icon = CType(AppResources.IconResources.TransparentIcon.Clone, System.Drawing.Icon)

            If ViewerState.IsStartupShown = False Then
                ViewerState.IsPasteVisible = False
            End If
            ViewerState.IsScreenDimmed = True
            ViewerState.CanvasInstance.ApplyTransparency()
            Exit Sub
        End If

        LayerContextMenu.Hide()

        If ViewerState.IsLegacyMode Then
            GoTo L1
        ElseIf ViewerState.IsBlinking Then
            GoTo L1
        ElseIf ViewerState.IsTitleVisible Then
            GoTo L1
        End If
        ' The Static flag makes this block run once per form instance. TopMost is turned off while
        ' the notice is shown and then restored to IsTopMostEnabled. GridStep is set to 30 only
        ' while the notice is up. The notice depends on IsPreview, which OnMenuOpening turns off
        ' from the third menu opening on.
        Static KirikaeTextMaeKou As Boolean = False
        If KirikaeTextMaeKou = False Then
            KirikaeTextMaeKou = True
            ViewerState.CanvasInstance.Refresh()

            ViewerState.ViewerWindowInstance.TopMost = False
            If ViewerState.IsPreview = True Then


                ViewerState.GridStep = 30
                ViewerState.ShowNotice("画像透過を実行します" & vbCrLf & "タスクアイコンをクリックで透過を解除できます")

                ViewerState.GridStep = 0
            End If
            ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMostEnabled

            ViewerState.LastAccess = Now

            ViewerState.IsAlwaysOnTop = True
        End If

        If ViewerState.SelectedStarIndex = 0 Then
            If ViewerState.IsShadowEnabled Then
                If ViewerState.AlphaMax > limitHei Then
                    ViewerState.AlphaMax = limitHei
                End If
            End If
        End If
L1:

        ' Caps AlphaMax at 150 when ExportFolder's parent folder is named 落書き and sits inside a
        ' folder named Viewer保存. Example: "...\Viewer保存\落書き\file" matches.
        Dim nFolder As String = Path.GetDirectoryName(ViewerState.ExportFolder)
        Dim name As String = Path.GetFileName(nFolder)
        If name = "落書き" Then
            nFolder = Path.GetDirectoryName(nFolder)
            name = Path.GetFileName(nFolder)
            If name = "Viewer保存" Then
                If ViewerState.AlphaMax > 150 Then
                    ViewerState.AlphaMax = 150
                End If
            End If
        End If
        ViewerState.IsSmoothScroll = False
        ViewerState.IsTitleVisible = False


        ViewerState.CanvasInstance.ApplyTransparency()
        ViewerState.IsScreenDimmed = True

    End Sub
    ''' <summary>
    ''' Runs after the layer menu has closed. It clears the drawing, grid and cancel state, records
    ''' the close time, and hands focus back to DisplayPanel unless _autoCloseGuard is on. It then
    ''' clears the shared flags through ResetMenuFlags and reloads the canvas when ActionCount,
    ''' which OnMenuOpening copies from MinOpacity, is 1 or more.
    ''' </summary>
    Private Sub OnMenuClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles LayerContextMenu.Closed
        IsDrawingEnabled = False
        ViewerState.GridStep = 0
        IsCancelled = False
        LastMenuClosedTime = Now
        IsDirty = False

        App.Settings.Core.Imaging2.CanvasController.ClearSelection()
        UpdateCursorHover()
        If _autoCloseGuard Then

            ' The Static flag runs this block only on the first guarded close. The resets at the
            ' next lines overwrite the flags it sets, except _isSelectionInvert.
            Static anaLoadData As Boolean = True

            If anaLoadData Then
                anaLoadData = False
                IsDirty = True

                IsPanning = True
                IsLocked = True
                IsImageLoaded = True
                _isSelectionInvert = True
            End If

        Else

            ViewerState.ViewerWindowInstance.DisplayPanel.Focus()
        End If
        ViewerState.IsCaptureSaved = False
        IsDirty = False
        IsPanning = False
        IsLocked = False
        IsImageLoaded = False

        ResetMenuFlags()

        If ViewerState.ActionCount >= 1 Then
            Call App.Settings.Core.Imaging2.CanvasController.Reload()
        End If

    End Sub
    ''' <summary>
    ''' Decides whether a close goes ahead. With _autoCloseGuard on, the time since the first
    ''' guarded close (kototoritamina is set once and never updated) picks the path. Under 5 s goes
    ''' to hh: AutoClose is turned off, the menu is shown again and the close is cancelled. From 5
    ''' to 9 s the flag reset is skipped. The very first guarded pass that reaches L1 goes to cc,
    ''' which shows the menu again and cancels without touching AutoClose. Every other case ends at
    ''' L2 with the flags cleared.
    ''' </summary>
    Private Sub OnMenuClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles LayerContextMenu.Closing
        If ViewerState.IsExportOverwrite = True Then
            ViewerState.IsExportSquare = True
        End If
        Dim factirainKOKO38 As Integer
        If _isSelectionAll Then
            factirainKOKO38 = 0
        End If
        Dim _kokogaKoKoka38 As Integer
        Dim KObokoonao41 As Integer
        If _isHistogramVisible Then

            _kokogaKoKoka38 = 0

            ' Assigning to Integer rounds to even, so a TotalCount of 1081 gives 540.5, which
            ' becomes 540.
            KObokoonao41 = ViewerState.TotalCount / 2
            Call ViewerState.MoveCursorTo(_kokogaKoKoka38, KObokoonao41)
        End If
        App.Settings.Core.Imaging2.CanvasController.ClearSelection()

        ViewerState.GridStep = 0
        App.Settings.Core.Imaging2.CanvasController.SetCursorMode(0)
        If _autoCloseGuard Then

            Static kototoritamina As Date = Now

            Dim nowTime9044 As Date = Now
            ' Example trace: a first guarded close at 0 s goes to hh and stays open. At 7 s it
            ' goes through L1 to cc and stays open. At 8 s it goes to L2 and closes. At 12 s the
            ' flags are reset, then it reaches L2 and closes.
            Dim enban7 As Long = Math.Abs(DateDiff(DateInterval.Second, kototoritamina, nowTime9044))

            If enban7 < 5 Then
                GoTo hh
            ElseIf enban7 < 10 Then
                GoTo L1
            End If
        End If
        IsCancelled = False
        IsPanning = False
        IsLocked = False
        IsImageLoaded = False
        CompactMode = False
        ViewerState.IsRulerShown = False
        IsCentered = False
        IsDirty = False

L1:
        If _autoCloseGuard Then

            Static chokahh As Boolean = True

            If chokahh Then
                chokahh = False
                GoTo cc
            End If

        End If
        GoTo L2

hh:
        DisplayPanel.ContextMenuStrip.AutoClose = False

cc:
        DisplayPanel.ContextMenuStrip.Show()
        DisplayPanel.ContextMenuStrip.BringToFront()

        DisplayPanel.Refresh()
        DisplayPanel.ContextMenuStrip.Refresh()

        ' Cancelling here keeps the menu open, so the L2 reset is not reached on this path.
        e.Cancel = True

        Exit Sub
L2:
        IsPanning = False
        IsLocked = False
        IsImageLoaded = False
        CompactMode = False
        ViewerState.IsRulerShown = False
        IsCentered = False
        IsDirty = False
    End Sub
    ''' <summary>
    ''' Clears _isLoaded and the shared menu flags. OnMenuClosed calls it after its own resets.
    ''' </summary>
    Private Sub ResetMenuFlags()

        _isLoaded = False


        IsPanning = False
        IsLocked = False
        IsImageLoaded = False
        CompactMode = False
        ViewerState.IsRulerShown = False
        IsCentered = False
        IsDirty = False
    End Sub
    Private Sub CheckMenuFontSize(ByVal sender As Object, ByVal e As System.EventArgs) Handles LayerContextMenu.FontChanged

        Dim menuzz3O As Font = LayerContextMenu.Font
        If menuzz3O.Size > 10 Then
            Dim mmn As Integer = 0
        End If

    End Sub

    ''' <summary>
    ''' Acts only when DisplayPanel's menu has AutoClose off, which OnMenuClosing's hh path sets. It
    ''' then turns AutoClose back on for both menus, closes them and shows DisplayPanel's menu
    ''' again. Exceptions are discarded, so a missing ContextMenuStrip just ends the work of the Try
    ''' block it occurs in.
    ''' </summary>
    Private Sub CloseMenusSafely(ByVal sender As Object, ByVal e As System.EventArgs) Handles LayerContextMenu.MouseLeave
        Try
            If DisplayPanel.ContextMenuStrip.AutoClose Then

                Exit Sub
            End If
        Catch ex As Exception

        End Try
        IsPanning = False
        IsLocked = False
        IsImageLoaded = False

        Try
            DisplayPanel.ContextMenuStrip.AutoClose = True
            DisplayPanel.ContextMenuStrip.Close()
            LayerContextMenu.AutoClose = True
            LayerContextMenu.Close()

            DisplayPanel.ContextMenuStrip.Show()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' _isTableCopy is set on the first opening only, while _isTableDragged is set on every
    ''' opening.
    ''' </summary>
    Private Sub RefreshMenuState(ByVal sender As Object, ByVal e As System.EventArgs) Handles LayerContextMenu.Opened
        Static _jisaku6 As Boolean = False
        If _jisaku6 = False Then
            _jisaku6 = True


            _isTableCopy = True
        End If
        _isTableDragged = True
        DisplayPanel.Refresh()
        DisplayPanel.ContextMenuStrip.Refresh()
    End Sub
    ''' <summary>
    ''' Cancels the opening under any of the lock, highlight, title or busy conditions. When export
    ''' overwrite is on, it also hides the menu and releases IsLocked and IsPanning. Otherwise it
    ''' syncs the check marks to ViewerState and sets GridStep to 80 while the menu is up; Closing
    ''' and Closed set it back to 0.
    ''' </summary>
    Private Sub OnMenuOpening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles LayerContextMenu.Opening


        If ViewerState.IsCursorLocked Then e.Cancel = True : Exit Sub
        If ViewerState.IsHighlighted Then e.Cancel = True : Exit Sub
        If _isLocked3 Then e.Cancel = True : Exit Sub
        If ViewerState.IsTitleVisible Then e.Cancel = True : Exit Sub
        If App.Settings.Core.Imaging2.CanvasController.IsBusy Then e.Cancel = True : Exit Sub

        If ViewerState.IsExportOverwrite Then
            e.Cancel = True
            Call LayerContextMenu.Hide()
            IsLocked = False
            IsPanning = False
            Exit Sub

        End If

        ViewerState.ActionCount = MinOpacity
        _isPreviewReady = False
        Call App.Settings.Core.Imaging2.CanvasController.SyncMenuState()


        MenuItem133.Checked = ViewerState.IsWebpAllowed
        MenuItem143.Checked = ViewerState.IsEditable
        MenuItem163.Checked = ViewerState.IsScreenEnabled

        MenuItem55.Checked = ViewerState.IsTopMostEnabled
        MenuItem54.Checked = ViewerState.IsFadeEnabled
        MenuItem133.Checked = ViewerState.IsWebpAllowed
        MenuItem123.Checked = ViewerState.IsBlinking

        Dim factirainKOKO38 As Integer
        If _autoCloseGuard Then
            factirainKOKO38 = 0
        End If

        IsDrawingEnabled = True


        ' The Static counter counts openings for this form instance. From the third opening on,
        ' IsPreview is cleared, which stops the one-time notice in ShowTransparentView.
        Static BoKOokoonao876 As Integer = 0


        BoKOokoonao876 = BoKOokoonao876 + 1
        If BoKOokoonao876 >= 3 Then
            ViewerState.IsPreview = False
        End If

        LayerContextMenu.Focus()
        System.Windows.Forms.Cursor.Show()
        ViewerState.GridStep = 80
        LastMenuClosedTime = Now
        IsCancelled = True
        ZoomActualItem.Enabled = True

        ' The first two characters are checked for "\\", so ZoomActualItem is disabled for UNC
        ' paths.
        Dim KiirokoNNanoKou As String = Mid(ViewerState.FilePath, 1, 2)
        If KiirokoNNanoKou = "\\" Then
            ZoomActualItem.Enabled = False

        End If

    End Sub


    ''' <summary>
    ''' Brings the menu items in line with ViewerState. Cursor-wrapped mode hides a fixed set of
    ''' items and turns legacy mode off. ClickCount 0 is treated as the main display for the labels
    ''' and check marks. The tray item is enabled only when its executable exists next to the
    ''' application. The menu font and height are scaled from SelectedIndex.
    ''' </summary>
    Private Sub UpdateMenuItems()

        MenuItem033.Checked = ViewerState.IsPagingEnabled


        If ViewerState.RectPairs.Count >= 2 Then
            Call UpdateViewMenuChecks()

        End If
        MenuItem532.Visible = Not ViewerState.IsCursorWrapped
        MenuItem652.Visible = Not ViewerState.IsCursorWrapped
        MenuItem062.Visible = Not ViewerState.IsCursorWrapped

        MenuItem102.Visible = Not ViewerState.IsCursorWrapped
        MenuItem113.Visible = Not ViewerState.IsCursorWrapped

        MenuItem482.Visible = Not ViewerState.IsCursorWrapped
        MenuItem492.Visible = Not ViewerState.IsCursorWrapped
        MenuItem123.Visible = Not ViewerState.IsCursorWrapped

        MenuItem133.Visible = Not ViewerState.IsCursorWrapped
        MenuItem143.Visible = Not ViewerState.IsCursorWrapped
        MenuItem57.Visible = Not ViewerState.IsCursorWrapped
        MenuItem373.Visible = Not ViewerState.IsCursorWrapped
        MenuItem623.Visible = Not ViewerState.IsCursorWrapped
        MenuItem633.Visible = Not ViewerState.IsCursorWrapped
        MenuItem283.Visible = Not ViewerState.IsCursorWrapped
        MenuItem193.Visible = Not ViewerState.IsCursorWrapped

        If ViewerState.IsCursorWrapped Then
            ViewerState.IsLegacyMode = False
            MenuItem293.Checked = False
        End If

        If ViewerState.ClickCount = 0 Then
            DisplaySwitchMenuItem.Text = "サブディスプレイに表示"
        Else
            DisplaySwitchMenuItem.Text = "メインディスプレイに表示"
        End If

        MenuItem21.Enabled = ViewerState.IsCursorLoading
        Dim menuFont As Font = LayerContextMenu.Font

        If ViewerState.IsRoundedCorners Then
            MenuItem032.Enabled = False
            MenuItem19.Enabled = False
        End If
        ViewerState.IsCaptureSaved = True

        UpdateModeChecks()
        Dim k7URLmarutyan As String = System.Windows.Forms.Application.StartupPath & "\Viewer用トレイ表示.exe"
        If File.Exists(k7URLmarutyan) = False Then
            MenuItem193.Enabled = False
        Else

            MenuItem193.Enabled = True

        End If


        If ViewerState.ClickCount = 0 Then
            MenuItem273.Visible = True
        Else
            MenuItem273.Visible = False
        End If

        If ViewerState.IsActionQueued Then
            ViewerState.IsActionQueued = False
            ViewerState.ViewerWindowInstance.SubImagePanel.Hide()
            ViewerState.TimerInstance.Hide()

        End If


        ' When RectPairs has exactly one entry, the screen-move and display-switch items are
        ' hidden.
        If ViewerState.RectPairs.Count = 1 Then
            MenuItem322.Visible = False
            MoveToScreenItem.Visible = False
            DisplaySwitchMenuItem.Visible = False
            ScreenMenuSeparator.Visible = False
            SelectAllItem.Visible = False
        End If
        If ViewerState.ClickCount = 0 Then
            MenuItem332.Checked = True
            MenuItem342.Checked = False
            MainDisplayItem.Checked = True
            SubDisplayItem.Checked = False
        Else
            MenuItem332.Checked = False
            MenuItem342.Checked = True
            MainDisplayItem.Checked = False
            SubDisplayItem.Checked = True
        End If

        If ViewerState.IsReady Then
            ReadyOnItem.Checked = True
            ReadyOffItem.Checked = False
        Else
            ReadyOnItem.Checked = False
            ReadyOffItem.Checked = True
        End If


        _tableReadyTime = Now
        IsPanning = True
        IsLocked = True
        If ViewerState.IsCursorOverridden = False Then

            ViewerState.ShowWaitCursor()
            ViewerState.IsCursorDefault = False
        End If
        DisplayMode = 0
        If ViewerState.IsDirty Then
            ViewerState.ViewerWindowInstance.TopMost = False
        End If
        MenuItem183.Checked = ViewerState.IsAutoSave
        IsSuspended = False


        If ViewerState.IsLegacyMode Then
            Call UpdateViewerBounds()
        End If

        Dim _hadoHinJeino8882 As Boolean = True
        Dim koinisinoKOki88 As Boolean = MenuItem54.Checked
        If _hadoHinJeino8882 Then
            _hadoHinJeino8882 = False
        ElseIf ViewerState.IsFadeEnabled <> koinisinoKOki88 Then
            App.Settings.Core.Imaging2.CanvasController.Reload()
            GoTo L6
        End If

        App.Settings.Core.Imaging2.CanvasController.RefreshCanvas()

        Dim pixIsanga As Single = ViewerState.TotalCount / 1.5 / 10 / 1.5

        Dim _ZoraTusaKokoShin8985 As Single
        _ZoraTusaKokoShin8985 = 30
        ' Example: SelectedIndex 1920 and PreviousIndex 1080 take the first branch, giving
        ' 1920/1280*30 = 45. With LabelScale 1, that makes the font size 45 and the menu height
        ' 346*45/9 = 1730.
        If ViewerState.SelectedIndex > ViewerState.PreviousIndex Then
            pixIsanga = (ViewerState.SelectedIndex / 1280) * _ZoraTusaKokoShin8985
        Else
            pixIsanga = (ViewerState.SelectedIndex / 800) * _ZoraTusaKokoShin8985
        End If

        Dim FontX As Font = New Font(DefaultFont.Name, pixIsanga * ViewerState.LabelScale)

        MainContextMenu.Location = New Point(ViewerState.ViewerWindowInstance.Left, ViewerState.ViewerWindowInstance.Top)

        LayerContextMenu.Font = FontX

        LayerContextMenu.Height = (346) * pixIsanga / 9 * ViewerState.LabelScale
        If _isToolbarHidden Then
            CompactMode = False
            ViewerState.IsRulerShown = False
            IsCentered = False
        End If


        ' IsImageLoaded is False and IsDirty is True while UpdateViewerBounds runs, and
        ' IsImageLoaded is set back to True afterwards.
        IsImageLoaded = False
        IsDirty = True
        Call UpdateViewerBounds()
        IsImageLoaded = True
L6:
        _isHistogramVisible = False


        IsImageLoaded = True
        IsPanning = True
        ' GridStep is cleared here unless the crop is locked.
        If ViewerState.IsCropLocked = False Then
            ViewerState.GridStep = 0
        End If
        Call RefreshControlStates()

        If ViewerState.IsCursorCustom Then

            MenuItem273.Enabled = False

        Else


            MenuItem273.Enabled = True


        End If

    End Sub

End Class
