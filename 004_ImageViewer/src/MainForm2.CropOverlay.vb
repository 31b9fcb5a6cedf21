' Sizes the on-screen label fonts and draws a navigator overlay: a semi-transparent thumbnail of
' the image, a rectangle marking the part currently in view, and drag hints. ComputeLabelFonts
' shrinks font sizes step by step until measured label strings fit the given width and height, and
' stores the results in _menuFont and _captionFont. DrawCropOverlay maps the view rectangle into
' thumbnail pixels and draws it. It leaves the rectangle and thumbnail bounds in
' _boxLeft.._boxBottom and _cellColumn.._cellHover. UpdateDragPosition turns pointer movement into
' new ViewerState.ZoomX/ZoomY values, clamped by a 64-pixel margin, and sets _isClamped, which the
' next DrawCropOverlay call shows as a navy inner pen in highlight mode.
Imports System.Drawing.Imaging

Partial Public Class MainForm2
    Inherits Form


    ''' <summary>
    ''' Picks _menuFont and _captionFont by trial. A size is derived from TotalCount and the height
    ''' of a reference glyph, and the label text is measured with it. While the text does not fit
    ''' the width w (capped at SelectedIndex) or half the height h, the divisor dako grows by 2 and
    ''' the size is derived again. When the size falls to 9 or below, the font falls back to
    ''' ViewerState.LabelFont.
    ''' </summary>
    Private Sub ComputeLabelFonts(ByVal zoomText As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        Static _cachedSelection As Integer = 0
        Static _cachedMode As Integer = 0
        Static _cacheSpanU As Integer = 0
        Static _cacheSpanV As Integer = 0
        Static _cachedFlag As Boolean = Not ViewerState.IsLabelItalic

        _cachedSelection = x
        _cachedMode = y
        _cacheSpanU = w
        _cacheSpanV = h
        _cachedFlag = ViewerState.IsLabelItalic

        ' When IsStartupShown is set, or IsLabelItalic is off (the final Else), no measuring
        ' happens and both fonts are LabelFont.
        If ViewerState.IsStartupShown Then
            _menuFont = ViewerState.LabelFont
            _captionFont = ViewerState.LabelFont
        Else
            If ViewerState.IsLabelItalic Then
                '★表示更新
                Dim measureGraphics As Graphics = Graphics.FromImage(ViewerState.ImageNormal)
                ' The height of one "■" in LabelFont is the reference unit; every derived size is
                ' scaled by 9 over this height.
                Dim S3 As SizeF = measureGraphics.MeasureString("■", ViewerState.LabelFont)

                ' Starting size for the menu font, e.g. TotalCount 600 and glyph height 20 give
                ' 600 / 15 / 20 * 9 = 18 points before LabelScale.
                Dim dakijoh As Single = (CSng(ViewerState.TotalCount / 15 / S3.Height * 9))

                ' Extra horizontal margin added to every measured width; it grows from 32 to 72
                ' when HistoryCursor is non-zero.
                Dim kai As Integer = 32
                If ViewerState.HistoryCursor <> 0 Then
                    kai = kai + 40 '傾斜文字入る時は拡大
                End If

                Dim dako As Integer = 10
                Dim dakif As String

                Dim daksf As Integer = h
                If daksf > ViewerState.TotalCount Then
                    daksf = ViewerState.TotalCount
                End If
                ' Scale applied to IconHover when reserving room, e.g. h 400 with IconHover height
                ' 25 gives 400 / 8 / 25 = 2, so 2 * 2 * IconHover.Width pixels are taken off the
                ' available width.
                Dim daks As Single = (CSng(daksf / 8 / ViewerState.IconHover.Height))

                dakif = " (" & Int(w) & "," & Int(h) & ")"

                ' The fixed "000" placeholders make the measured caption width independent of the
                ' real angle and opacity values; each part is dropped when its feature is
                ' inactive.
                Dim dakia6 As String = "  傾斜 +000 度"
                If ViewerState.HistoryCursor = 0 Then
                    dakia6 = ""
                End If
                Dim d7 As String = "  透明度 000 ％"
                If ViewerState.AlphaMax = 255 Then
                    d7 = ""
                End If
                Dim dakia As String
                ' With LayoutColumns 0 the zoom percentage is replaced by asterisks, and the angle
                ' and opacity parts are left out.
                If ViewerState.LayoutColumns <> 0 Then
                    dakia = "元型サイズ(" & ViewerState.LayoutColumns & "," & ViewerState.LayoutRows & ")" & "  拡大率" & zoomText & "%" & dakif & dakia6 & d7 & "...."
                Else
                    dakia = "元型サイズ(" & ViewerState.LayoutColumns & "," & ViewerState.LayoutRows & ")" & "  拡大率 ***.* %" & dakif & "...."
                End If

                ' True only when the pointer moved or fading is on, and neither a modifier nor a
                ' key is held; it selects the stricter fit test that also includes TooltipText.
                Dim flag1 As Boolean = (ViewerState.IsPointerMoved Or ViewerState.IsFadeEnabled) And (Not ViewerState.IsModifierDown And Not ViewerState.IsKeyDown)
                ' Width available for labels is w, capped at SelectedIndex.
                Dim dakiq As Integer = w
                If w > ViewerState.SelectedIndex Then
                    dakiq = ViewerState.SelectedIndex
                End If
                Dim s As SizeF
                Dim s2 As SizeF
                ' Each Continue Do restarts this loop with dako two larger; reaching Exit Do means
                ' the current _menuFont fit or was replaced by LabelFont.
                Do
                    dako = dako + 2
                    dakif = ViewerState.FilterName & " (" & ViewerState.LabelSeed & ")"
                    ' The font is rebuilt at the top of every pass, so the dakijoh lowered before
                    ' a Continue Do takes effect here.
                    _menuFont = New Font(DefaultFont.Name, dakijoh * ViewerState.LabelScale)
                    s = measureGraphics.MeasureString(ViewerState.FilterName, _menuFont)
                    s2 = measureGraphics.MeasureString(dakif & ViewerState.TooltipText, _menuFont)
                    ' A label taller than half of h forces a smaller size; with TotalCount 600 and
                    ' glyph height 20, dako 14 gives 600 / 14 / 20 * 9 ≈ 19.3, and sizes keep
                    ' falling until dako reaches 30, where the value is 9.
                    If s.Height > h / 2 Then
                        dakijoh = (CSng((ViewerState.TotalCount / dako) / S3.Height * 9))
                        _captionFont = New Font(DefaultFont.Name, dakijoh * ViewerState.LabelScale)
                        s = measureGraphics.MeasureString(dakia, _captionFont)

                        If dakijoh > 9 Then
                            Continue Do
                        End If
                    End If
                    ' A large selection (at least three quarters of SelectedIndex wide or four
                    ' fifths of PreviousIndex tall) while flag1 holds is checked against the
                    ' longer text that includes TooltipText.
                    If (dakiq >= ViewerState.SelectedIndex / 4 * 3 Or h >= ViewerState.PreviousIndex / 5 * 4) And flag1 Then
                        ' Fits when the width left after the scaled icons still exceeds the text
                        ' width plus kai; otherwise the size is lowered.
                        If dakiq - (ViewerState.IconHover.Width * daks * 2) <= s2.Width + kai Then
                            dakijoh = (CSng((ViewerState.TotalCount / dako) / S3.Height * 9))
                            If dakijoh > 9 Then
                                Continue Do
                            End If
                            ' No size above 9 fits, so the base LabelFont is used instead of a
                            ' tiny derived font.
                            _menuFont = ViewerState.LabelFont
                        End If
                    Else
                        ' Otherwise the name-and-seed text is checked first, only when the
                        ' selection is at least a quarter of the view in either direction. This
                        ' check derives its size from PreviousIndex, unlike the others.
                        s = measureGraphics.MeasureString(dakif, _menuFont)
                        If dakiq >= ViewerState.SelectedIndex / 4 Or h >= ViewerState.PreviousIndex / 4 Then
                            If dakiq - (ViewerState.IconHover.Width * daks * 2) <= s.Width + kai And s.Height < h / 2 Then
                                dakijoh = (CSng((ViewerState.PreviousIndex / dako) / S3.Height * 9))
                                _menuFont = New Font(DefaultFont.Name, dakijoh * ViewerState.LabelScale)
                                s = measureGraphics.MeasureString(dakif, _menuFont)
                                If dakijoh > 9 Then
                                    Continue Do
                                End If
                                _menuFont = ViewerState.LabelFont
                            End If
                        End If
                        ' The filter name alone must also fit; the same shrink-or-fallback rule
                        ' applies.
                        s = measureGraphics.MeasureString(ViewerState.FilterName, _menuFont)
                        If dakiq - (ViewerState.IconHover.Width * daks * 2) <= s.Width + kai And s.Height < h / 2 Then
                            dakijoh = (CSng((ViewerState.TotalCount / dako) / S3.Height * 9))
                            _menuFont = New Font(DefaultFont.Name, dakijoh * ViewerState.LabelScale)
                            s = measureGraphics.MeasureString(ViewerState.FilterName, _menuFont)
                            If dakijoh > 9 Then
                                Continue Do
                            End If
                            _menuFont = ViewerState.LabelFont
                        End If

                    End If
                    Exit Do
                Loop
                ' The caption loop starts over at dako 10, with a size one point larger than
                ' TotalCount / 10 would give.
                dakijoh = CSng(ViewerState.TotalCount / 10 / S3.Height * 9 + 1)
                dako = 10
                Dim dakik As Integer = w
                If dakik > ViewerState.SelectedIndex Then
                    dakik = ViewerState.SelectedIndex
                End If
                Do
                    dako = dako + 2

                    _captionFont = New Font(DefaultFont.Name, dakijoh * ViewerState.LabelScale)
                    Dim ss2 As SizeF = measureGraphics.MeasureString(dakia, _captionFont)
                    ' s still holds the last measurement from the menu-font loop on the first
                    ' pass, so a menu label taller than half of h also makes the caption shrink.
                    If s.Height > h / 2 Then
                        dakijoh = (CSng((ViewerState.TotalCount / dako) / S3.Height * 9))
                        _captionFont = New Font(DefaultFont.Name, dakijoh * ViewerState.LabelScale)
                        s = measureGraphics.MeasureString(dakia, _captionFont)

                        If dakijoh > 9 Then
                            Continue Do
                        End If
                    End If

                    ' The caption (dakia) must fit the capped width minus the icons and kai; if it
                    ' never fits above size 9, LabelFont is used.
                    If dakik - (ViewerState.IconHover.Width * daks * 2) <= ss2.Width + kai Then
                        dakijoh = (CSng((ViewerState.TotalCount / dako) / S3.Height * 9))
                        _captionFont = New Font(DefaultFont.Name, dakijoh * ViewerState.LabelScale)
                        s = measureGraphics.MeasureString(dakia, _captionFont)
                        If dakijoh > 9 Then
                            Continue Do
                        End If
                        _captionFont = ViewerState.LabelFont
                    End If
                    Exit Do
                Loop

            Else
                _menuFont = ViewerState.LabelFont
                _captionFont = ViewerState.LabelFont

            End If
        End If

    End Sub


    ''' <summary>
    ''' Draws the navigator onto ga: the thumbnail frame, the scaled bitmap g at reduced opacity,
    ''' the view rectangle and arrow hints. Inputs x, y are the image offset and w, h its displayed
    ''' size. Any exception inside the drawing block is caught and dropped, so the overlay may be
    ''' partly drawn.
    ''' </summary>
    Private Sub DrawCropOverlay(ByRef ga As Graphics, ByRef g As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        Dim 左0 As Integer = 0
        Dim 右0 As Integer = 0
        Dim 上0 As Integer = 0
        Dim 下0 As Integer = 0

        ' Zeroed first, so an early exit leaves an empty box that later hit tests cannot match.
        _boxLeft = 0
        _boxTop = 0
        _boxRight = 0
        _boxBottom = 0
        _cellColumn = 0
        _cellIndex = 0
        _cellSelected = 0
        _cellHover = 0

        ' A zero display size would divide by zero below, so nothing is drawn.
        If w = 0 Or h = 0 Then
            Exit Sub
        End If
        '-----------------------------------------
        '表示枠のマウス座標に対応するズーム画像座標の保持

        Dim dakiw As Integer = ViewerState.SelectedIndex
        Dim dakih As Integer = ViewerState.PreviousIndex

        ' View edges expressed as fractions of the image's longer displayed side. E.g. x = -500
        ' with w = 4000 gives _cropScaleX = 0.125, so the view starts one eighth into the image.
        If g.Width >= g.Height Then
            _cropScaleX = (0 - x) / w
            _cropOffsetX = (dakiw - x) / w
            _cropScaleY = (0 - y) / w
            _cropOffsetY = (dakih - y) / w
        Else
            '図短辺基準
            _cropScaleX = (0 - x) / h
            _cropOffsetX = (dakiw - x) / h
            _cropScaleY = (0 - y) / h
            _cropOffsetY = (dakih - y) / h

        End If

        '-----------------------------------------

        Dim ニュー倍率 As Integer = 200
        ' Length in pixels of the thumbnail's longer side, derived from the view size. E.g. 1600 x
        ' 900 gives 200 * 900 / 800 = 225. The Integer assignment rounds the result.
        If ViewerState.SelectedIndex >= ViewerState.PreviousIndex Then
            ニュー倍率 = ニュー倍率 * ViewerState.PreviousIndex / 800

        Else
            ニュー倍率 = ニュー倍率 * ViewerState.SelectedIndex / 1280

        End If
        Dim dakiw_h As Integer
        Dim dakih_h As Integer
        ' The longer image side maps to ニュー倍率 and the shorter side keeps the aspect ratio. A 4000
        ' x 3000 bitmap gives 225 x 169.
        If g.Width >= g.Height Then
            dakiw_h = ニュー倍率 / g.Width * g.Width
            dakih_h = ニュー倍率 / g.Width * g.Height
        Else
            '図短辺基準
            dakiw_h = ニュー倍率 / g.Height * g.Width
            dakih_h = ニュー倍率 / g.Height * g.Height
        End If
        ' Full thumbnail width and height are stored here before the next lines halve them.
        _captionHeight = dakiw_h
        _menuHeight = dakih_h

        ' Centre point of the thumbnail; the thumbnail spans centre ± half size on each axis.
        Dim dakicw As Integer = ViewerState.SearchEnd / 2 + ViewerState.SearchHits
        Dim dakich As Integer = ViewerState.ReplaceCount / 4 + ViewerState.SearchStart
        ' Integer assignment rounds halves to even, so 225 / 2 gives 112 and 169 / 2 gives 84.
        dakiw_h = dakiw_h / 2
        dakih_h = dakih_h / 2

        ' Fractions times the thumbnail size, offset by the thumbnail's top-left corner, give the
        ' view rectangle in screen pixels. E.g. 0.125 * 225 ≈ 28 pixels right of the thumbnail's
        ' left edge.
        Dim 左 As Integer = _cropScaleX * ニュー倍率 + (dakicw - dakiw_h)
        Dim 右 As Integer = _cropOffsetX * ニュー倍率 + (dakicw - dakiw_h)
        Dim 上 As Integer = _cropScaleY * ニュー倍率 + (dakich - dakih_h)
        Dim 下 As Integer = _cropOffsetY * ニュー倍率 + (dakich - dakih_h)
        '-----------------------------------------
        If ViewerState.HistoryCursor = 0 Then
            ' Outside highlight mode, the overlay is skipped (box stays zero) when any edge of the
            ' rectangle lies outside ZoomX..ZoomX+PanX or ZoomY..ZoomY+PanY.
            If Not _highlightMode Then
                'もし画面内に表示できないなら
                'ヨコ
                If 左 < ViewerState.ZoomX + 0 Then
                    Exit Sub
                End If
                If 右 > ViewerState.ZoomX + ViewerState.PanX - 0 Then
                    Exit Sub
                End If
                'タテ
                If 上 < ViewerState.ZoomY + 0 Then
                    Exit Sub
                End If
                If 下 > ViewerState.ZoomY + ViewerState.PanY - 0 Then
                    Exit Sub
                End If
            End If

            ' The view rectangle is clipped to the thumbnail, so a view larger than the image
            ' draws as the whole thumbnail.
            If 左 < dakicw - dakiw_h Then
                左 = dakicw - dakiw_h
            End If
            If 右 > dakicw + dakiw_h Then
                右 = dakicw + dakiw_h
            End If

            If 上 < dakich - dakih_h Then
                上 = dakich - dakih_h
            End If
            If 下 > dakich + dakih_h Then
                下 = dakich + dakih_h
            End If
        End If

        ' _isDrawing is set before drawing begins; the two ViewerState flags are cleared on every
        ' call that gets this far.
        ViewerState.IsRulerShown = False
        ViewerState.IsSmoothed = False
        _isDrawing = True
        Try
            Dim pn As Pen = New Pen(Color.Black)
            Dim pr As Pen = New Pen(Color.White)

            ' Highlight mode swaps black/white for red/yellow, and the inner pen turns navy while
            ' UpdateDragPosition reports a clamped position.
            If _highlightMode Then
                pn = New Pen(Color.Red)
                pr = New Pen(Color.Yellow)

                If _isClamped Then
                    pr = New Pen(Color.Navy)
                End If
            End If
            Dim モザイク色 As SolidBrush

            モザイク色 = New SolidBrush(Color.FromArgb(80, 255, 255, 255))
            If ViewerState.HistoryCursor = 0 Then
                ' Each outline is drawn twice, one pixel apart in contrasting pens, so it stays
                ' visible on both dark and light images.
                ga.DrawRectangle(pn, dakicw - dakiw_h, dakich - dakih_h, dakiw_h + dakiw_h, dakih_h + dakih_h)
                ga.DrawRectangle(pr, dakicw - dakiw_h - 1, dakich - dakih_h - 1, dakiw_h + dakiw_h + 2, dakih_h + dakih_h + 2)

                ' The view area gets a translucent white wash (alpha 80) before its own double
                ' outline.
                ga.FillRectangle(モザイク色, 左, 上, 右 - 左, 下 - 上)
                ga.DrawRectangle(pn, 左 - 1, 上 - 1, 右 - 左 + 2, 下 - 上 + 2)
                ga.DrawRectangle(pr, 左, 上, 右 - 左, 下 - 上)


                ' Box fields hold the view rectangle and the cell fields hold the thumbnail
                ' bounds: left, top, right, bottom.
                _boxLeft = 左
                _boxTop = 上
                _boxRight = 右
                _boxBottom = 下
                _cellColumn = dakicw - dakiw_h
                _cellIndex = dakich - dakih_h
                _cellSelected = dakicw + dakiw_h
                _cellHover = dakich + dakih_h

                ' Two 10-pixel yellow dots mark the left edge of the view rectangle, at its top
                ' and bottom.
                If ViewerState.IsCursorWrapped Then
                    ga.FillEllipse(Brushes.Yellow, 左, 上, 10, 10)
                    ga.FillEllipse(Brushes.Yellow, 左, 下 - 10, 10, 10)
                End If

            Else

                ' With a non-zero HistoryCursor, the view's corners (0,0) and (SelectedIndex,
                ' PreviousIndex) are mapped around the thumbnail centre instead of using the
                ' fractions.
                MapCoordinates(0, 0, dakicw, dakich, 左0, 上0)
                MapCoordinates(ViewerState.SelectedIndex, ViewerState.PreviousIndex, dakicw, dakich, 右0, 下0)

                ' Mapped corners are clipped to the SourceMin/SourceMax bounds.
                If 左0 < SourceMinX Then
                    左0 = SourceMinX
                End If
                If 上0 < SourceMinY Then
                    上0 = SourceMinY
                End If
                If 右0 > SourceMaxX Then
                    右0 = SourceMaxX
                End If
                If 下0 > SourceMaxY Then
                    下0 = SourceMaxY
                End If
                ' The mapped view and the source bounds each get a translucent fill and a double
                ' outline.
                ga.FillRectangle(モザイク色, 左0, 上0, 右0 - 左0, 下0 - 上0)
                ga.DrawRectangle(pn, 左0 - 1, 上0 - 1, 右0 - 左0 + 2, 下0 - 上0 + 2)
                ga.DrawRectangle(pr, 左0, 上0, 右0 - 左0, 下0 - 上0)

                '-----------------
                ga.DrawRectangle(pn, SourceMinX - 1, SourceMinY - 1, SourceMaxX - SourceMinX + 2, SourceMaxY - SourceMinY + 2)
                ga.DrawRectangle(pr, SourceMinX, SourceMinY, SourceMaxX - SourceMinX, SourceMaxY - SourceMinY)
                ga.FillRectangle(モザイク色, SourceMinX, SourceMinY, SourceMaxX - SourceMinX, SourceMaxY - SourceMinY)


                _boxLeft = 左0
                _boxTop = 上0
                _boxRight = 右0
                _boxBottom = 下0
                _cellColumn = dakicw - dakiw_h
                _cellIndex = dakich - dakih_h
                _cellSelected = dakicw + dakiw_h
                _cellHover = dakich + dakih_h

            End If


            ' The colour matrix only changes alpha (Matrix33): 100/255 ≈ 0.39 normally, 150/255 ≈
            ' 0.59 in highlight mode.
            Dim ゲジ1 As New ImageAttributes
            Dim m As New ColorMatrix
            Dim dakic As New Rectangle(dakicw - dakiw_h, dakich - dakih_h, dakiw_h + dakiw_h, dakih_h + dakih_h)
            If ViewerState.HistoryCursor = 0 Then
                ' A grey backing (alpha 100) under the faded thumbnail keeps it readable on bright
                ' images.
                Dim brush As New SolidBrush(Color.FromArgb(100, 100, 100, 100))
                ga.FillRectangle(brush, dakic)
            End If

            m.Matrix33 = 100 / 255 '透明度
            If _highlightMode Then
                m.Matrix33 = 150 / 255 '透明度
            End If
            ゲジ1.SetColorMatrix(m)
            If ViewerState.HistoryCursor = 0 Then
                ' The whole bitmap g is scaled into the thumbnail rectangle through the alpha-only
                ' attributes.
                ga.DrawImage(g, dakic, 0, 0, g.Width, g.Height, GraphicsUnit.Pixel, ゲジ1)
            Else
                ' ComputeRotatedCorners fills _imagePoints and _outlinePoints from the half sizes
                ' and centre. DrawImage with a point array maps the source rectangle onto the
                ' parallelogram those points describe.
                ComputeRotatedCorners(dakiw_h, dakih_h, dakicw, dakich)
                Dim dakicP As Rectangle = New Rectangle(0, 0, g.Width, g.Height)
                ga.DrawImage(ViewerState.ImageHover, _imagePoints, dakicP, GraphicsUnit.Pixel, ゲジ1)
                ga.DrawLines(Pens.White, _outlinePoints)
            End If


            ' The two-line "drag here" hint is centred on the thumbnail; its size is measured with
            ' the 30-point font (times LabelScale).
            Dim dakis As String = " ここを" & vbCrLf & "ドラッグ"
            Dim dakio As New Font(ViewerState.LabelFont.Name, 30 * ViewerState.LabelScale)
            Dim dakiX As Integer = (_cellSelected + _cellColumn) / 2
            Dim dakiy As Integer = (_cellHover + _cellIndex) / 2


            Dim shadowCol As New SolidBrush(Color.White)
            Dim charCol As New SolidBrush(Color.Black)
            Dim dakiSize As SizeF = ga.MeasureString(dakis, dakio)
            ' Measured half-size is subtracted so the text's centre, not its top-left corner,
            ' lands on the thumbnail centre.
            dakiX = dakiX - (dakiSize.Width / 2)
            dakiy = dakiy - (dakiSize.Height / 2)


            '枠作り
            If Not _highlightMode Then
                ' Static, so the value survives between calls. Each call outside highlight mode
                ' flips it, and the box fill alternates yellow and orange at the rate the overlay
                ' is redrawn.
                Static _blinkState As Boolean = False

                '点滅なので一定時間ごとに色反転
                _blinkState = Not _blinkState
                Dim aoG記号黄色 As Color = Color.Yellow
                If _blinkState Then
                    aoG記号黄色 = Color.Orange
                End If
                ' Alpha 100 keeps the blinking fill translucent over the view rectangle.
                aoG記号黄色 = System.Drawing.Color.FromArgb(100, aoG記号黄色.R, aoG記号黄色.G, aoG記号黄色.B)
                ga.FillRectangle(New SolidBrush(aoG記号黄色), _boxLeft, _boxTop, _boxRight - _boxLeft, _boxBottom - _boxTop)

            End If

            ' The hint text is only drawn when IsPreview is set.
            If ViewerState.IsPreview Then
                DrawTextOutline(ga, dakis, dakio, shadowCol, charCol, dakiX, dakiy, 3)
            End If

            charCol = New SolidBrush(Color.Yellow)
            ' Outside highlight mode, cyan arrows sit at the midpoints of the thumbnail edges. An
            ' arrow pair is drawn only when that side is more than twice the arrow's size, so the
            ' arrows never overlap.
            If Not _highlightMode Then
                charCol = New SolidBrush(Color.Cyan)
                dakis = "↑"
                dakiSize = ga.MeasureString(dakis, dakio)
                If _cellHover - _cellIndex > dakiSize.Height * 2 Then
                    '上下スペースあるなら
                    dakis = "↑"
                    dakiX = ((_cellSelected + _cellColumn) / 2) - dakiSize.Width / 2
                    dakiy = _cellIndex
                    DrawThickTextOutline(ga, dakis, dakio, shadowCol, charCol, dakiX, dakiy, 2)

                    dakis = "↓"
                    dakiX = ((_cellSelected + _cellColumn) / 2) - dakiSize.Width / 2
                    dakiy = _cellHover - dakiSize.Height
                    DrawThickTextOutline(ga, dakis, dakio, shadowCol, charCol, dakiX, dakiy, 2)
                End If
                If _cellSelected - _cellColumn > dakiSize.Width * 2 Then
                    '左右スペースあるなら
                    dakis = "←"
                    dakiX = _cellColumn
                    dakiy = ((_cellHover + _cellIndex) / 2) - dakiSize.Height / 2
                    DrawThickTextOutline(ga, dakis, dakio, shadowCol, charCol, dakiX, dakiy, 2)

                    dakis = "→"
                    dakiX = _cellSelected - dakiSize.Width
                    dakiy = ((_cellHover + _cellIndex) / 2) - dakiSize.Height / 2
                    DrawThickTextOutline(ga, dakis, dakio, shadowCol, charCol, dakiX, dakiy, 2)
                End If
            Else
                shadowCol = New SolidBrush(Color.Orange)

                ' In highlight mode, smaller 15-point yellow arrows with an orange outline are
                ' placed on the view rectangle's edges instead of the thumbnail's.
                dakio = New Font(ViewerState.LabelFont.Name, 15 * ViewerState.LabelScale)
                dakis = "↑"
                dakiSize = ga.MeasureString(dakis, dakio)
                If _boxBottom - _boxTop > dakiSize.Height * 2 Then
                    '上下スペースあるなら
                    dakis = "↑"
                    dakiX = ((_boxRight + _boxLeft) / 2) - dakiSize.Width / 2
                    dakiy = _boxTop
                    DrawThickTextOutline(ga, dakis, dakio, shadowCol, charCol, dakiX, dakiy, 2)

                    dakis = "↓"
                    dakiX = ((_boxRight + _boxLeft) / 2) - dakiSize.Width / 2
                    dakiy = _boxBottom - dakiSize.Height
                    DrawThickTextOutline(ga, dakis, dakio, shadowCol, charCol, dakiX, dakiy, 2)
                End If
                If _boxRight - _boxLeft > dakiSize.Width * 2 Then
                    '左右スペースあるなら
                    dakis = "←"
                    dakiX = _boxLeft
                    dakiy = ((_boxBottom + _boxTop) / 2) - dakiSize.Height / 2
                    DrawThickTextOutline(ga, dakis, dakio, shadowCol, charCol, dakiX, dakiy, 2)

                    dakis = "→"
                    dakiX = _boxRight - dakiSize.Width
                    dakiy = ((_boxBottom + _boxTop) / 2) - dakiSize.Height / 2
                    DrawThickTextOutline(ga, dakis, dakio, shadowCol, charCol, dakiX, dakiy, 2)
                End If

            End If


            ' A final thick outline (3 px) with a 1 px inner line marks the view rectangle:
            ' red/yellow in highlight mode, white/cyan otherwise.
            pn = New Pen(Color.Red, 3)
            pr = New Pen(Color.Yellow, 1)
            If Not _highlightMode Then
                pn = New Pen(Color.White, 3)
                pr = New Pen(Color.Cyan, 1)

            End If
            ga.DrawRectangle(pn, _boxLeft, _boxTop, _boxRight - _boxLeft, _boxBottom - _boxTop)
            ga.DrawRectangle(pr, _boxLeft, _boxTop, _boxRight - _boxLeft, _boxBottom - _boxTop)

            ' Whatever branch ran, the fields end holding the rectangle from the fraction mapping
            ' and the thumbnail bounds; the mapped 左0..下0 values are only used while drawing.
            _boxLeft = 左
            _boxTop = 上
            _boxRight = 右
            _boxBottom = 下
            _cellColumn = dakicw - dakiw_h
            _cellIndex = dakich - dakih_h
            _cellSelected = dakicw + dakiw_h
            _cellHover = dakich + dakih_h
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Converts the pointer position into new ZoomX/ZoomY values. posX and posY arrive as Object,
    ''' so the subtractions below are late-bound.
    ''' </summary>
    Private Sub UpdateDragPosition(ByVal posX As Object, ByVal posY As Object)
        ' Pointer travel since the stored origins.
        Dim changeX As Integer = posX - _dragOriginX
        Dim changeY As Integer = posY - _columnWidth
        Dim w As Integer = 64
        ' Pointer travel in thumbnail pixels is scaled by PanX over the anchor span and moved in
        ' the opposite direction from the stored base. E.g. a 45 px move over a 225 px span with
        ' PanX 4000 shifts ZoomX by 800.
        Dim dakiX As Double = _dragBaseX - (changeX / (_anchorMaxX - _anchorMinX)) * ViewerState.PanX
        Dim dakiy As Double = _columnCount - (changeY / (_anchorMaxY - _anchorMinY)) * ViewerState.PanY

        ' Cleared on every call, so _isClamped only reports whether this latest position needed
        ' clamping.
        _isClamped = False
        ' ZoomX may not exceed SelectedIndex - 64. E.g. with SelectedIndex 1600, 1700 becomes
        ' 1536.
        If ViewerState.SelectedIndex - w < dakiX Then
            dakiX = ViewerState.SelectedIndex - w
            _isClamped = True
        End If
        ' ZoomX + PanX must stay at least 64. This check runs second, so it wins when both limits
        ' conflict.
        If dakiX + ViewerState.PanX < 0 + w Then
            dakiX = -ViewerState.PanX + w
            _isClamped = True
        End If
        If ViewerState.PreviousIndex - w < dakiy Then
            dakiy = ViewerState.PreviousIndex - w
            _isClamped = True
        End If
        If dakiy + ViewerState.PanY < 0 + w Then
            dakiy = -ViewerState.PanY + w
            _isClamped = True
        End If

        ' The clamped values become the new zoom position, which DrawCropOverlay's visibility
        ' check reads on its next call.
        ViewerState.ZoomX = dakiX
        ViewerState.ZoomY = dakiy
    End Sub

End Class
