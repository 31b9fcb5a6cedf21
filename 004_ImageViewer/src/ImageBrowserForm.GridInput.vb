' Handles keyboard and mouse input on a six-column, six-row thumbnail grid drawn in
' SecondPictureBox, turning pointer positions and arrow keys into a cell and an item index. Each
' cell's item index is column + row * 6 + BandOffset, where BandOffset is the number of items
' scrolled past and moves in steps of six, one grid row. Mouse down marks a pending click and
' freezes hover tracking. OnMouseMove then records the press origin, scrolls by whole rows while
' dragging, or tracks hover. FinishMouseUp either snaps a partial drag to a row or commits a click
' by spinning from the hover cell to the clicked cell, then clears all drag state.
Imports Microsoft.VisualBasic.Strings
Imports System.Math
Imports System.Drawing.Graphics

Partial Public Class ImageBrowserForm
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Keyboard navigation only runs when IsExportOverwrite and IsExportConfirmed are set,
   ''' IsGridRotated is clear and Alt is held. Otherwise the key is ignored with no repaint.
   ''' </summary>
   Private Sub HandleKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
      If ViewerState.IsExportOverwrite Then
         If ViewerState.IsGridRotated Then
            Return
         End If
         If ViewerState.IsExportConfirmed Then
            If Not App.Settings.Core.SystemInfo.Keyboard.AltKeyDown Then
               Return
            End If
            Dim keyc As Keys = e.KeyData
            Dim keyd As Keys = e.KeyCode
            Dim key1 As Keys = Keys.A
            Dim ptb As System.Drawing.Point
            ptb = System.Windows.Forms.Cursor.Position
            Dim x1 As Integer = ViewerState.ViewWidth / 2 + ViewerState.GreenLevel
            Dim y1 As Integer = ViewerState.ExportQuality / 2 + ViewerState.BlueLevel
            Dim blx As Boolean = False

            If keyd = Keys.I Then
               ViewerState.IsKeyDown = True
               ViewerState.IsModifierDown = False
               x1 = CInt((ViewerState.ViewWidth / 4 * 3) + ViewerState.GreenLevel)
               blx = True
            End If

            ' P is the mirror of I: it sets IsModifierDown and aims at one quarter of the width,
            ' which is 210 for the same numbers.
            If keyd = Keys.P Then
               ViewerState.IsModifierDown = True
               ViewerState.IsKeyDown = False
               x1 = CInt((ViewerState.ViewWidth / 4 * 1) + ViewerState.GreenLevel)
               blx = True
            End If

            ' O needs at least two entries in RectPairs and ClickCount different from HoverCount.
            ' It then clears both key flags and sets IsPointerMoved, without moving the cursor.
            If keyd = Keys.O Then
               Dim plc As Integer = ViewerState.RectPairs.Count()
               If plc <= 1 Then Return
               If ViewerState.ClickCount = ViewerState.HoverCount Then Return

               ViewerState.IsModifierDown = False
               ViewerState.IsKeyDown = False
               ViewerState.IsPointerMoved = True
            End If
            'キー入力時　カーソルキーが押されたら
            If keyd = Keys.Left Then
               ' 左
               MoveCursor(-1, 0)
            ElseIf keyd = Keys.Right Then
               MoveCursor(1, 0)
            ElseIf keyd = Keys.Up Then
               MoveCursor(0, -1)
            ElseIf keyd = Keys.Down Then
               MoveCursor(0, 1)

               'キー入力時　スペースキーが押されたら
            ElseIf keyd = Keys.Space Then
               ' oc is the item under the keyboard cursor and co is the item under the hover cell.
               ' Their difference is passed to SpinByCount so the view rotates by exactly that
               ' many items. Cells past the last file are ignored.
               Dim oc As Integer = RowIndex + PageIndex * 6 + BandOffset
               Dim co As Integer = HoverColumn + HoverRow * 6 + HoverOffset
               If oc <= FilePaths.Length - 1 Then
                  SelectedIndex = oc
                  If oc <> co Then
                     SpinByCount((oc - co))
                  End If
               End If
            End If
            ' The cursor move, repaints, focus change and SetState(0) run for every Alt key press
            ' that passes the gates. Any exception they raise is swallowed.
            Try

               If blx = True Then
                  ViewerState.MoveCursorTo(x1, y1)
               End If

               RefreshDisplay2()
               Me.Refresh()
               SecondPictureBox.Focus()
               App.Settings.Core.Imaging2.CanvasController.SetState(0)

            Catch ex As Exception
               Dim sw As Integer = 0
            End Try
         End If
      End If
   End Sub

   ''' <summary>
   ''' bx moves one column left or right and bw moves one row up or down. Leaving a row wraps to the
   ''' other end and carries into the row step. Leaving the top or bottom row scrolls BandOffset by
   ''' one row instead. The real mouse cursor is then moved by the same number of cells.
   ''' </summary>
   Private Sub MoveCursor(ByVal bx As Integer, ByVal bw As Integer)
      Dim ptb As System.Drawing.Point
      ptb = System.Windows.Forms.Cursor.Position
      Dim ptx As Integer = ptb.X
      Dim pty As Integer = ptb.Y
      ' One sixth of the width is used as the cell step both horizontally and vertically, so
      ' vertical cursor moves assume square cells.
      Dim ptw As Integer = SecondPictureBox.Width / 6

      If bx < 0 Then
         RowIndex -= 1
         ptx -= ptw
         ' Wrapping left from column 0 lands on column 5 and forces one row up, overriding any bw
         ' passed in.
         If RowIndex < 0 Then
            RowIndex = 5
            bw = -1
            ptx += ptw * 6
         End If
      ElseIf bx > 0 Then
         RowIndex += 1
         ptx += ptw
         ' For example, Right from column 5 on row 5 sets column 0 and bw = 1. PageIndex then
         ' overflows and is clamped to 5, and ptz = 1 asks for the band to scroll down one row.
         If RowIndex >= 6 Then
            RowIndex = 0
            bw += 1
            ptx -= ptw * 6
         End If
      End If

      Dim ptz As Integer
      If bw < 0 Then
         PageIndex -= 1
         pty -= ptw
         ' On the top row, PageIndex stays at 0 and the cursor is put back on its row. ptz = -1
         ' requests a scroll up.
         If PageIndex < 0 Then
            PageIndex = 0
            ptz = -1
            pty += ptw
         End If
      ElseIf bw > 0 Then
         PageIndex += 1
         pty += ptw
         If PageIndex >= 6 Then
            PageIndex = 5
            ptz += 1
            pty -= ptw
         End If
      End If
      Dim limit As Integer
      If ptz < 0 Then
         BandOffset -= 6
         ' Adding 6 back keeps BandOffset from going negative, so at BandOffset 0 an upward scroll
         ' changes nothing.
         If BandOffset < 0 Then BandOffset += 6
      ElseIf ptz > 0 Then
         BandOffset += 6
         ' A downward scroll is undone if it would pass the files. For example, 40 files give
         ' limit 45. Moving BandOffset from 30 to 36 puts column 0 of row 5 at item 66, which is
         ' at least 45, so BandOffset returns to 30.
         limit = FilePaths.Length + 5
         Dim oc As Integer = RowIndex + PageIndex * 6 + BandOffset
         If BandOffset >= limit Or oc >= limit Then
            BandOffset -= 6
         End If
      End If
      ' This rounds BandOffset up to whole rows. 12 gives 17/6, which truncates to 2, and 0 stays
      ' 0.
      DisplaySettings._scrollValue = Int(Int(BandOffset + 5) / 6)
      ShowCurrentTile()
      SecondPictureBox.Refresh()

      ' The cursor is moved only after the tile and grid have been repainted with the new indices.
      Dim newPosition As Point = New Point(ptx, pty)
      Cursor.Position = newPosition


   End Sub

   ''' <summary>
   ''' Right press only selects the cell under the pointer. Any other button starts a click or drag
   ''' through SelectCell. Both are skipped while _isLocked is set.
   ''' </summary>
   Private Overloads Sub OnMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SecondPictureBox.MouseDown
      If Not _isLocked Then
         If e.Button = System.Windows.Forms.MouseButtons.Right Then
            HandleRightClick(e)
         Else
            SelectCell(e)
         End If
      End If
   End Sub

   Private Sub SelectCell(ByVal e As System.Windows.Forms.MouseEventArgs)

      If SecondPictureBox.Focused = False Then
         SecondPictureBox.Focus()
      End If

      _canClose = False

      Me.Focus()
      ContentPanel.Focus()
      SecondPictureBox.Focus()
      SecondPictureBox.Refresh()
      If e.Button = MouseButtons.Left Then
         Dim mouseX As Integer = e.X
         Dim mouseY As Integer = e.Y
         ' Pixel position is scaled to a column from 0 to 5. For example, x = 250 in a
         ' 600-pixel-wide box gives 2.5, which truncates to 2.
         Dim iw As Integer = Int(mouseX / SecondPictureBox.Width * 6)
         Dim ih As Integer = Int(mouseY / SecondPictureBox.Height * 6)
         If Not IsFullScreen Then
            ShowMarker = True
            MarkerColumn = iw
            MarkerRow = ih
            ViewerState.ViewerWindowInstance.IsDragging = True
            RefreshTimer.Enabled = False
            SecondPictureBox.Refresh()
         End If
      End If
      ' _hasPendingClick tells the next OnMouseMove with a button down to take this point as the
      ' drag origin. LayoutFrozen stops hover tracking until the mouse is released or leaves the
      ' box.
      _hasPendingClick = True
      LayoutFrozen = True
   End Sub

   Private Sub HandleRightClick(ByVal e As System.Windows.Forms.MouseEventArgs)
      Dim mouseX As Integer = e.X
      Dim mouseY As Integer = e.Y
      Dim iw As Double = Int(mouseX / SecondPictureBox.Width * 6)
      Dim ih As Double = Int(mouseY / SecondPictureBox.Height * 6)
      ' Unlike a left click, this changes the selection without calling SpinByCount. Cells past
      ' the last file are ignored.
      Dim pc As Integer = iw + ih * 6 + BandOffset

      If pc >= 0 AndAlso
         pc <= (FilePaths.Length - 1) Then
         RowIndex = iw
         PageIndex = ih
         SelectedIndex = pc
         SecondPictureBox.Refresh()
      Else
         Return
      End If
   End Sub

   ''' <summary>
   ''' Runs on MouseEnter rather than on focus. It attaches the toolbar menu and unfreezes hover
   ''' tracking. When IsCaptureSaved is set, it stops before the repaint and before hiding the
   ''' description check box.
   ''' </summary>
   Private Overloads Sub OnGotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles SecondPictureBox.MouseEnter
      If Not _isLocked Then
         If SecondPictureBox.Focused = False Then
            SecondPictureBox.Focus()
         End If

         SecondPictureBox.ContextMenuStrip = ToolbarContextMenu

         LayoutFrozen = False
         ShowShadow = True
         If ViewerState.IsCaptureSaved Then Return

         SecondPictureBox.Refresh()
         Me.HideDescriptionCheckBox.Visible = False
      End If
   End Sub

   ''' <summary>
   ''' Runs on MouseLeave. Clearing _hoverHandled lets full-screen hover selection work again after
   ''' a click had disabled it.
   ''' </summary>
   Private Overloads Sub OnLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles SecondPictureBox.MouseLeave
      If Not _isLocked Then
         LayoutFrozen = False
         ShowShadow = False
         _hoverHandled = False
         SecondPictureBox.Refresh()
         If ViewerState.IsPreview Then
            If MainForm2._isDoubleClickEnabled = False Then
               If Not _isLocked Then
                  Me.HideDescriptionCheckBox.Visible = True
               End If
            End If
         End If
      End If
   End Sub

   Private Overloads Sub OnMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SecondPictureBox.MouseMove
      ' Static locals keep the press point, drag point and start scroll between MouseMove events.
      ' They are shared by every call of this handler.
      Static _pressX As Integer
      Static _pressY As Integer
      Static _startX As Integer
      Static _startY As Integer
      Static _startScroll As Integer
      Static _dragX As Integer
      Static _dragY As Integer

      If Not _isLocked Then
         If e.Button = MouseButtons.Right Then Return
         If ViewerState.IsCaptureSaved Then Return
         If _isExpanded Then Return

         ' _isBusy blocks nested calls raised while this handler focuses or repaints controls.
         ' Every exit path must clear it, or all later moves are ignored.
         Static _isBusy As Boolean = False
         If _isBusy Then Return
         _isBusy = True

         ' While the grid is unfocused, moves within 15 pixels of any edge are ignored. Moves
         ' further inside take focus for the grid.
         If SecondPictureBox.Focused = False Then
            Dim margin As Integer = 15
            If e.X >= SecondPictureBox.Width - margin Then
               _isBusy = False
               Return
            End If
            If e.Y >= SecondPictureBox.Height - 15 Then
               _isBusy = False
               Return
            End If
            If e.Y <= margin Then
               _isBusy = False
               Return
            End If
            If e.X <= margin Then
               _isBusy = False
               Return
            End If
            Me.Focus()
            ContentPanel.Focus()
            SecondPictureBox.Focus()
         End If

         Static _isPressed As Boolean = False
         ' With no button down, or on the first move after a press, the current point becomes the
         ' drag origin and any partial scroll is reset. Control then falls through to hover
         ' tracking, which a pending click skips because LayoutFrozen is set.
         If e.Button = MouseButtons.None OrElse _hasPendingClick Then
            If e.Button <> MouseButtons.None Then
               _hasPendingClick = False
            End If
            _pressX = e.X
            _pressY = e.Y
            _startX = _pressX
            _startY = _pressY
            _isPressed = True
            _startScroll = BandOffset
            ScrollOffsetY = 0
            SuppressCursor = False
            _lastKeyTime = Now
         Else
            PageIndex = Int(e.Y / SecondPictureBox.Height * 6)
            _dragX = e.X
            _dragY = e.Y
            ' The drag becomes a scroll only after the pointer has moved 20 pixels vertically from
            ' the origin. Until then the move is ignored.
            If Abs(_dragY - _pressY) >= 20 Then
               SuppressCursor = True
            End If
            If Not SuppressCursor Then
               _isBusy = False
               Return
            End If
            If _isPressed Then _isPressed = False

            Dim rowHeight As Integer = SecondPictureBox.Height / 6
            ' maxBand is the largest row BandOffset may start at. For example, 40 thumbnails give
            ' Int(45/6) - 5 = 2, which allows BandOffset up to 12.
            Dim maxBand As Integer = Int((Thumbnails.Length + 5) / 6) - 5
            If maxBand < 0 Then maxBand = 0
            ' Within one row height of the origin, the grid is offset by the drag distance so it
            ' follows the pointer. The offset is held at 0 when the first or last band is already
            ' shown. The direction is judged from the original start point.
            If _pressY - rowHeight <= _dragY And _dragY <= _pressY + rowHeight Then
               If _startY <= _dragY Then
                  If BandOffset <= 0 Then
                     ScrollOffsetY = 0
                  Else
                     ScrollOffsetY = _dragY - _pressY
                  End If
               Else
                  If BandOffset >= maxBand * 6 Then
                     ScrollOffsetY = 0
                  Else
                     ScrollOffsetY = _dragY - _pressY
                  End If
               End If
               SecondPictureBox.Refresh()
            Else
               ' Crossing a full row moves the origin by one row height and scrolls BandOffset by
               ' six. For example, with rows of 100 pixels and an origin of 300, dragging to 195
               ' moves the origin to 200 and scrolls down one row, so each further 100 pixels
               ' scrolls another row.
               If (_pressY - rowHeight) >= _dragY Then
                  _pressY = _pressY - rowHeight
                  ScrollOffsetY = 0
                  BandOffset = BandOffset + 6
                  If BandOffset < 0 Then BandOffset = 0
                  If BandOffset > maxBand * 6 Then BandOffset = maxBand * 6

               ElseIf _dragY >= (_pressY + rowHeight) Then
                  _pressY = _pressY + rowHeight
                  ScrollOffsetY = 0
                  BandOffset -= 6
                  If BandOffset < 0 Then BandOffset = 0
               End If

               Try
                  ' Errors raised while refreshing the preview are swallowed so the drag can
                  ' continue.
                  DisplaySettings._scrollValue = Int(BandOffset / 6)
                  PreviewPictureBox.Refresh()
               Catch ex As Exception
                  Dim sw As Integer = 0
               End Try
               ThumbnailPictureBox.Focus()
               SecondPictureBox.Refresh()
            End If
            _isBusy = False
            Return
         End If

         If LayoutFrozen Then
            _isBusy = False
            Return
         End If
         Dim mouseX As Integer
         Dim mouseY As Integer
         mouseX = e.X
         mouseY = e.Y
         RowIndex = Int(mouseX / SecondPictureBox.Width * 6)
         PageIndex = Int(mouseY / SecondPictureBox.Height * 6)
         _anchorX = mouseX
         _lastPointY = mouseY
         ' _gridSize and _gridOffset are the pointer's offsets inside its cell, both measured with
         ' the cell width. _isCropped is set when the pointer is within 10 pixels of the cell's
         ' top edge.
         _gridSize = mouseX Mod (SecondPictureBox.Width / 6)
         _gridOffset = mouseY Mod (SecondPictureBox.Width / 6)
         _isCropped = False
         If _gridOffset < 10 Then
            _isCropped = True
         Else
            _isCropped = False
         End If
         Dim pc As Integer = RowIndex + PageIndex * 6 + BandOffset
         Dim pd As Integer = HoverColumn + HoverRow * 6 + HoverOffset
         ' _lastCell lets the work below run only when the pointer enters a different cell, not on
         ' every pixel.
         Static _lastCell As Integer = -1
         If pc <> _lastCell Then
            _lastCell = pc
            pc = RowIndex + PageIndex * 6 + BandOffset
            ' In full screen, hovering over a new cell selects it directly: the view spins by the
            ' cell difference, CurrentIndex is resolved from the cell, and that file's page and
            ' image are loaded. A click sets _hoverHandled, which turns this off until the mouse
            ' leaves.
            If IsFullScreen Then
               If _hoverHandled = False Then
                  If pc <= (FilePaths.Length - 1) Then
                     SelectedIndex = pc
                     If pc <> pd Then
                        ViewerState.ViewerWindowInstance.IsDragging = True
                        ShowMarker = True
                        MarkerColumn = RowIndex
                        MarkerRow = PageIndex
                        RefreshTimer.Enabled = False
                        SecondPictureBox.Refresh()
                        Dim msg As String = vbCrLf & "p64n - sop64N = " & CStr(pc) & " " & CStr(pd) & vbCrLf
                        Dim pathBefore As String = ViewerState.FilePath
                        If FilePaths.Length <= 11 Then
                           HideSelectionFrame = True
                        End If
                        SpinByCount(pc - pd)
                        Dim pathAfter As String = ViewerState.FilePath
                        Dim found As Boolean = False
                        CurrentIndex = ResolveItemIndex(pc, found)
                        Dim selectedPath As String = FilePaths(CurrentIndex)
                        SelectPage(selectedPath)
                        LoadCurrentImage()
                        HideSelectionFrame = False
                        RefreshTimer.Enabled = True
                        SecondPictureBox.Refresh()
                        ViewerState.ViewerWindowInstance.IsDragging = False
                        ViewerState.ViewerWindowInstance.RedrawAll()
                        ShowMarker = False
                        SecondPictureBox.Refresh()
                     End If
                  End If
               End If
            End If
            SecondPictureBox.Refresh()
            _isBusy = False
            Return
         End If

         Dim changed As Boolean = False
         ' The static initializer runs only on the first call. After that, the row and column
         ' bands change roughly every 5 and 3 pixels, and in map mode a change triggers a repaint.
         Dim rowBand As Integer = CInt(mouseY / 5)
         Static _lastRowBand As Integer = rowBand
         If _lastRowBand <> rowBand Then
            _lastRowBand = rowBand
            changed = True
         End If

         Dim columnBand As Integer = CInt(mouseX / 3)
         Static _lastColumnBand As Integer = columnBand
         If _lastColumnBand <> columnBand Then
            _lastColumnBand = columnBand
            changed = True
         End If
         If IsMapMode Then
            If changed Then
               SecondPictureBox.Refresh()
               _isBusy = False
            End If
         End If

         _isBusy = False
      End If
   End Sub

   Private Overloads Sub OnMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SecondPictureBox.MouseUp
      If Not _isLocked Then
         FinishMouseUp(e)
      End If
   End Sub

   ''' <summary>
   ''' _isExpanded makes OnMouseMove return at once while this runs. Every path clears it again at
   ''' the end, together with the drag state.
   ''' </summary>
   Private Sub FinishMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
      RefreshTimer.Enabled = False
      _isExpanded = True
      If e.Button <> MouseButtons.Right Then
         Dim halfRow As Integer = SecondPictureBox.Height / 6 / 2

         If SuppressCursor Then
            If ScrollOffsetY <> 0 Then
               If ScrollOffsetY > 0 Then
                  ' A partial drag snaps to the nearest row. For example, a 600-pixel-high box
                  ' gives halfRow 50, so a leftover offset of 60 scrolls back one row, while 40
                  ' leaves BandOffset unchanged.
                  If ScrollOffsetY > halfRow Then
                     BandOffset -= 6
                     If BandOffset < 0 Then BandOffset = 0
                  End If
               Else
                  If ScrollOffsetY < 0 - halfRow Then
                     BandOffset += 6
                     ' This is the same upper bound as maxBand in OnMouseMove, so both paths clamp
                     ' BandOffset to the same range.
                     Dim dcv As Integer = Int(Thumbnails.Length + 5) \ 6 - 5
                     If dcv < 0 Then dcv = 0
                     If BandOffset < 0 Then BandOffset = 0
                     If BandOffset > dcv * 6 Then BandOffset = dcv * 6
                  End If
               End If
            End If
         Else
            Dim mouseX As Integer
            Dim mouseY As Integer
            mouseX = e.X
            mouseY = e.Y
            RowIndex = Int(mouseX / SecondPictureBox.Width * 6)
            PageIndex = Int(mouseY / SecondPictureBox.Height * 6)

            Dim angleStep As Integer = Int(AllAngle / 30)
            Dim pc As Integer = RowIndex + PageIndex * 6 + BandOffset
            Dim oc As Integer = HoverColumn + HoverRow * 6 + HoverOffset
            ' _hoverHandled is set before the selection changes, so full-screen hover selection
            ' cannot fire again for this click.
            _saveCount = oc
            _hoverHandled = True

            If pc <= (FilePaths.Length - 1) Then
               SelectedIndex = pc
               If pc <> oc Then
                  ShowMarker = True
                  MarkerColumn = RowIndex
                  MarkerRow = PageIndex
                  ViewerState.ViewerWindowInstance.IsDragging = True
                  Dim msg As String = vbCrLf & "p64n - sop64N = " & CStr(pc) & " " & CStr(oc) & vbCrLf
                  Dim pathBefore As String = ViewerState.FilePath
                  ' The view rotates by the difference between the clicked cell and the current
                  ' hover cell. The hover cell is then set to the clicked position before the item
                  ' index is resolved and placed.
                  SpinByCount((pc - oc))
                  Dim pathAfter As String = ViewerState.FilePath
                  HoverColumn = RowIndex
                  HoverRow = PageIndex
                  HoverOffset = BandOffset
                  RefreshTimer.Enabled = False
                  Dim found As Boolean = False
                  Dim cell As Integer = HoverColumn + HoverRow * 6 + HoverOffset
                  Dim resolved As Integer = ResolveItemIndex(cell, found)
                  Dim pathResolved As String = ViewerState.FilePath
                  FindCellPosition(resolved, HoverColumn, HoverRow, HoverOffset, found)
                  Dim pathPlaced As String = ViewerState.FilePath
                  HoverColumn = RowIndex
                  HoverRow = PageIndex
                  SecondPictureBox.Refresh()
                  Dim pathShown As String = ViewerState.FilePath
                  Dim cellAfter As Integer = HoverColumn + HoverRow * 6 + HoverOffset
                  ' If the hover cell no longer matches the clicked cell after placement, the
                  ' clicked cell's item is resolved again, jumped to directly and placed a second
                  ' time.
                  If cellAfter <> pc Then
                     Dim trace As String = vbCrLf & pathBefore & vbCrLf & pathAfter & vbCrLf & pathResolved & vbCrLf & pathPlaced & vbCrLf & pathShown
                     Dim index As Integer = ResolveItemIndex(pc, found)
                     JumpToItem(index)
                     FindCellPosition(index, HoverColumn, HoverRow, HoverOffset, found)
                  End If
                  ViewerState.ViewerWindowInstance.IsDragging = False
                  ViewerState.ViewerWindowInstance.RedrawAll()
                  ShowMarker = False
                  SecondPictureBox.Refresh()
               End If
            End If
         End If
      End If

      ' A right release enables closing and shows the toolbar menu. When the cursor is lower than
      ' TotalCount - 20, the menu is shown at that height instead of at the cursor.
      If e.Button = MouseButtons.Right Then
         _canClose = True

         Dim cursorPoint As Point

         cursorPoint = System.Windows.Forms.Cursor.Position
         If cursorPoint.Y > (ViewerState.TotalCount - 20) Then
            ToolbarContextMenu.Show(System.Windows.Forms.Cursor.Position.X, ViewerState.TotalCount - 20)
         Else
            ToolbarContextMenu.Show()
         End If
      End If
      ' These resets run for every button, so the next press starts with no scroll offset, timer
      ' repaints on and hover tracking unfrozen.
      SuppressCursor = False
      ScrollOffsetY = 0
      SecondPictureBox.Refresh()
      SecondPictureBox.Focus()
      RefreshTimer.Enabled = True
      LayoutFrozen = False
      _isExpanded = False

   End Sub

End Class
