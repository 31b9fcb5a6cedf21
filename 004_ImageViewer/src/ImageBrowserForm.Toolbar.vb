' Drives a vertical eight-button toolbar painted onto ThumbnailPictureBox, two hint labels that
' page the thumbnail grid, a drag-scrolled preview bar, and the context-menu actions for the
' selected tile. Each button is a square whose side equals the box width, so the click or pointer
' Y alone picks the button. The click and move handlers flip shared flags, and PaintToolbar
' redraws every button from those same flags, so a state change only shows after a Refresh. Tile
' positions use a six-column grid read as column + row * 6 + band, and FindCellPosition maps a
' resolved item index back to that form. Scrolling is held in DisplaySettings._scrollValue, kept
' between 0 and _scrollMax, which is derived from the thumbnail count.
Imports System.IO
Partial Public Class ImageBrowserForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the press to one of eight stacked buttons and applies that button's toggle or cycle.
    ''' Presses below the eighth button change no state but still play the effect and repaint both
    ''' picture boxes at the end.
    ''' </summary>
    Private Sub HandleToolbarClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ThumbnailPictureBox.MouseDown
        Dim clickY, buttonSize As Integer
        Dim found As Boolean

        buttonSize = ThumbnailPictureBox.Width
        clickY = e.Y '縦基準

        ' Each button covers Y from just above (k-1)*buttonSize up to k*buttonSize inclusive, and
        ' the first also takes 0. For example, with a width of 40, Y = 95 fails the tests for 40
        ' and 80 but passes the one for 120, so it selects the third button.
        If clickY <= buttonSize Then
            ShowIndexNumbers = Not ShowIndexNumbers
            ' IsFullScreen2 is flipped only when ShowIndexNumbers turns on, so pressing the button
            ' twice leaves IsFullScreen2 flipped once.
            If ShowIndexNumbers Then IsFullScreen2 = Not IsFullScreen2
            ViewerState.ViewerWindowInstance.RepaintDelay = 10
            ViewerState.ViewerWindowInstance.RefreshView()
        ElseIf clickY <= buttonSize * 2 Then
            ' This button calls no RefreshView, so the toggled state reaches the viewer only on
            ' that window's next repaint.
            ShowFileNames = Not ShowFileNames
            If ShowFileNames Then
                ' The click-sound setting flips only when ShowFileNames turns on, and both menu
                ' checks are synced so that they mirror it.
                ViewerState.IsClickSound = Not ViewerState.IsClickSound
                MenuItemTwelve.Checked = ViewerState.IsClickSound
                ViewerState.ViewerWindowInstance.ClickSoundMenuItem.Checked = ViewerState.IsClickSound
                ViewerState.ViewerWindowInstance.RepaintDelay = 10
            End If
        ElseIf clickY <= buttonSize * 3 Then
            IsMapMode = Not IsMapMode
            ' ConfirmExit flips only when map mode turns on, matching how the first two buttons
            ' treat their paired flags.
            If IsMapMode Then ConfirmExit = Not ConfirmExit
            ' The yes/no prompt appears only when map mode and ConfirmExit are both off afterwards
            ' and click sound or IsFullScreen2 is still on. Answering yes clears those two, turns
            ' IsFullScreen on and leaves stroke mode.
            If Not IsMapMode And Not ConfirmExit Then
                If ViewerState.IsClickSound Or IsFullScreen2 Then
                    If ViewerState.ShowConfirm("画像上の画像情報を消して画像をクリアに見やすくしますか？", vbYesNo) = vbYes Then
                        ViewerState.IsClickSound = False
                        IsFullScreen2 = False
                        IsFullScreen = True
                        ButtonStrokeMode = False
                    End If
                End If
            End If
            ViewerState.ViewerWindowInstance.RepaintDelay = 10
            ViewerState.ViewerWindowInstance.RefreshView()
        ElseIf clickY <= buttonSize * 4 Then
            IsFullScreen = Not IsFullScreen
        ElseIf clickY <= buttonSize * 5 Then
            ' Cycles unlocked, then locked with BorderWidth 0, 1 and 2, then unlocked again.
            ' PaintToolbar labels these states grey, white, black and light grey.
            If ViewerState.IsSettingsLocked = False Then
                ViewerState.BorderWidth = 0
                ViewerState.IsSettingsLocked = True
            Else
                Select Case ViewerState.BorderWidth
                    Case 0
                        ViewerState.BorderWidth = 1
                    Case 1
                        ViewerState.BorderWidth = 2
                    Case 2
                        ViewerState.IsSettingsLocked = False
                    ' A locked BorderWidth outside 0 to 2 is left as it is, so the cycle stalls on
                    ' that value.
                    Case Else
                End Select
            End If
            ViewerState.ViewerWindowInstance.RefreshView()
        ElseIf clickY <= buttonSize * 6 Then
            ' Re-sorts by the next display style while keeping the item under the hover cell
            ' selected. IsBusy is held True from here until just before JumpToItem.
            ViewerState.ViewerWindowInstance.IsBusy = True
            Dim toh As Boolean
            Dim m, n, m2, resolved As Integer
            toh = False

            '現在番号１
            m = HoverRow * 6 + HoverColumn + HoverOffset
            '現在番号２
            resolved = ResolveItemIndex(m, found)

            ' The index steps 0 or 4, then 3, 2, 1 and back to 0, and each step calls the style
            ' handler named by the label PaintToolbar showed for it.
            Select Case ViewerState.SelectedToolIndex
                Case 0, 4
                    OnFileNameStyleClicked(sender, e)
                    ViewerState.SelectedToolIndex = 3
                Case 3
                    OnSizeStyleClicked(sender, e)
                    ViewerState.SelectedToolIndex = 2
                Case 2
                    OnTimeStyleClicked(sender, e)
                    ViewerState.SelectedToolIndex = 1
                Case 1
                    OnDateStyleClicked(sender, e)
                    ViewerState.SelectedToolIndex = 0
            End Select
            ' After the restyle, the same resolved item is looked up again to find its new cell.
            ' If it is absent, all three outputs are -1, and n works out to -1 + -6 + -1 = -8.
            FindCellPosition(resolved, RowIndex, PageIndex, BandOffset, toh)
            '次の番号
            n = RowIndex + PageIndex * 6 + BandOffset
            m2 = m
            ' Passes the signed cell distance between the new and old positions. For example, an
            ' item that moved from cell 14 to cell 3 gives SpinByCount(-11).
            SpinByCount(n - m2)

            HoverColumn = RowIndex
            HoverRow = PageIndex
            HoverOffset = BandOffset

            FindCellPosition(resolved, HoverColumn, HoverRow, HoverOffset, toh)
            '現在番号
            m = HoverColumn + HoverRow * 6 + HoverOffset
            SelectedIndex = m

            ViewerState.ViewerWindowInstance.IsBusy = False
            JumpToItem(resolved)
        ElseIf clickY <= buttonSize * 7 Then
            ' Uses the same toggle as ToggleAlwaysOnTop and keeps MenuItemThirtySeven's check in
            ' step, so both entry points agree.
            StackFront = Not StackFront
            MenuItemThirtySeven.Checked = StackFront
            If StackFront Then
                Me.TopMost = True
                Me.BringToFront()
            Else
                Me.TopMost = False
                Me.SendToBack()
                Me.SendToBack()
            End If
        ElseIf clickY <= buttonSize * 8 Then
            ' Stroke mode is read by the MouseMove handler, which then toggles the first four
            ' buttons when the pointer slides onto them.
            ButtonStrokeMode = Not ButtonStrokeMode
        End If
        ' Runs for every press, including presses below the last button.
        App.Settings.Core.Imaging2.CanvasController.PlayEffect(2)
        ThumbnailPictureBox.Refresh()
        SecondPictureBox.Refresh()
    End Sub


    ''' <summary>
    ''' SuppressHint works as a one-shot flag: the first MouseMove after the pointer enters consumes
    ''' it in HandleToolbarMouseUp.
    ''' </summary>
    Private Sub BeginToolbarPress(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThumbnailPictureBox.MouseEnter
        SuppressHint = True
        ThumbnailPictureBox.Focus()
        ThumbnailPictureBox.Refresh()
    End Sub


    ''' <summary>
    ''' Clears all three hover flags set by the move handler, so the highlight ellipses and overlay
    ''' colour vanish on the next paint. Focus then passes to HintLabelThree.
    ''' </summary>
    Private Sub ResetToolbarState(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThumbnailPictureBox.MouseLeave
        ShowOverlayMenu = False
        _isAligned = False
        IsMenuVisible = False
        SecondPictureBox.Refresh()
        ThumbnailPictureBox.Refresh()
        HintLabelThree.Focus()
    End Sub


    ''' <summary>
    ''' Records MenuY on every move. The SuppressHint block runs only on the first move after entry,
    ''' so sliding within the toolbar toggles at most one button per entry.
    ''' </summary>
    Private Sub HandleToolbarMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ThumbnailPictureBox.MouseMove
        Dim buttonSize As Integer
        buttonSize = ThumbnailPictureBox.Width
        MenuY = e.Y
        If SuppressHint = True Then
            SuppressHint = False
            ' Entering at or below the top of the eighth button sets _isAligned, which makes
            ' PaintToolbar draw translucent ellipses over the first four buttons until the pointer
            ' leaves.
            If e.Y >= buttonSize * 7 Then
                _isAligned = True
                ThumbnailPictureBox.Refresh()
                SecondPictureBox.Refresh()
            End If
            If ButtonStrokeMode = False Then
                Exit Sub
            End If
            ' In stroke mode, sliding onto one of the first four buttons toggles it as a click
            ' would, but without the third button's dialog. The test here is strict, so y = buttonSize
            ' counts as the second button.
            If e.Y < buttonSize Then
                ShowIndexNumbers = Not ShowIndexNumbers
                App.Settings.Core.Imaging2.CanvasController.PlayEffect(2)
                If ShowIndexNumbers Then IsFullScreen2 = Not IsFullScreen2
                ViewerState.ViewerWindowInstance.RefreshView()
            ElseIf e.Y <= buttonSize * 2 Then
                ShowFileNames = Not ShowFileNames
                App.Settings.Core.Imaging2.CanvasController.PlayEffect(2)
                If ShowFileNames Then
                    ViewerState.IsClickSound = Not ViewerState.IsClickSound
                    MenuItemTwelve.Checked = ViewerState.IsClickSound
                    ViewerState.ViewerWindowInstance.ClickSoundMenuItem.Checked = ViewerState.IsClickSound
                    ViewerState.ViewerWindowInstance.RepaintDelay = 10
                End If
            ElseIf e.Y <= buttonSize * 3 Then
                App.Settings.Core.Imaging2.CanvasController.PlayEffect(2)
                IsMapMode = Not IsMapMode
                If IsMapMode Then ConfirmExit = Not ConfirmExit
                ViewerState.ViewerWindowInstance.RepaintDelay = 10
                ViewerState.ViewerWindowInstance.RefreshView()
            ElseIf e.Y <= buttonSize * 4 Then
                App.Settings.Core.Imaging2.CanvasController.PlayEffect(2)
                IsFullScreen = Not IsFullScreen
            End If
            ' Reached only in stroke mode, including when the entry point is below the fourth
            ' button. It switches the eighth button to its overlay colours.
            ShowOverlayMenu = True
        End If
        ' IsMenuVisible is set only while no mouse button is held, and only MouseLeave clears it.
        If e.Button = Windows.Forms.MouseButtons.None Then
            IsMenuVisible = True
        End If
        ThumbnailPictureBox.Refresh()
        SecondPictureBox.Refresh()
    End Sub


    ''' <summary>
    ''' Draws the eight buttons from top to bottom, each filled and labelled according to the flag
    ''' that the click handlers toggle for it.
    ''' </summary>
    Private Sub PaintToolbar(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ThumbnailPictureBox.Paint
        ' Scales a 12-point bold base by LabelScale and divides it by DisplayScale.
        Dim newFont As System.Drawing.Font = New System.Drawing.Font(ViewerState.LabelFont.Name, 12 * ViewerState.LabelScale / DisplayScale, System.Drawing.FontStyle.Bold)
        Dim i As Integer
        Dim buttonSize As Integer
        Dim g As Graphics = e.Graphics
        Dim brs1 As Brush
        Dim sz As SizeF
        Dim x, y As Integer
        buttonSize = ThumbnailPictureBox.Width
        Dim SldPS As SolidBrush = New SolidBrush(Color.Black)
        Dim SldOR As SolidBrush = New SolidBrush(Color.FromArgb(100, 255, 100, 100))
        If ShowIndexNumbers = True Then
            SldPS = New SolidBrush(Color.LightCyan)
            brs1 = New SolidBrush(Color.Blue)
            SldOR = New SolidBrush(Color.FromArgb(100, 255, 100, 100))
        Else
            SldPS = New SolidBrush(Color.Black)
            brs1 = New SolidBrush(Color.Snow)
            SldOR = New SolidBrush(Color.FromArgb(150, 100, 100, 255))
        End If
        g.FillRectangle(SldPS, 0, 0, buttonSize, buttonSize)
        Dim sji As String
        sji = "数"
        sz = g.MeasureString(sji, newFont)
        ' Centres each label in its square. For example, buttonSize 40 and text 16 wide give x = 12.
        x = buttonSize / 2 - sz.Width / 2
        ' Storing the Double in an Integer rounds half to even. With buttonSize 40 and a text
        ' height of 19, 20 - 9.5 = 10.5 is stored as 10.
        y = buttonSize / 2 - sz.Height / 2
        g.DrawString(sji, newFont, brs1, x, y)
        ' Each of the first four buttons gets its own overlay colour, which depends on whether
        ' that button is on.
        If _isAligned = True Then
            g.FillEllipse(SldOR, 0, 0, buttonSize, buttonSize)
        End If
        If ShowFileNames = True Then
            SldPS = New SolidBrush(Color.Yellow)
            brs1 = New SolidBrush(Color.OrangeRed)
            SldOR = New SolidBrush(Color.FromArgb(100, 255, 100, 100))
        Else
            SldPS = New SolidBrush(Color.Black)
            brs1 = New SolidBrush(Color.Snow)
            SldOR = New SolidBrush(Color.FromArgb(150, 100, 100, 255))
        End If
        g.FillRectangle(SldPS, 0, buttonSize, buttonSize, buttonSize)
        sji = "名"
        sz = g.MeasureString(sji, newFont)
        x = buttonSize / 2 - sz.Width / 2
        y = (buttonSize / 2 - sz.Height / 2) + buttonSize
        g.DrawString(sji, newFont, brs1, x, y)
        If _isAligned = True Then
            g.FillEllipse(SldOR, 0, buttonSize, buttonSize, buttonSize)
        End If
        '詳細
        If IsMapMode = True Then
            SldPS = New SolidBrush(Color.LightPink)
            brs1 = New SolidBrush(Color.Red)
            SldOR = New SolidBrush(Color.FromArgb(100, 0, 0, 255))
        Else
            SldPS = New SolidBrush(Color.Black)
            brs1 = New SolidBrush(Color.Snow)
            SldOR = New SolidBrush(Color.FromArgb(150, 100, 100, 255))
        End If
        g.FillRectangle(SldPS, 0, buttonSize + buttonSize, buttonSize, buttonSize)
        sji = "詳"
        sz = g.MeasureString(sji, newFont)
        x = buttonSize / 2 - sz.Width / 2
        y = (buttonSize / 2 - sz.Height / 2) + buttonSize * 2
        g.DrawString(sji, newFont, brs1, x, y)
        If _isAligned = True Then
            g.FillEllipse(SldOR, 0, buttonSize * 2, buttonSize, buttonSize)
        End If
        '移動
        If IsFullScreen = True Then
            SldPS = New SolidBrush(Color.LightGreen)
            brs1 = New SolidBrush(Color.Green)
            SldOR = New SolidBrush(Color.FromArgb(100, 255, 100, 100))
        Else
            SldPS = New SolidBrush(Color.Black)
            brs1 = New SolidBrush(Color.Snow)
            SldOR = New SolidBrush(Color.FromArgb(150, 100, 100, 255))
        End If
        g.FillRectangle(SldPS, 0, buttonSize + buttonSize + buttonSize, buttonSize, buttonSize)
        sji = "移"
        sz = g.MeasureString(sji, newFont)
        x = buttonSize / 2 - sz.Width / 2
        y = (buttonSize / 2 - sz.Height / 2) + buttonSize * 3
        g.DrawString(sji, newFont, brs1, x, y)
        If _isAligned = True Then
            g.FillEllipse(SldOR, 0, buttonSize * 3, buttonSize, buttonSize)
        End If

        '色変え
        Dim SldKKW As SolidBrush
        Dim string_m As String
        string_m = "透"
        SldKKW = New SolidBrush(Color.Gray)
        ' Shows grey with Snow text while unlocked. Once locked, the fill and text follow
        ' BorderWidth 0, 1 or 2, in the same order the click cycle walks.
        If ViewerState.IsSettingsLocked = False Then
            brs1 = New SolidBrush(Color.Snow)
        ElseIf ViewerState.BorderWidth = 0 Then
            SldKKW = New SolidBrush(Color.FromArgb(255, 230, 230, 230))
            brs1 = New SolidBrush(Color.Black)
            string_m = "白"
        ElseIf ViewerState.BorderWidth = 1 Then
            SldKKW = New SolidBrush(Color.Black)
            string_m = "黒"
            brs1 = New SolidBrush(Color.Snow)
        ElseIf ViewerState.BorderWidth = 2 Then
            SldKKW = New SolidBrush(Color.LightGray)
            string_m = "灰"
            brs1 = New SolidBrush(Color.Black)
        End If
        g.FillRectangle(SldKKW, 0, buttonSize + buttonSize + buttonSize + buttonSize, buttonSize, buttonSize)
        sz = g.MeasureString(string_m, newFont)
        x = buttonSize / 2 - sz.Width / 2
        y = (buttonSize / 2 - sz.Height / 2) + buttonSize * 4
        g.DrawString(string_m, newFont, brs1, x, y)

        brs1 = New SolidBrush(Color.Black)
        Dim SldKS As SolidBrush
        Dim sz2 As SizeF
        Dim string_m2 As String
        string_m2 = "透"
        SldKS = New SolidBrush(Color.Gray)
        ' The label names the style that the next click applies, because HandleToolbarClick calls
        ' the handler for the current index and then advances it. An index outside 0 to 4 keeps
        ' the default label.
        Select Case ViewerState.SelectedToolIndex
            Case 0, 4
                string_m2 = "ﾌｧ"
            Case 3
                string_m2 = "大"
            Case 2
                string_m2 = "作"
            Case 1
                string_m2 = "更"
        End Select
        ' This button's fill is always LightCyan, whatever the index.
        SldKS = New SolidBrush(Color.LightCyan)
        g.FillRectangle(SldKS, 0, buttonSize + buttonSize + buttonSize + buttonSize + buttonSize, buttonSize, buttonSize)
        sz2 = g.MeasureString(string_m2, newFont)
        x = buttonSize / 2 - sz2.Width / 2
        y = (buttonSize / 2 - sz2.Height / 2) + buttonSize * 5
        g.DrawString(string_m2, newFont, brs1, x, y)

        ' The second pair of assignments replaces the first, so an on state paints Blue with Cyan
        ' text.
        If StackFront = True Then
            SldPS = New SolidBrush(Color.Orange)
            brs1 = New SolidBrush(Color.Red)
            SldPS = New SolidBrush(Color.Blue)
            brs1 = New SolidBrush(Color.Cyan)
        Else
            SldPS = New SolidBrush(Color.Black)
            brs1 = New SolidBrush(Color.Snow)
        End If
        g.FillRectangle(SldPS, 0, buttonSize * 6, buttonSize, buttonSize)
        Dim string_mm As String
        string_mm = "背"
        If StackFront = True Then
            string_mm = "前"
        End If
        sz = g.MeasureString(string_mm, newFont)
        x = buttonSize / 2 - sz.Width / 2
        y = (buttonSize / 2 - sz.Height / 2) + buttonSize * 6
        g.DrawString(string_mm, newFont, brs1, x, y)

        ' ShowOverlayMenu takes priority over stroke mode, and stroke mode over the default
        ' colours.
        If ShowOverlayMenu = True Then
            SldPS = New SolidBrush(Color.Snow)
            brs1 = New SolidBrush(Color.Black)
        ElseIf ButtonStrokeMode = True Then
            SldPS = New SolidBrush(Color.LightGreen)
            brs1 = New SolidBrush(Color.Green)
        Else
            SldPS = New SolidBrush(Color.Black)
            brs1 = New SolidBrush(Color.Snow)
        End If
        ' Filling the square with the text brush and then an ellipse with the fill brush makes
        ' this button look round, with the text colour in the corners.
        g.FillRectangle(brs1, 0, buttonSize * 7, buttonSize, buttonSize)
        g.FillEllipse(SldPS, 0, buttonSize * 7, buttonSize, buttonSize)
        sji = "押"
        If ButtonStrokeMode = True Then
            sji = "即"
        End If
        sz = g.MeasureString(sji, newFont)
        x = buttonSize / 2 - sz.Width / 2
        ' The extra pixel moves this label one pixel down compared with the other seven.
        y = (buttonSize / 2 - sz.Height / 2) + buttonSize * 7 + 1
        g.DrawString(sji, newFont, brs1, x, y)

        '境界線作成
        For i = 0 To 3
            ' Outlines only the first four buttons. The width and height of buttonSize - 1 keep
            ' the right and bottom edges inside the box.
            y = buttonSize * (i)
            g.DrawRectangle(System.Drawing.Pens.Snow, 0, y, buttonSize - 1, buttonSize - 1)
        Next
    End Sub

    ''' <summary>
    ''' Finds the grid position whose cell resolves to itemIndex and returns column, row and band by
    ''' reference, so callers can rebuild the cell as column + row * 6 + band. If there is no match,
    ''' the outputs stay -1 and found stays False.
    ''' </summary>
    Private Sub FindCellPosition(ByVal itemIndex As Integer, ByRef column As Integer, ByRef row As Integer, ByRef band As Integer, ByRef found As Boolean)
        column = -1
        row = -1
        band = -1
        found = False
        Dim lastIndex, lastRowStart As Integer
        lastIndex = Thumbnails.Length - 1
        ' The start of the last six-cell row. With 50 thumbnails, lastIndex is 49 and Int(49 / 6)
        ' * 6 = 48. With none, Int(-1 / 6) is -1, giving -6, so the loop never runs.
        lastRowStart = Int(lastIndex / 6) * 6
        Dim resolvedFlag As Boolean
        Dim offset, rowNo, colNo, cellIndex, resolvedIndex, limit As Integer
        limit = lastRowStart
        ' Each band spans 36 cells but bands start 12 apart, so they overlap and the lowest band
        ' that holds the cell wins. For example, cell 40 lies past band 0 (cells 0 to 35), so it
        ' is found in band 12 as row 4, column 4.
        For offset = 0 To limit Step 12
            rowNo = 0
            Do
                colNo = 0
                Do
                    cellIndex = colNo + rowNo * 6 + offset
                    If cellIndex <= lastIndex Then
                        resolvedIndex = ResolveItemIndex(cellIndex, resolvedFlag)
                        ' Skips cells whose resolved index lies past the last thumbnail.
                        If cellIndex <= lastIndex And resolvedIndex <= lastIndex Then
                            If resolvedIndex = itemIndex Then
                                column = colNo
                                row = rowNo
                                band = offset
                                found = True
                                ' Pushing all three loop counters past their limits ends every
                                ' loop at once, which keeps the first match.
                                offset = 10000 + lastRowStart
                                rowNo = 10000
                                colNo = 10000
                            End If
                        End If
                    End If
                    colNo += 1
                Loop Until colNo > 5
                rowNo += 1
            Loop Until rowNo > 5
        Next offset
    End Sub

    ''' <summary>
    ''' Advances the scroll one step at a time over five steps and repaints after each, so the move
    ''' is visible. For example, at value 8 with a maximum of 10, the value becomes 9, then 10, then
    ''' stays at 10 for the last three steps.
    ''' </summary>
    Private Sub StepPageForward(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HintLabelOne.MouseDown
        Dim i As Integer
        For i = 1 To 5
            DisplaySettings._scrollValue += 1
            ' Undoes a step that would pass _scrollMax, so the value stops at the maximum.
            If DisplaySettings._scrollValue > DisplaySettings._scrollMax Then DisplaySettings._scrollValue -= 1
            ShowCurrentTile()
            PreviewPictureBox.Refresh()
        Next
    End Sub

    ''' <summary>
    ''' Both hint labels pass focus to HintLabelTwo on entry.
    ''' </summary>
    Private Sub OnTopPanelEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabelOne.MouseEnter
        Me.Focus()
        HintLabelTwo.Focus()
    End Sub

    ''' <summary>
    ''' Draws SelectedLabel left-aligned and vertically centred, with a smaller grey marker on the
    ''' right. The marker font uses the same scaling as the toolbar with an 8-point base.
    ''' </summary>
    Private Sub PaintTopLabel(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles HintLabelOne.Paint
        Dim newFont As System.Drawing.Font = HintLabelOne.Font
        Dim textSize As SizeF
        textSize = e.Graphics.MeasureString(SelectedLabel, newFont)
        Dim textY As Integer
        textY = HintLabelOne.Height / 2 - textSize.Height / 2
        e.Graphics.DrawString(SelectedLabel, newFont, System.Drawing.Brushes.Black, 0, textY)
        Dim newFont2 As System.Drawing.Font = New System.Drawing.Font(ViewerState.LabelFont.Name, 8 * ViewerState.LabelScale / DisplayScale, System.Drawing.FontStyle.Bold)
        Dim string_m As String
        string_m = "▼▼▼"
        textSize = e.Graphics.MeasureString(string_m, newFont2)
        Dim textX As Integer
        textX = HintLabelTwo.Width - textSize.Width
        textY = HintLabelTwo.Height / 2 - textSize.Height / 2
        e.Graphics.DrawString(string_m, newFont2, System.Drawing.Brushes.Gray, textX, textY)
    End Sub

    ''' <summary>
    ''' Mirrors StepPageForward: five single steps back, with a repaint after each.
    ''' </summary>
    Private Sub StepPageBackward(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HintLabelTwo.MouseDown
        Dim i As Integer
        For i = 1 To 5
            DisplaySettings._scrollValue -= 1
            ' Undoes a step that would go below 0, so the value stops at 0.
            If DisplaySettings._scrollValue < 0 Then DisplaySettings._scrollValue += 1
            ShowCurrentTile()
            PreviewPictureBox.Refresh()
        Next
    End Sub

    Private Sub OnBottomPanelEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabelTwo.MouseEnter
        Me.Focus()
        HintLabelTwo.Focus()
    End Sub

    Private Sub PaintBottomLabel(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles HintLabelTwo.Paint
        Dim newFont As System.Drawing.Font = HintLabelTwo.Font
        Dim textSize As SizeF
        textSize = e.Graphics.MeasureString(CursorLabel, newFont)
        Dim textY As Integer
        textY = HintLabelTwo.Height / 2 - textSize.Height / 2
        e.Graphics.DrawString(CursorLabel, newFont, System.Drawing.Brushes.Black, 0, textY)
        Dim newFont2 As System.Drawing.Font = New System.Drawing.Font(ViewerState.LabelFont.Name, 8 * ViewerState.LabelScale / DisplayScale, System.Drawing.FontStyle.Bold)
        Dim string_m As String
        string_m = "▲▲▲"
        textSize = e.Graphics.MeasureString(string_m, newFont2)
        Dim textX As Integer
        textX = HintLabelTwo.Width - textSize.Width
        textY = HintLabelTwo.Height / 2 - textSize.Height / 2
        e.Graphics.DrawString(string_m, newFont2, System.Drawing.Brushes.Gray, textX, textY)
    End Sub

    ''' <summary>
    ''' These three menu items set the same locked states that the fifth toolbar button cycles
    ''' through, but they repaint MainPictureBox rather than the toolbar.
    ''' </summary>
    Private Sub SelectBlackMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlackModeMenuItem.Click
        ViewerState.IsSettingsLocked = True
        ViewerState.BorderWidth = 1
        MainPictureBox.Refresh()
    End Sub

    Private Sub SelectWhiteMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles WhiteModeMenuItem.Click
        ViewerState.IsSettingsLocked = True
        ViewerState.BorderWidth = 0
        MainPictureBox.Refresh()
    End Sub

    Private Sub SelectGrayMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrayModeMenuItem.Click
        ViewerState.IsSettingsLocked = True
        ViewerState.BorderWidth = 2
        MainPictureBox.Refresh()
    End Sub

    Private Sub OnOpenClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenImageMenuItem.Click
        OpenSelectedImage()
    End Sub

    ''' <summary>
    ''' Resolves PendingPage to an item, jumps to it, and records its cell as both the selection and
    ''' the hover position. It then switches from MainPictureBox to ContentPanel, the reverse of
    ''' ShowThumbnailView.
    ''' </summary>
    Private Sub OpenSelectedImage()
        Dim positionFound As Boolean
        Dim resolved As Integer
        Dim found As Boolean
        resolved = ResolveItemIndex(PendingPage, found)
        positionFound = False
        JumpToItem(resolved)
        ' Column, row and band are written straight into RowIndex, PageIndex and BandOffset, which
        ' the context-menu handlers later read as the current tile.
        FindCellPosition(resolved, RowIndex, PageIndex, BandOffset, positionFound)
        HoverColumn = RowIndex
        HoverRow = PageIndex
        HoverOffset = BandOffset
        Try
            ' Band offsets are cell counts, so dividing by 6 gives rows. Band 12 gives a scroll
            ' value of 2, and an unfound item, with band -1, gives Int(-1 / 6) = -1.
            DisplaySettings._scrollValue = Int(BandOffset / 6)
            PreviewPictureBox.Refresh()
        Catch ex As Exception
        End Try
        ' _hoverHandled stays True only while the layout is switched and the window repositioned,
        ' and is cleared before focus returns to the viewer.
        _hoverHandled = True
        MainPictureBox.Hide()
        ReapplyLayout()
        ContentPanel.Show()
        SecondPictureBox.BringToFront()
        StatusLabel.BringToFront()
        MainPictureBox.Hide()
        PositionWindow()
        ViewerState.IsExportConfirmed = True
        _hoverHandled = False
        ViewerState.ViewerWindowInstance.MainPanel.Focus()
    End Sub

    Private Sub OnShowThumbnailsClick(ByVal sender As Object, ByVal e As EventArgs) Handles ClickableLabel.Click, ShowListMenuItem.Click
        ShowThumbnailView()
    End Sub

    ''' <summary>
    ''' Undoes OpenSelectedImage's switch, clears the canvas effects, and resets the spin and
    ''' animation state along with InputCooldown before returning focus to the viewer.
    ''' </summary>
    Private Sub ShowThumbnailView()
        _isLoadedFromCache = True
        MainPictureBox.Visible = True
        MainPictureBox.Enabled = True
        MainPictureBox.Show()
        ContentPanel.Hide()
        ContentPanel.Hide()
        MainPictureBox.Show()
        ViewerState.IsExportConfirmed = False
        ResizeToFit()
        App.Settings.Core.Imaging2.CanvasController.ClearEffects()
        _spinMode = 0
        _lastKey = 3
        _angleStep = 0
        IsAnimating = False
        InputCooldown = False
        ViewerState.ViewerWindowInstance.MainPanel.Focus()
    End Sub

    ''' <summary>
    ''' Clears the label text on each paint so that only IconActive, stretched to the label's size,
    ''' shows.
    ''' </summary>
    Private Sub PaintPreview(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ClickableLabel.Paint
        ClickableLabel.Text = ""
        e.Graphics.DrawImage(ViewerState.IconActive, 0, 0, ClickableLabel.Width, ClickableLabel.Height)
    End Sub

    ''' <summary>
    ''' Works on the selected tile and skips it when the tile index or its resolved index is past
    ''' the end of FilePaths. Any exception from the path or process calls is caught and ignored.
    ''' </summary>
    Private Sub OpenContainingFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenFolderMenuItem.Click
        Dim tileIndex As Integer
        tileIndex = RowIndex + PageIndex * 6 + BandOffset
        If tileIndex >= FilePaths.Length Then Exit Sub
        Dim resolved As Integer
        Dim found As Boolean
        resolved = ResolveItemIndex(tileIndex, found)
        If resolved >= FilePaths.Length Then Exit Sub
        Dim filePath As String
        filePath = FilePaths(resolved)
        Try
            Dim folder As String = IO.Path.GetDirectoryName(filePath)
            If IO.Directory.Exists(folder) Then
                If IO.File.Exists(filePath) Then
                    ' The /select switch opens Explorer with the file highlighted. The quotes keep
                    ' paths with spaces intact. If the file is gone but its folder remains, only
                    ' the folder opens.
                    System.Diagnostics.Process.Start("explorer.exe", "/select,""" + filePath + """")
                Else
                    System.Diagnostics.Process.Start(folder)
                End If
                ' Drops always-on-top for both the viewer and this form and sends this form back,
                ' so the opened Explorer window is not hidden behind them.
                ViewerState.IsTopMost = False
                ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMost
                TopMost = False
                Me.SendToBack()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Launches the executable found for FileDetailExeName with the file as a quoted argument, then
    ''' sends this form back. A missing file plays effect 1 and stops.
    ''' </summary>
    Private Sub OpenWithExternalApp(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenWithMenuItem.Click
        Dim tileIndex As Integer
        tileIndex = RowIndex + PageIndex * 6 + BandOffset
        If tileIndex >= FilePaths.Length Then Exit Sub
        Dim resolved As Integer
        Dim found As Boolean
        resolved = ResolveItemIndex(tileIndex, found)
        If resolved >= FilePaths.Length Then Exit Sub
        Dim filePath As String
        filePath = FilePaths(resolved)
        Dim exePath As String
        exePath = App.Settings.Core.Imaging2.CanvasController.FindExecutable(ViewerState.FileDetailExeName, True)
        ' The path tested and launched is ViewerState.FilePath, which ValidateClose sets from the
        ' same tile index when the context menu opens.
        If Not File.Exists(ViewerState.FilePath) Then
            App.Settings.Core.Imaging2.CanvasController.PlayEffect(1)
            Exit Sub
        End If
        Try
            System.Diagnostics.Process.Start(exePath, """" + ViewerState.FilePath + """")
            Me.SendToBack()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs as the tile context menu opens and cancels it while _canClose is False. Otherwise it
    ''' stores the tile's path in ViewerState.FilePath, names the file in two item captions, and
    ''' enables the file actions only when the tile has an existing file.
    ''' </summary>
    Private Sub ValidateClose(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TileContextMenu.Opening
        If Not _canClose Then
            e.Cancel = True
            Exit Sub
        End If
        MenuItemThirtySeven.Checked = StackFront
        Dim resolved As Integer
        Dim found As Boolean
        Dim tileIndex As Integer
        tileIndex = RowIndex + PageIndex * 6 + BandOffset
        resolved = ResolveItemIndex(tileIndex, found)
        ImageCheckMenuItem2.Text = ""
        MenuItemThirtyNine.Text = ""
        Dim extension As String
        Dim canOpen As Boolean
        canOpen = True
        If tileIndex >= FilePaths.Length Then
            canOpen = False
        ElseIf resolved >= FilePaths.Length Then
            canOpen = False
        ElseIf resolved < 0 Then
            canOpen = False
        Else
            ViewerState.FilePath = FilePaths(resolved)
            If Not File.Exists(ViewerState.FilePath) Then canOpen = False
            Dim baseName As String
            baseName = IO.Path.GetFileNameWithoutExtension(ViewerState.FilePath)
            ' Base names of 8 or more characters are cut to their first 8 characters plus a tilde.
            ' For example, "holiday_photo.jpg" becomes "holiday_～.jpg", and "abcdefgh" also gains
            ' the tilde.
            If Len(baseName) >= 8 Then
                baseName = Mid(baseName, 1, 8) + "～"
            End If
            extension = IO.Path.GetExtension(ViewerState.FilePath)
            ImageCheckMenuItem2.Text = "「" + baseName + extension + "」を"
            MenuItemThirtyNine.Text = "「" + baseName + extension + "」を"
        End If
        ' canOpen is False when either index is out of range or when the file no longer exists. In
        ' the missing-file case the captions still name the file.
        SimplePrintMenuItem2.Enabled = canOpen
        DeleteMenuItem2.Enabled = canOpen
        ViewerState.IsRowSelect = True
        ViewerState.ViewerWindowInstance.UpdateMenuChecks()
        If canOpen = False Then
            MenuItemForty.Enabled = False
        End If
        If Not canOpen Then
            DeleteMenuItem2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same toggle as the seventh toolbar button, then repaints the toolbar so the
    ''' button's colour and label follow.
    ''' </summary>
    Private Sub ToggleAlwaysOnTop(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemThirtySeven.Click
        StackFront = Not StackFront
        MenuItemThirtySeven.Checked = StackFront
        If StackFront Then
            Me.TopMost = True
            Me.BringToFront()
        Else
            Me.TopMost = False
            Me.SendToBack()
            Me.SendToBack()
        End If
        ThumbnailPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Clicks on the preview bar do nothing here: RecordMousePosition handles the press and
    ''' HandleScrollbarDrag handles the drag.
    ''' </summary>
    Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs) Handles PreviewPictureBox.Click
    End Sub

    ''' <summary>
    ''' Derives the scroll bounds from the thumbnail count in rows of six, minus 4, with a floor of
    ''' 1. For example, 50 thumbnails give Int(55 / 6) = 9 rows, so the maximum is 5, while 10
    ''' thumbnails give 2 - 4, which is raised to 1.
    ''' </summary>
    Public Sub UpdateLayoutMetrics()
        DisplaySettings._trackWidth = PreviewPictureBox.Width
        DisplaySettings._trackLength = PreviewPictureBox.Height
        DisplaySettings._scrollMax = Int((Thumbnails.Length + 5) / 6) - 4
        If DisplaySettings._scrollMax < 1 Then DisplaySettings._scrollMax = 1
        ' The scroll thumb is square, as tall as the bar is wide.
        DisplaySettings._thumbSize = PreviewPictureBox.Width * 1
    End Sub

    ''' <summary>
    ''' Recomputes _scrollMax with the same formula as UpdateLayoutMetrics, so a drag that starts
    ''' after the thumbnail count changes uses the current bounds.
    ''' </summary>
    Private Sub RecordMousePosition(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewPictureBox.MouseDown
        _clickStartX = e.X
        _clickStartY = e.Y
        DisplaySettings._scrollMax = Int((Thumbnails.Length + 5) / 6) - 4
        If DisplaySettings._scrollMax < 1 Then DisplaySettings._scrollMax = 1
    End Sub

    ''' <summary>
    ''' Acts only while a mouse button is held. Inside the track, the pointer position sets the
    ''' scroll value directly. In the arrow zones or beyond the bar, the distance past the edge
    ''' selects a scroll speed of 1 to 3.
    ''' </summary>
    Private Sub HandleScrollbarDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewPictureBox.MouseMove
        If e.Button = Windows.Forms.MouseButtons.None Then Exit Sub
        Dim newValue As Integer
        _isFastScroll = False
        ' The track is the bar's length minus an arrow height at each end. Y inside the arrow
        ' zones goes to the speed tiers instead.
        If e.Y < DisplaySettings._arrowHeight Or e.Y > DisplaySettings._trackLength - DisplaySettings._arrowHeight Then
            ' Each tier is measured past an edge, at one arrow height and then at 1.4 and 2.1
            ' times it. For example, with an arrow height of 20, Y below -42 gives speed 3, below
            ' -28 gives 2, and below -20 gives 1. Only the upward tiers and the rightward X tiers
            ' set _isFastScroll.
            If e.Y < (-DisplaySettings._arrowHeight * 3) * 0.7 Then
                _scrollSpeed = 3
                _isFastScroll = True
            ElseIf e.Y < (-DisplaySettings._arrowHeight * 2) * 0.7 Then
                _scrollSpeed = 2
                _isFastScroll = True
            ElseIf e.Y < (-DisplaySettings._arrowHeight * 1) * 1 Then
                _scrollSpeed = 1
                _isFastScroll = True
            ElseIf e.Y > DisplaySettings._trackLength + (DisplaySettings._arrowHeight * 3) * 0.7 Then
                _scrollSpeed = 3
            ElseIf e.Y > DisplaySettings._trackLength + (DisplaySettings._arrowHeight * 2) * 0.7 Then
                _scrollSpeed = 2
            ElseIf e.Y > DisplaySettings._trackLength + (DisplaySettings._arrowHeight * 1) * 1 Then
                _scrollSpeed = 1
            ElseIf e.X < (-DisplaySettings._trackWidth * 3) * 0.7 Then
                _scrollSpeed = 3
            ElseIf e.X < (-DisplaySettings._trackWidth * 2) * 0.7 Then
                _scrollSpeed = 2
            ElseIf e.X < (-DisplaySettings._trackWidth * 1) * 1 Then
                _scrollSpeed = 1
            ElseIf e.X > (DisplaySettings._trackWidth * 3) * 0.7 Then
                _scrollSpeed = 3
                _isFastScroll = True
            ElseIf e.X > (DisplaySettings._trackWidth * 2) * 0.7 Then
                _scrollSpeed = 2
                _isFastScroll = True
            ElseIf e.X > (DisplaySettings._trackWidth * 1) * 1 Then
                _scrollSpeed = 1
                _isFastScroll = True
            Else
                ' A pointer in an arrow zone that matches no tier changes nothing and skips the
                ' repaint.
                Exit Sub
            End If
        Else
            Dim ratio As Single
            ' Maps the thumb centre's position within the usable length to a percentage. For
            ' example, with a length of 300, an arrow height of 20 and a thumb size of 20, the
            ' usable length is 240, and Y = 150 gives (150 - 20 - 10) / 240 = 50%. With _scrollMax
            ' 5, that yields 2.5, which is stored as 2 because the Integer conversion rounds half
            ' to even and then clamps.
            ratio = ((e.Y - DisplaySettings._arrowHeight - DisplaySettings._thumbSize / 2) / (DisplaySettings._trackLength - DisplaySettings._arrowHeight * 2 - DisplaySettings._thumbSize)) * 100
            newValue = (ratio * DisplaySettings._scrollMax) / 100
            If (newValue < 0) Then newValue = 0
            If (newValue > DisplaySettings._scrollMax) Then newValue = DisplaySettings._scrollMax
            ' The footer shows the percentage cut to two decimals and, on a second line, the
            ' scroll value that was applied.
            FooterLabelOne.Text = CStr(Int(ratio * 100) / 100) + "%"
            FooterLabelOne.Text += vbNewLine + CStr(newValue)
            FooterLabelOne.Refresh()
            DisplaySettings._scrollValue = newValue
            ShowCurrentTile()
        End If
        PreviewPictureBox.Refresh()
    End Sub
End Class
