' Part of the main viewer form that draws a spinning zoom indicator with an outlined caption,
' paints image blocks onto the form and onto a one-fifth-scale mask, clears bands of the shared
' ViewerState.ImageNormal bitmap to transparent, and handles periodic tick work. Nearly all inputs
' and outputs go through ViewerState and a few form fields such as _keyCode, _columnIndex and
' _isDoubleClickPending. ProcessTick drives the layout path: it calls RecalculateLayout, which
' rescales the pan values and sets ZoomX/ZoomY, and then UpdateViewerSize.
Partial Public Class MainForm2
    Inherits Form

    Private Sub DrawZoomIndicator(ByRef g As Graphics, ByVal centerX As Integer, ByVal centerY As Integer)
        Dim textSize As SizeF
        Dim labelFont As Font
        Dim halfWidth As Integer
        Dim halfHeight As Integer
        Dim label As String
        ' Keeps its value between calls, so each redraw turns the arrow image a further 30 degrees
        ' from where the last call left it.
        Static _arrowAngle As Integer = 0

        Dim baseAngle As Single


        '旋转显示的内容
        If _keyCode >= 0 Then
            ' A non-negative _keyCode turns the angle forward and a negative one turns it back;
            ' adding 360 before Mod keeps the result in 0..330, since VB Mod keeps the sign of a
            ' negative left operand.
            _arrowAngle = (_arrowAngle + 30) Mod 360
            label = "拡大"
        Else
            _arrowAngle = (_arrowAngle - 30 + 360) Mod 360
            label = "縮小"
        End If
        ' Converts degrees to radians with the sign flipped, so a growing angle turns the other
        ' way on screen. Subtracting a full turn changes no sine or cosine.
        baseAngle = -_arrowAngle / 360 * Math.PI * 2 - Math.PI * 2


        Dim hua, hua2, xz2 As Single
        hua = baseAngle + Math.PI / 2
        hua2 = baseAngle + Math.PI / 2 * 3
        xz2 = baseAngle + Math.PI
        Dim rg As Integer = 60
        Dim h As Integer = 60
        Dim x1, x2, x3, x4, y1, y2, y3, y4 As Single
        Dim p1 As Point
        Dim p2 As Point
        Dim p3 As Point
        Dim p4 As Point
        ' Each corner is a point 60 pixels along each axis, rotated by its angle. At angle 0 the
        ' offsets are p1 (-60,-60), p2 (60,-60) and p3 (-60,60): a 120 by 120 square centred on
        ' (centerX, centerY).
        x1 = -Math.Cos(baseAngle) * rg - Math.Sin(baseAngle) * h
        y1 = -(-Math.Sin(baseAngle)) * 1 * rg - Math.Cos(baseAngle) * 1 * h

        x2 = Math.Cos(hua) * 1 * h - -Math.Sin(hua) * 1 * rg
        y2 = -Math.Sin(hua) * 1 * h - -Math.Cos(hua) * 1 * rg

        x3 = Math.Cos(hua2) * 1 * h - -Math.Sin(hua2) * 1 * rg
        y3 = -Math.Sin(hua2) * 1 * h - -Math.Cos(hua2) * 1 * rg

        x4 = -(-Math.Cos(baseAngle)) * 1 * rg - -Math.Sin(baseAngle) * 1 * h
        y4 = -(-(-Math.Sin(baseAngle))) * 1 * rg - -Math.Cos(baseAngle) * 1 * h

        p1 = New Point(x1 + centerX, y1 + centerY)
        p2 = New Point(x2 + centerX, y2 + centerY)
        p3 = New Point(x3 + centerX, y3 + centerY)
        p4 = New Point(x4 + centerX, y4 + centerY)

        ' DrawImage with three points maps the image's upper-left, upper-right and lower-left
        ' corners to them, so the arrow image is drawn rotated and scaled to the square; the
        ' fourth corner follows from the other three.
        Dim corners() As Point = {p1, p2, p3}

        g.DrawImage(ViewerState.ZoomArrowImage, corners)

        '描述文字区域
        ViewerState.LabelSpacing = 24.0F * ViewerState.LabelScale
        labelFont = New Font(ViewerState.LabelFont.Name, ViewerState.LabelSpacing, FontStyle.Bold)
        textSize = g.MeasureString(label, labelFont)
        ' Half the measured text size centres the caption on the same point as the arrow.
        halfWidth = textSize.Width / 2
        halfHeight = textSize.Height / 2

        '描画
        g.DrawString(label, labelFont, Brushes.White, centerX - halfWidth - 2, centerY - halfHeight - 0)
        g.DrawString(label, labelFont, Brushes.White, centerX - halfWidth + 2, centerY - halfHeight - 0)
        g.DrawString(label, labelFont, Brushes.White, centerX - halfWidth - 0, centerY - halfHeight - 1)
        g.DrawString(label, labelFont, Brushes.White, centerX - halfWidth - 0, centerY - halfHeight + 1)
        g.DrawString(label, labelFont, Brushes.Blue, centerX - halfWidth, centerY - halfHeight)
        labelFont.Dispose()

    End Sub
    ''' <summary>
    ''' Draws bmp at full scale on g unless a column is selected or a pointer drag is in progress,
    ''' then fills the matching block on maskGraphics, whose coordinates are one fifth of g's.
    ''' </summary>
    Private Sub DrawPixelBlock(ByRef g As Graphics, ByRef maskGraphics As Graphics, ByRef blockColor As Color, ByRef bmp As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        '画出透明区域

        If Not _isColumnSelected Then
            If Not (_isMouseDown AndAlso DisplayMode <= 0 AndAlso ViewerState.IsPointerMoved) Then

                ' Comparing OLE colour values compares only red, green and blue, so any colour
                ' with Orange's RGB counts as orange whatever its alpha or name.
                If ColorTranslator.ToOle(blockColor) = ColorTranslator.ToOle(Color.Orange) Then
                    '現在処理中
                    _lastOrangeEdge = width
                End If

                g.DrawImage(bmp, x, y, width, height)
                '直前に描かれている
                _columnIndex = width
            End If
        End If

        Dim blockSize As Integer = 5
        ' Int floors the quotient, so x=23 and width=48 give sx=4 and sw=9; the mask cell may be
        ' slightly smaller than the drawn block.
        Dim sx As Integer = Int(x / blockSize)
        Dim sy As Integer = Int(y / blockSize)
        Dim sw As Integer = Int(width / blockSize)
        Dim sh As Integer = Int(height / blockSize)

        ' Pure blue (B above 250) and yellow blocks grow by one mask cell on every side, so sx=4,
        ' sw=9 becomes sx=3, sw=11.
        If blockColor.R = 0 And blockColor.G = 0 And blockColor.B > 250 Then

            sx -= 1
            sy -= 1
            sw += 2
            sh += 2

        ElseIf blockColor.R = 255 And blockColor.G = 255 And blockColor.B = 0 Then

            sx -= 1
            sy -= 1
            sw += 2
            sh += 2

        End If

        Using blockBrush As New SolidBrush(blockColor)
            maskGraphics.FillRectangle(blockBrush, sx, sy, sw, sh)
        End Using

    End Sub
    ''' <summary>
    ''' Same one-fifth scaling as DrawPixelBlock, but it copies bmp into the mask instead of filling
    ''' a solid colour, never draws on g, and only blue blocks are enlarged.
    ''' </summary>
    Private Sub DrawPixelBlockPlain(ByRef g As Graphics, ByRef maskGraphics As Graphics, ByRef blockColor As Color, ByRef bmp As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        '画出透明区域，不涂黑的版本
        Dim blockSize As Integer = 5
        Dim sx As Integer = Int(x / blockSize)
        Dim sy As Integer = Int(y / blockSize)
        Dim sw As Integer = Int(width / blockSize)
        Dim sh As Integer = Int(height / blockSize)

        If blockColor.R = 0 And blockColor.G = 0 And blockColor.B > 250 Then

            sx -= 1
            sy -= 1
            sw += 2
            sh += 2

        End If


        maskGraphics.DrawImage(bmp, sx, sy, sw, sh)

    End Sub
    ''' <summary>
    ''' Clears to transparent the bands of ViewerState.ImageNormal that lie outside a content area
    ''' whose width is SearchEnd and height is ReplaceCount, inside a bitmap whose width is
    ''' SelectedIndex and height is PreviousIndex, shifted by UndoDepth and RedoDepth.
    ''' </summary>
    Private Sub RefreshCaptureBuffer()
        Dim colAlpha As Color

        ' Without _forceUpdate, a locked layer stops the clear. When looping is off, an ongoing
        ' canvas drag or hidden paste also stops it.
        If Not _forceUpdate Then
            If ViewerState.IsLayerLocked Then Exit Sub
            If Not ViewerState.IsLoopingEnabled Then
                If App.Settings.Core.Imaging2.CanvasController.IsDragging Then Exit Sub
                If ViewerState.IsPasteHidden Then Exit Sub
            End If
        End If

        Dim area As Drawing.Rectangle = App.Settings.Core.SystemInfo.Screen.WorkingArea
        Dim offsetX As Integer, offsetY As Integer
        offsetX = area.X
        offsetY = area.Y

        ' These values are overwritten two lines later, so Step and MinSize end up as the content
        ' width and height.
        ViewerState.Step = area.Width
        ViewerState.MinSize = area.Height

        ViewerState.Step = ViewerState.SearchEnd
        ViewerState.MinSize = ViewerState.ReplaceCount

        offsetX = ViewerState.UndoDepth
        offsetY = ViewerState.RedoDepth

        ' Wraps the offset into the bitmap width: with SelectedIndex=100, -30 becomes 70 and 250
        ' becomes 50. An offset of exactly 200 stops at 100, which the check below resets to 0.
        While offsetX < 0
            offsetX += ViewerState.SelectedIndex
        End While
        While offsetX > ViewerState.SelectedIndex
            offsetX -= ViewerState.SelectedIndex
        End While
        If offsetX >= ViewerState.SelectedIndex Or offsetX < 0 Then
            offsetX = 0
        End If

        While offsetY < 0
            offsetY += ViewerState.PreviousIndex
        End While
        While offsetY > ViewerState.PreviousIndex
            offsetY -= ViewerState.PreviousIndex
        End While
        If offsetY >= ViewerState.PreviousIndex Or offsetY < 0 Then
            offsetY = 0
        End If

        ' With no offset and content that fills the whole bitmap there is no band to clear.
        If offsetX = 0 And offsetY = 0 And _
            ViewerState.SearchEnd = ViewerState.SelectedIndex And _
            ViewerState.ReplaceCount = ViewerState.PreviousIndex Then
            Exit Sub
        End If

        If Not (ViewerState.IsPasteToolFound And AllowTransparency) AndAlso Not (ViewerState.IsLayerLocked And AllowTransparency) Then
            ' Fully transparent black is written only when transparency is allowed neither through
            ' the paste tool nor through a locked layer.
            colAlpha = Color.FromArgb(0, 0, 0, 0)
        End If


        Dim px As Integer
        Dim py As Integer
        Dim qx As Integer
        Dim qy As Integer
        Try
            '縦
            If ViewerState.ReplaceCount <> ViewerState.PreviousIndex Then
                ' With no vertical offset, the rows below the content height are cleared.
                ' Otherwise, the offsetY rows above the content are cleared, across the content's
                ' columns.
                If offsetY = 0 Then
                    For px = offsetX To (offsetX + ViewerState.Step - 1)
                        For py = ViewerState.MinSize To ViewerState.PreviousIndex - 1
                            ViewerState.ImageNormal.SetPixel(px, py, colAlpha)
                        Next
                    Next
                Else
                    For px = offsetX To (offsetX + ViewerState.Step - 1)
                        For py = 0 To (offsetY - 1)
                            ViewerState.ImageNormal.SetPixel(px, py, colAlpha)
                        Next
                    Next
                End If
            End If

            '横
            If ViewerState.SearchEnd <> ViewerState.SelectedIndex Then
                ' A horizontal offset clears the columns to its left. Without one, the columns
                ' right of the content width are cleared. Both start at row offsetY.
                If offsetX > 0 Then
                    For qx = 0 To offsetX - 1
                        For qy = offsetY To (ViewerState.PreviousIndex - 1)
                            ViewerState.ImageNormal.SetPixel(qx, qy, colAlpha)
                        Next
                    Next
                End If
                If ViewerState.SearchEnd <> ViewerState.SelectedIndex Then
                    If offsetX = 0 Then
                        For qx = ViewerState.SearchEnd To (ViewerState.SelectedIndex - 1)
                            For qy = offsetY To (ViewerState.PreviousIndex - 1)
                                ViewerState.ImageNormal.SetPixel(qx, qy, colAlpha)
                            Next
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub
    Private Sub Noop()
    End Sub
    Private Sub RecalculateLayout()

        ' Skipped while ClickCount is 1 or more, so the flags and pan values stay untouched during
        ' that state.
        If ViewerState.ClickCount >= 1 Then Exit Sub

        ViewerState.IsPointerMoved = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsCursorWrapped = False

        ' The pan limit is FilterMode / 3.2, raised to at least BlinkRate. For example,
        ' FilterMode=1600 gives 500.
        Dim cosa As Integer = CInt(ViewerState.FilterMode / 3.2)
        If cosa < ViewerState.BlinkRate Then
            cosa = ViewerState.BlinkRate
        End If

        Dim oldW As Integer = CInt(ViewerState.PanX)
        Dim oldH As Integer = CInt(ViewerState.PanY)
        ' Scales both pan values by the same factor so the larger one equals the limit and their
        ' ratio is kept: PanX=800, PanY=600 with limit 500 become 500 and 375.
        If ViewerState.PanX >= ViewerState.PanY Then
            If ViewerState.PanX > cosa Then
                Dim n As Integer = CInt(ViewerState.PanX)
                ViewerState.PanX = ViewerState.PanX / n * cosa
                ViewerState.PanY = ViewerState.PanY / n * cosa
            End If
        ElseIf ViewerState.PanY > cosa Then
            Dim n As Integer = CInt(ViewerState.PanY)
            ViewerState.PanX = ViewerState.PanX / n * cosa
            ViewerState.PanY = ViewerState.PanY / n * cosa
        End If


        ' Zoom position is the content size less the pan and a 16-pixel margin, so it depends on
        ' the rescaled pan above.
        ViewerState.ZoomX = ViewerState.SearchEnd - ViewerState.PanX - 16
        ViewerState.ZoomY = ViewerState.ReplaceCount - ViewerState.PanY - 16

        UpdateViewerSize()

        '上で画面のサイズが更新されている

        CheckMaxWidth(CInt(ViewerState.ZoomY))

    End Sub
    ''' <summary>
    ''' When a refresh is requested, it runs only once at least one link-text value converts to
    ''' True; otherwise the request stays set and is checked again on the next tick.
    ''' </summary>
    Public Sub ProcessTick()
        If IsRefreshRequested Then
            If CBool(ViewerState.HelpLinkText) _
                Or CBool(ViewerState.EmptyLinkText) Or CBool(ViewerState.ManualLinkText) Then
                IsRefreshRequested = False

                ViewerState.LastAccess = Now
                ViewerState.IsAlwaysOnTop = True

                MenuItem55.Checked = False
                ViewerState.IsSubImageChecked = False
                ' The always-on-top flag is set while the viewer window itself is taken out of
                ' TopMost.
                ViewerState.ViewerWindowInstance.TopMost = False

                If ViewerState.IsActionQueued Then
                    ViewerState.IsActionQueued = False
                    ViewerState.ViewerWindowInstance.ToolWindow.Hide()
                    ViewerState.TimerInstance.Hide()
                End If

                ' RecalculateLayout must run before UpdateViewerSize and the JumpTo calls, because
                ' it sets the pan and zoom values they use.
                RecalculateLayout()

                UpdateViewerSize()
                AnimateCursorToImage()

                ' Both jumps pass the midpoints of their value pairs; the second call comes after
                ' the first.
                ViewerState.ColorPickerInstance.JumpTo(CInt(ViewerState.CurrentIndex / 2), CInt(ViewerState.TotalCount / 2))
                ViewerState.ColorPickerInstance.JumpTo(CInt(ViewerState.FilterMode / 2), CInt(ViewerState.FilterLevel / 2))


                If CBool(ViewerState.HelpLinkText) Or CBool(ViewerState.EmptyLinkText) Then
                    ' Static initialization runs once, on the first pass through this line, then
                    ' the value only toggles each time a help file is opened.
                    Static _browserOpened As Boolean = ViewerState.IsEnabled

                    ' A glowing border opens FirstUseChmAlias, otherwise a shown border opens
                    ' ManualChmName; with neither, nothing is opened.
                    If ViewerState.IsBorderGlowing Then
                        System.Diagnostics.Process.Start(ViewerState.FirstUseChmAlias)
                        _browserOpened = Not _browserOpened
                        Exit Sub
                    ElseIf ViewerState.IsBorderShown Then
                        System.Diagnostics.Process.Start(ViewerState.ManualChmName)
                        _browserOpened = Not _browserOpened
                        Exit Sub
                    End If

                ElseIf CBool(ViewerState.ManualLinkText) Then
                    System.Diagnostics.Process.Start(ViewerState.ManualTxtName)
                End If
                Exit Sub
            End If
        Else
            ' A loading cursor cancels a pending double click before it is checked.
            If ViewerState.IsCursorLoading Then _isDoubleClickPending = False

            ' The pending flag is not cleared here, so this branch repeats on every tick until
            ' other code clears it; Dormant is set even when one of the checks below returns
            ' early.
            If _isDoubleClickPending Then
                Dormant = True
                If ViewerState.IsExportOverwrite Then Return

                If ViewerState.IsCommandHidden Then Return

                If ColorTables.IsInverted Then Return

                ViewerState.ViewerWindowInstance.ImagesChanged = True
                ViewerState.IsRulerShown = False

                Return

            End If
        End If
    End Sub
End Class
