' Handles mouse-driven highlighting, a cursor-centred view, icon export, a rotation toggle, a
' cycle of fit modes and grid drawing for the form, all reading and writing the shared
' ViewerState. ProcessTrackingMouse turns right-button horizontal drags into BrightnessLevel
' steps, and turns unpressed movement into a new HighlightColor sampled from IconHelp. Whenever
' either changes, it rebuilds ImageHover from IconHelp, applies the highlight and redraws.
' SaveAsIcon applies the AlphaMax opacity to the current image, writes one .ico file and copies it
' to two more folders under a shared unused name. OnCycleFitClick works out which of three view
' sizes is showing and switches to the next one.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class MainForm2
    Inherits Form

    ''' <summary>
    ''' Returns True on every path while highlight mode is on; with it off, execution reaches End
    ''' Function and yields the default False.
    ''' </summary>
    Private Function ProcessTrackingMouse(x As Integer, y As Integer, sender As Object, e As MouseEventArgs) As Boolean
        If ViewerState.IsHighlighted Then
            Dim changed As Boolean
            Dim mouseX, mouseY, px, py, stepSize, delta As Integer
            Dim hoverColor As Color
            ' Static guard that persists between calls: a call arriving while an earlier one is
            ' still running returns True at once, and every later exit path clears it again.
            Static _isCacheDirty2 As Boolean = False
            If _isCacheDirty2 Then
                Return True
            End If
            _isCacheDirty2 = True
            ' IsRefreshing2 stays True for the whole call and drops to False only around each
            ' RedrawImage, being restored right afterwards.
            IsRefreshing2 = True
            changed = False
            ' Static anchor X from the last brightness step. Distance is measured from it, e.g.
            ' anchor 100, step 5: mouse at 104 does nothing, mouse at 106 gives delta 6, raising
            ' the level by 5 (if it is at most 95) and moving the anchor to 106.
            Static _cacheSlot As Integer = 0
            mouseX = x
            mouseY = y
            ' A left-button press leaves changed False and falls through to the common exit.
            If e.Button <> MouseButtons.Left Then
                If e.Button = MouseButtons.Right Then
                    delta = mouseX - _cacheSlot
                    stepSize = 5
                    If App.Settings.Core.SystemInfo.Keyboard.ShiftKeyDown Then
                        stepSize = 1
                    End If
                    ' The level guards keep each step inside 0..100; the clamps below only
                    ' re-enforce that range.
                    If delta > stepSize And BrightnessLevel <= 100 - stepSize Then
                        BrightnessLevel = BrightnessLevel + stepSize
                        changed = True
                        _cacheSlot = mouseX
                    ElseIf delta < 0 - stepSize And BrightnessLevel >= 0 + stepSize Then
                        BrightnessLevel = BrightnessLevel - stepSize
                        changed = True
                        _cacheSlot = mouseX
                    End If
                    If BrightnessLevel <= 0 Then
                        BrightnessLevel = 0
                    End If
                    If BrightnessLevel >= 100 Then
                        BrightnessLevel = 100
                    End If
                ElseIf e.Button = MouseButtons.None Then
                    ' Screen point to image pixel: subtract the drawn origin ZoomX/ZoomY, then
                    ' scale by image size over PanX/PanY. For example, ZoomX 50, PanX 400, width
                    ' 200 and mouse 250 give px 200, then 200/400*200 = 100.
                    px = CInt(mouseX - ViewerState.ZoomX)
                    py = CInt(mouseY - ViewerState.ZoomY)
                    px = CInt(px / ViewerState.PanX * ViewerState.ImageHover.Width)
                    py = CInt(py / ViewerState.PanY * ViewerState.ImageHover.Height)
                    ' Points outside the image are not sampled, so changed stays False.
                    If (0 <= px And px < ViewerState.ImageHover.Width) AndAlso (0 <= py And py < ViewerState.ImageHover.Height) Then
                        hoverColor = Color.White
                        Try
                            ' An out-of-range coordinate makes GetPixel throw, and the Catch then
                            ' resets the highlight and redraws.
                            hoverColor = ViewerState.IconHelp.GetPixel(px, py)
                            ' Fully transparent pixels are skipped. ToOle drops alpha, so only an
                            ' RGB difference from the current colour counts as a change.
                            If hoverColor.A <> 0 AndAlso ColorTranslator.ToOle(ViewerState.HighlightColor) <> ColorTranslator.ToOle(hoverColor) Then
                                ViewerState.HighlightColor = hoverColor
                                changed = True
                            Else
                                ' No change: record the pointer and leave early, skipping the
                                ' rebuild and redraw.
                                MouseEndX = mouseX
                                MouseEndY = mouseY
                                changed = False
                                _isCacheDirty2 = False
                                Return True
                            End If
                            MouseEndX = mouseX
                            MouseEndY = mouseY
                        Catch ex As Exception
                            ' On a sampling failure the highlight is reset and the image is
                            ' redrawn before returning.
                            ResetHighlight()
                            MouseEndX = mouseX
                            MouseEndY = mouseY
                            hoverColor = Color.White
                            changed = False
                            IsRefreshing2 = False
                            RedrawImage()
                            IsRefreshing2 = True
                            _isCacheDirty2 = False
                            Return True
                        End Try
                    End If
                End If
            End If
            If changed Then
                ' Starts from a fresh clone of IconHelp so the highlight is applied to unmodified
                ' pixels rather than stacked on the last result. The old bitmap is disposed only
                ' if it is not IconHelp itself, which would destroy the source.
                Dim previousHover As Bitmap = ViewerState.ImageHover
                ViewerState.ImageHover = CType(ViewerState.IconHelp.Clone(), Bitmap)
                If previousHover IsNot Nothing AndAlso previousHover IsNot ViewerState.IconHelp Then
                    previousHover.Dispose()
                End If
                Try
                    App.Settings.Core.Imaging2.CanvasController.ApplyHighlight(ViewerState.ImageHover, ViewerState.HighlightColor, BrightnessLevel)
                Catch ex As Exception
                    IsRefreshing2 = False
                    RedrawImage()
                    IsRefreshing2 = True
                    _isCacheDirty2 = False
                    Return True
                End Try
                IsImageLoaded = False
                IsLocked = False
                IsRefreshing2 = False
                RedrawImage()
                ' Pauses the calling thread 50 ms after each redraw, which limits how quickly
                ' successive changes are applied.
                Thread.Sleep(50)
                _isCopyMode = False
            End If
            IsRefreshing2 = True
            _isCacheDirty2 = False
            Return True
        End If
    End Function

    ''' <summary>
    ''' Clamps the cursor, taken relative to ViewerWindowInstance, to 0..SelectedIndex by
    ''' 0..PreviousIndex, then places the PanX by PanY view so it is centred on that point.
    ''' </summary>
    Public Sub OnFollowTick(sender As Object, e As EventArgs) Handles FollowCursorMenuItem.Click, FollowCursorButton.Click, FollowCursorContextItem.Click
        Dim cursorX, cursorY As Integer
        Dim message As String = "カーソル追いかけ状態に以降します" & vbCrLf & vbCrLf & "画像回転のon/off　 [ Shift Key ]" & vbCrLf & vbCrLf & "追いかけ状態の終了 [ カーソル 4隅移動 ]"
        ' Static, so the window is hidden and the instructions are shown only on the first call
        ' for this form instance.
        Static _isCacheHit As Boolean = True
        If _isCacheHit Then
            ViewerState.ViewerWindowInstance.Hide()
            ViewerState.ShowMessage(message)
            _isCacheHit = False
        End If
        cursorX = Cursor.Position.X - ViewerState.ViewerWindowInstance.Left
        cursorY = Cursor.Position.Y - ViewerState.ViewerWindowInstance.Top
        If cursorX < 0 Then
            cursorX = 0
        End If
        If cursorX > ViewerState.SelectedIndex Then
            cursorX = ViewerState.SelectedIndex
        End If
        If cursorY < 0 Then
            cursorY = 0
        End If
        If cursorY > ViewerState.PreviousIndex Then
            cursorY = ViewerState.PreviousIndex
        End If
        ' For example, cursor (300,200) with PanX 100 and PanY 80 gives ZoomX 250 and ZoomY 160.
        ViewerState.ZoomX = cursorX - ViewerState.PanX / 2
        ViewerState.ZoomY = cursorY - ViewerState.PanY / 2
        ViewerState.CanvasInstance.UpdateLocation()
        ' Clears the same four flags that OnCycleFitClick resets before it picks a fit mode.
        ViewerState.IsPointerMoved = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsBorderDashed = True
    End Sub

    ''' <summary>
    ''' Parameters are Object, so the comparisons and e.button are late-bound. With a button held,
    ''' keeps each offset at least 30 px inside 0..SelectedIndex and 0..PreviousIndex, writes the
    ''' clamped value back by reference, and moves the real cursor to Gamma/RedLevel plus the
    ''' offset.
    ''' </summary>
    Private Sub ClampCursorToBounds(ByRef offsetX As Object, ByRef offsetY As Object, e As Object)
        If e.button = MouseButtons.None Then
            Return
        End If
        Dim margin, newX, oldX, newY, oldY As Integer
        newX = Cursor.Position.X
        newY = Cursor.Position.Y
        oldX = newX
        oldY = newY
        margin = 30
        ' Compares the unclamped offsets: moving more than 5 px from _cropLeft/_cropTop on either
        ' axis stops auto-moving.
        If Math.Abs(_cropLeft - offsetX) > 5 Or Math.Abs(_cropTop - offsetY) > 5 Then
            _isAutoMoving = False
        End If
        If offsetX < margin Then
            offsetX = margin
            newX = ViewerState.Gamma + offsetX
        End If
        If offsetY < margin Then
            offsetY = margin
            newY = ViewerState.RedLevel + offsetY
        End If
        ' For example, with SelectedIndex 800 an offset of 790 exceeds 770, so it becomes 770 and
        ' newX becomes Gamma + 770.
        If ViewerState.SelectedIndex - margin < offsetX Then
            offsetX = ViewerState.SelectedIndex - margin
            newX = ViewerState.Gamma + offsetX
        End If
        If ViewerState.PreviousIndex - margin < offsetY Then
            offsetY = ViewerState.PreviousIndex - margin
            newY = ViewerState.RedLevel + offsetY
        End If
        ' The cursor is moved only when a clamp actually changed a coordinate.
        If Not oldX = newX Or Not oldY = newY Then
            Cursor.Position = New Point(newX, newY)
        End If
    End Sub

    Public Sub SaveAsIcon(sender As Object, e As EventArgs) Handles SaveIconMenuItem.Click, SaveIconContextItem.Click
        ResetContextMenu()
        Dim iconImage As Bitmap
        Dim matrix As New ColorMatrix
        Dim desktopPath, desktopFile, baseName As String
        Dim g As Graphics
        Dim builder As IconBuilder
        Dim attributes As New ImageAttributes
        matrix = ColorTables.ColorTransform
        ' Matrix33 scales every pixel's alpha by AlphaMax/255; for example, AlphaMax 128 gives
        ' about 0.502.
        matrix.Matrix33 = CSng(ViewerState.AlphaMax / 255)
        attributes.SetColorMatrix(matrix)
        Dim viewerFile, viewerFolder, iconFolder, iconFile As String
        Dim counter As Integer
        Dim suffix As String
        Dim rendered As Bitmap
        ' HistoryCursor 0 uses ImageHover alone; otherwise RenderPair combines ImageHover with
        ' ImageDisabled, and that intermediate bitmap is disposed once it has been copied.
        If ViewerState.HistoryCursor = 0 Then
            iconImage = New Bitmap(ViewerState.ImageHover.Width, ViewerState.ImageHover.Height)
            g = Graphics.FromImage(iconImage)
            g.DrawImage(ViewerState.ImageHover, New Rectangle(0, 0, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height), 0, 0, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height, GraphicsUnit.Pixel, attributes)
            g.Dispose()
        Else
            rendered = RenderPair(ViewerState.ImageHover, ViewerState.ImageDisabled)
            iconImage = New Bitmap(rendered.Width, rendered.Height)
            g = Graphics.FromImage(iconImage)
            g.DrawImage(rendered, New Rectangle(0, 0, rendered.Width, rendered.Height), 0, 0, rendered.Width, rendered.Height, GraphicsUnit.Pixel, attributes)
            g.Dispose()
            rendered.Dispose()
        End If
        attributes.Dispose()
        baseName = Path.GetFileNameWithoutExtension(ViewerState.FilePath)
        viewerFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        desktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        iconFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        viewerFolder &= "\Viewer保存\使用Icon"
        iconFolder &= "\アイコン保存"
        If Not Directory.Exists(viewerFolder) Then
            Directory.CreateDirectory(viewerFolder)
        End If
        If Not Directory.Exists(iconFolder) Then
            Directory.CreateDirectory(iconFolder)
        End If
        ' Tries "", then "(1)", "(2)" and so on, until no target folder holds that name. For
        ' example, if photo.ico exists only on the desktop, all three copies become photo(1).ico,
        ' so nothing is overwritten and the copies share one name.
        suffix = ""
        counter = 0
        Do
            iconFile = iconFolder & "\" & baseName & suffix & ".ico"
            viewerFile = viewerFolder & "\" & baseName & suffix & ".ico"
            desktopFile = desktopPath & "\" & baseName & suffix & ".ico"
            If Not File.Exists(viewerFile) AndAlso Not File.Exists(desktopFile) AndAlso Not File.Exists(iconFile) Then
                Exit Do
            End If
            counter = counter + 1
            suffix = "(" & counter.ToString() & ")"
        Loop
        builder = New IconBuilder()
        ' Only the viewer-folder file is encoded; the desktop and icon-folder files are copied
        ' from it, so they are identical.
        builder.Save(iconImage, viewerFile, "BMLVF951537=7<")
        iconImage.Dispose()
        FileCopy(viewerFile, desktopFile)
        FileCopy(viewerFile, iconFile)
    End Sub

    ''' <summary>
    ''' Flips IsSorted, mirrors it in the menu check mark, then has the canvas controller reapply
    ''' rotation.
    ''' </summary>
    Private Sub OnToggleRotationClick(sender As Object, e As EventArgs) Handles MergeLayerItem.Click
        ViewerState.IsSorted = Not ViewerState.IsSorted
        MergeLayerItem.Checked = ViewerState.IsSorted
        App.Settings.Core.Imaging2.CanvasController.ApplyRotation()
    End Sub

    ''' <summary>
    ''' Does nothing during loading, highlighting, thumbnail drag or resize, a lock, an active paste
    ''' tool or a locked layer. Otherwise it classifies the current view as 0, 1 or 2 and advances
    ''' it one step (0→1→2→0).
    ''' </summary>
    Private Sub OnCycleFitClick(sender As Object, e As EventArgs)
        If _isLoading Then
            Return
        End If
        If ViewerState.IsHighlighted Then
            Return
        End If
        If ViewerState.ThumbnailInstance.IsDragging Then
            Return
        End If
        If ViewerState.ThumbnailInstance.IsResizing Then
            Return
        End If
        If IsLocked Then
            Return
        End If
        If ViewerState.IsPasteToolFound Then
            Return
        End If
        If ViewerState.IsLayerLocked Then
            Return
        End If
        Dim fitMode As Integer
        _isAutoMoving = True
        ViewerState.IsRulerShown = False
        CompactMode = False
        ViewerState.IsSmoothed = False
        ViewerState.IsNegative = False
        IsCentered = False
        fitMode = 0
        ' A wrapped cursor counts as mode 2, so the next mode is 0, and the wrap flag is consumed.
        ' Otherwise the larger of PanX and PanY decides which axis is compared. A set
        ' IsPointerMoved means mode 0, and a span equal to ImageDisabled's size means mode 1.
        If ViewerState.IsCursorWrapped Then
            ViewerState.IsCursorWrapped = False
            _isPanning = True
            fitMode = 2
        ElseIf ViewerState.PanX >= ViewerState.PanY Then
            If ViewerState.IsPointerMoved Then
                fitMode = 0
            ElseIf ViewerState.PanX = ViewerState.ImageDisabled.Width Then
                fitMode = 1
            ElseIf ViewerState.PanX >= ViewerState.DragStartX Then
                fitMode = 1
            Else
                fitMode = 2
            End If
        ElseIf ViewerState.IsPointerMoved Then
            fitMode = 0
        ElseIf ViewerState.PanY = ViewerState.ImageDisabled.Height Then
            fitMode = 1
        ElseIf ViewerState.PanY = ViewerState.DragEndY Then
            fitMode = 0
        ElseIf ViewerState.PanY >= ViewerState.DragStartY Then
            fitMode = 1
        ElseIf ViewerState.PanY >= ViewerState.DragEndY Then
            fitMode = 1
        Else
            fitMode = 2
        End If
        Select Case fitMode
            Case 0
                fitMode = 1
            Case 1
                fitMode = 2
            Case 2
                fitMode = 0
        End Select
        ViewerState.IsPointerMoved = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False
        ' Mode 0 only raises IsPointerMoved, which makes the next click read mode 0 and choose 1.
        ' Modes 1 and 2 centre the view in SearchEnd by ReplaceCount; for example, SearchEnd 1000
        ' and PanX 600 give ZoomX 200.
        Select Case fitMode
            Case 0
                ViewerState.IsPointerMoved = True
            Case 1
                ViewerState.PanX = ViewerState.ImageDisabled.Width
                ViewerState.PanY = ViewerState.ImageDisabled.Height
                ViewerState.ZoomX = CSng(ViewerState.SearchEnd / 2 - ViewerState.PanX / 2)
                ViewerState.ZoomY = CSng(ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2)
            Case 2
                ' Mode 2 uses 70% of DragStartX/DragStartY, e.g. 800 becomes 560.
                ViewerState.PanX = CSng(ViewerState.DragStartX * 0.7)
                ViewerState.PanY = CSng(ViewerState.DragStartY * 0.7)
                ViewerState.ZoomX = CSng(ViewerState.SearchEnd / 2 - ViewerState.PanX / 2)
                ViewerState.ZoomY = CSng(ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2)
        End Select
        ' The preview bitmap is cleared before the redraw.
        ClearBitmapPixels(PreviewImage)
        RedrawImage()
    End Sub

    ''' <summary>
    ''' Semi-transparent lines over 0..SelectedIndex by 0..PreviousIndex. Normally it draws a line
    ''' every 20 px, with every fifth one dark (0, 100, 200, …); with IsBorderFaded it draws ten
    ''' even divisions, all dark.
    ''' </summary>
    Private Sub DrawGrid(ByRef g As Graphics)
        Dim counter As Integer
        Dim lightPen As New Pen(Color.FromArgb(128, 168, 168, 168))
        Dim darkPen As New Pen(Color.FromArgb(128, 80, 80, 80))
        counter = 0
        Dim linePen As Pen
        Dim fracX, fracY As Single
        Dim gx, gy, stepX, stepY, lx, ly As Integer
        If Not ViewerState.IsBorderFaded Then
            For gx = 0 To ViewerState.SelectedIndex Step 20
                If counter = 0 Then
                    linePen = darkPen
                Else
                    linePen = lightPen
                End If
                counter = counter + 1
                If counter >= 5 Then
                    counter = 0
                End If
                g.DrawLine(linePen, gx, 0, gx, ViewerState.PreviousIndex)
            Next
            counter = 0
            For gy = 0 To ViewerState.PreviousIndex Step 20
                If counter = 0 Then
                    linePen = darkPen
                Else
                    linePen = lightPen
                End If
                counter = counter + 1
                If counter >= 5 Then
                    counter = 0
                End If
                g.DrawLine(linePen, 0, gy, ViewerState.SelectedIndex, gy)
            Next
            ' Int removes the whole part, so 400 gives 0 and 410 gives 0.5. Only an exact multiple
            ' of 20 gets the extra light line one pixel inside the far edge.
            fracX = CSng(ViewerState.SelectedIndex / 20 - Int(ViewerState.SelectedIndex / 20))
            fracY = CSng(ViewerState.PreviousIndex / 20 - Int(ViewerState.PreviousIndex / 20))
            If fracX = 0 Then
                g.DrawLine(lightPen, ViewerState.SelectedIndex - 1, 0, ViewerState.SelectedIndex - 1, ViewerState.PreviousIndex)
            End If
            If fracY = 0 Then
                g.DrawLine(lightPen, 0, ViewerState.PreviousIndex - 1, ViewerState.SelectedIndex, ViewerState.PreviousIndex - 1)
            End If
        Else
            ' CInt rounds half to even, so a width of 805 gives a step of 80, not 81.
            stepX = CInt(ViewerState.SelectedIndex / 10)
            stepY = CInt(ViewerState.PreviousIndex / 10)
            For lx = 0 To ViewerState.SelectedIndex Step stepX
                g.DrawLine(darkPen, lx, 0, lx, ViewerState.PreviousIndex)
            Next
            counter = 0
            For ly = 0 To ViewerState.PreviousIndex Step stepY
                g.DrawLine(darkPen, 0, ly, ViewerState.SelectedIndex, ly)
            Next
        End If
        lightPen.Dispose()
        darkPen.Dispose()
    End Sub

    Public Enum PageSide
        Left = 0
        Right = 1
    End Enum

    ''' <summary>
    ''' OnCycleFitClick above uses plain integers 0–2 in its local fitMode, not this enum.
    ''' </summary>
    Public Enum FitMode
        None = 0
        Width = 1
        Height = 2
        Both = 3
        Original = 4
    End Enum

    Public Enum DisplayModeKind
        Normal = 0
        FitWindow = 1
        FitWidth = 2
        FitHeight = 3
        Reserved = 4
        ActualSize = 5
        HalfSize = 6
        DoubleSize = 7
    End Enum

    Public Enum FileSortOrder
        NameAscending = 0
        NameDescending = 1
        DateAscending = 2
        DateDescending = 3
        SizeAscending = 4
        SizeDescending = 5
    End Enum

    Public Enum RotationMode
        None = 0
        Rotate90 = 1
        Rotate180 = 2
        Rotate270 = 3
        FlipHorizontal = 4
        FlipVertical = 5
    End Enum

    Public Enum SpreadMode
        SinglePage = 0
        Spread = 1
        HalfPage = 2
    End Enum

    Public Enum AnchorPosition
        Center = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 3
        BottomRight = 4
    End Enum

    ''' <summary>
    ''' Four bytes in declared order with no padding, the layout of the Win32 BLENDFUNCTION
    ''' structure passed to native alpha-blending calls.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BlendFunction
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure
End Class
