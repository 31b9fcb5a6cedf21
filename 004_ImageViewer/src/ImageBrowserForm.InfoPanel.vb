' Draws the text overlays of the image browser: a seven-row info panel for one picture entry,
' file-name captions wrapped to fit a grid cell with a dark outline, and a debug readout on
' _canvasBitmap. It also handles the back button, which returns to the viewer window, and keeps a
' histogram of the time between calls. The panel and the captions read ViewerState for fonts and
' entries. ViewerState.IsExportConfirmed switches both from the default layout to one aligned to a
' grid of sixth-width cells on SecondPictureBox. Font sizes are 9 points times
' ViewerState.LabelScale, divided by DisplayScale or a value derived from it.
Partial Public Class ImageBrowserForm
    Inherits System.Windows.Forms.Form

    Sub CheckStartNumber()
        If FrameIndex = 7 Then
            Dim dummy As Integer
            dummy = 0
        End If
    End Sub

    ''' <summary>
    ''' Draws the panel on the given Graphics, which must convert to Graphics. It draws nothing
    ''' unless the form is active and unlocked, export-confirmed or audio mode is on, and
    ''' CurrentIndex lies within PictureEntries.
    ''' </summary>
    Private Sub DrawInfoPanel(ByVal graphicsObject As Object)
        ' The stamp is set before any early exit, so it changes even when no panel is drawn.
        FlashStartTime = Now
        If IsActive = False Then Exit Sub
        If _isLocked = True Then Exit Sub
        If ViewerState.IsExportConfirmed = False And ViewerState.IsAudioOn = False Then Exit Sub
        Dim checkIndex As Integer = CurrentIndex
        If checkIndex < 0 Or checkIndex >= ViewerState.PictureEntries.Length Then Exit Sub
        Dim gr As Graphics
        gr = graphicsObject
        ' Example: LabelScale 1 and DisplayScale 1.5 give a 6-point font.
        Dim f As New System.Drawing.Font(ViewerState.LabelFont.Name, 9 * ViewerState.LabelScale / DisplayScale)
        Dim A文字 As String
        Dim B文字 As String
        A文字 = "作成日時_"
        B文字 = "2010/12/11"
        Dim strf As System.Drawing.SizeF
        ' a幅 is the width of the label column: each value is drawn a幅 to the right of its label.
        strf = gr.MeasureString(A文字, f)
        Dim a幅 As Integer
        a幅 = CType(strf.Width, Integer)
        Dim a幅33 As Integer
        a幅33 = 7 / DisplayScale
        Dim a高さ As Integer
        a高さ = (16 / DisplayScale)
        ' The row height is the measured text height plus one pixel, which replaces the scaled
        ' value set just above.
        a高さ = strf.Height + 1
        ' From here strf holds the panel's content width, measured from a sample full-width
        ' string. Every fit test below compares against it.
        strf = gr.MeasureString("作成日時＿２０１２／０１／０１", f)

        Dim a右 As Integer
        Dim a下 As Integer
        ' By default the panel is centred horizontally on _canvasBitmap and placed above its
        ' vertical middle by a fixed offset.
        a右 = _canvasBitmap.Width / 2 - strf.Width / 2 - (a幅33 * 0 * 0) - 2
        a下 = _canvasBitmap.Height / 2 - strf.Height / 2 * 3 + 30 - 9 - 3 - 2

        Dim l1 As Integer

        ' In export mode the panel starts a twelfth of the box width left of _anchorX. Its top
        ' snaps to the cell below the pointer: width 600 gives l1 = 100, and _lastPointY 250 gives
        ' Int(2.5)*100 + 100 = 300.
        If ViewerState.IsExportConfirmed = True Then
            a右 = _anchorX - SecondPictureBox.Width / 12 - a幅33
            l1 = Int(SecondPictureBox.Width / 6)
            a下 = Int(_lastPointY / l1) * l1 + l1
        End If

        If ViewerState.IsExportConfirmed = True Then
            ' Keeps the panel inside the box horizontally: first shift it left of the right edge,
            ' then floor at 0, so the left edge wins when the panel is wider than the box.
            If a右 + strf.Width + a幅33 * 2 > SecondPictureBox.Width Then
                a右 = SecondPictureBox.Width - strf.Width - a幅33 * 2
            End If
            If a右 < 0 Then
                a右 = 0
            End If

            ' If eight rows would run past the bottom, the panel moves up by one cell, its own
            ' height and two margins, so it sits above the cell instead.
            If a下 + a高さ * 8 > SecondPictureBox.Height Then
                a下 = a下 - l1 * 1 - a高さ * 8 - a幅33 * 2
            End If
        End If
        gr.FillRectangle(Brushes.Black, a右 - a幅33, a下 - a幅33 + a高さ, strf.Width + a幅33 * 2, a高さ * 8)


        ' In export mode the selected image is shown, otherwise the current one. The index is then
        ' clamped to the last entry of both FilePaths and PictureEntries.
        Dim idx As Integer
        idx = CurrentIndex
        If ViewerState.IsExportConfirmed = True Then idx = SelectedImageIndex
        If idx >= FilePaths.Length Then idx = FilePaths.Length - 1
        If idx >= ViewerState.PictureEntries.Length Then idx = ViewerState.PictureEntries.Length - 1
        Dim 黄色 As System.Drawing.SolidBrush
        Dim 黄色2 As System.Drawing.SolidBrush
        ' Each of the seven rows gets new label (黄色) and value (黄色2) brushes that start as Snow
        ' and are disposed at the end of the pass.
        For l = 0 To 6
            黄色 = New System.Drawing.SolidBrush(Color.Snow)
            黄色2 = New System.Drawing.SolidBrush(Color.Snow)
            Select Case l
                Case 0 'タグ
                    A文字 = "" & ViewerState.PictureEntries(idx).FileName
                    B文字 = ""
                    Dim フルパス As String
                    フルパス = "c:\aaa\bbb\" & ViewerState.PictureEntries(idx).FileName
                    If ViewerState.PictureEntries(idx).LinkedFileName <> "" Then
                        フルパス = "c:\aaa\bbb\" & ViewerState.PictureEntries(idx).LinkedFileName
                        黄色.Color = Color.Yellow
                    End If
                    Dim Iファイル名なしパ, Iファイル名, Iパス As String
                    Iファイル名なしパ = IO.Path.GetFileNameWithoutExtension(フルパス)
                    Iファイル名 = IO.Path.GetExtension(フルパス)
                    Iパス = Iファイル名なしパ & Iファイル名
                    Dim Ssize As System.Drawing.SizeF
                    A文字 = Iパス
                    Ssize = gr.MeasureString(A文字, f)

                    ' Shortens the base name one character at a time, writing it as base + "～" +
                    ' extension, until it measures narrower than the panel. Setting i to 0 before
                    ' the decrement ends the loop. Example: "holiday.jpg" too wide →
                    ' "holida～.jpg", then "holid～.jpg", and so on.
                    If Ssize.Width > strf.Width Then
                        Dim i As Integer = Len(Iファイル名なしパ)
                        Do While i >= 1
                            A文字 = Mid(Iファイル名なしパ, 1, i) & "～" & Iファイル名
                            Ssize = gr.MeasureString(A文字, f)
                            If Ssize.Width < strf.Width Then
                                i = 0
                            End If
                            i = i - 1
                        Loop
                    End If
                    ' A zero width or height greys the name. Row 2 shows "読み込みエラー" only when both
                    ' are zero.
                    If ViewerState.PictureEntries(idx).ImageWidth = "0" Or ViewerState.PictureEntries(idx).ImageHeight = "0" Then
                        黄色.Color = Color.Gray
                    End If
                Case 1 '種類
                    A文字 = "種類　"
                    B文字 = ExtensionList(idx)
                    ' The "－ － －" placeholder from ExtensionList greys the value.
                    If B文字 = "－ － －" Then
                        黄色2.Color = Color.Gray
                    End If
                Case 2 'サイズ
                    A文字 = "サイズ      "
                    B文字 = ViewerState.PictureEntries(idx).ImageWidth & "×" & ViewerState.PictureEntries(idx).ImageHeight
                    If B文字 = "0×0" Then
                        B文字 = "読み込みエラー"
                        黄色2.Color = Color.Yellow
                    End If
                Case 3 '作成日時
                    A文字 = "作成日時 "
                    ' Only the first ten characters of each date string are shown.
                    B文字 = Mid(ViewerState.PictureEntries(idx).CreatedDate, 1, 10)
                Case 4 '更新日時
                    A文字 = "更新日時 "
                    B文字 = Mid(ViewerState.PictureEntries(idx).ModifiedDate, 1, 10)
                Case 5 'tags
                    B文字 = ViewerState.PictureEntries(idx).Tags
                    If B文字 = "" Then
                        B文字 = "___"
                        黄色2.Color = Color.Gray
                    Else
                        Dim Ssize As System.Drawing.SizeF
                        Dim gfname, bfname As String
                        gfname = B文字
                        bfname = gfname
                        Ssize = gr.MeasureString(bfname, f)
                        ' Tags are fitted to the value column (strf.Width - a幅), not the whole
                        ' panel, because they are drawn a幅 to the right. The same shrinking loop
                        ' is used, without an extension.
                        If Ssize.Width > strf.Width - a幅 Then
                            Dim i As Integer = Len(gfname)
                            Do While i >= 1
                                B文字 = Mid(gfname, 1, i) & "～"
                                Ssize = gr.MeasureString(B文字, f)
                                If Ssize.Width < strf.Width - a幅 Then
                                    i = 0
                                End If
                                i = i - 1
                            Loop
                        End If
                    End If
                    A文字 = "タグ      "
                    Dim tagType As String
                    tagType = ViewerState.PictureEntries(idx).FileName
                    ' Names ending in ".gif" in any case, with at least one character before it,
                    ' get the "再生" label instead of "タグ".
                    If tagType <> "" Then
                        If Len(tagType) >= 5 AndAlso Strings.Right(tagType, 4).ToLower = ".gif" Then
                            A文字 = "再生      "
                        End If
                    End If

                Case 6 '評価
                    B文字 = ""
                    ' A rating of 3 gives "★★★" in yellow. Zero or below gives a grey "___".
                    Dim i As Integer = CType(ViewerState.PictureEntries(idx).Rating, Integer)
                    If i >= 1 Then
                        For ii = 1 To i
                            B文字 = B文字 + "★"
                        Next ii
                        黄色2.Color = Color.Yellow
                    Else
                        B文字 = "___"
                        黄色2.Color = Color.Gray
                    End If
                    A文字 = "評価     "
            End Select
            ' The row position advances before drawing, so the first row lands one row below the
            ' initial a下.
            a下 = a下 + a高さ
            gr.DrawString(A文字, f, 黄色, a右 + 0, a下 + 0)
            gr.DrawString(B文字, f, 黄色2, a右 + 0 + a幅, a下 + 0)
            黄色.Dispose()
            黄色2.Dispose()
        Next
        f.Dispose()


    End Sub


    ''' <summary>
    ''' Draws a file-name caption centred on gx. If the caption is wider than a cell it splits it
    ''' into two lines or shortens it with "～". It then appends _directoryPath as a further line and
    ''' outlines the text with black copies.
    ''' </summary>
    Private Sub DrawWrappedCaption(ByVal a文字 As String, ByVal gx As Integer, ByVal gy As Integer, ByVal 描画バッファー As Graphics, ByVal 黄色かどうか As Boolean)
        Dim 条件3 As Boolean = True
        ' a間隔 is half the cell width. In export mode it becomes SecondPictureBox.Width/12, which
        ' is half of the sixth-width cells used by DrawInfoPanel.
        Dim a間隔 As Single = ColorDepth / DisplayScale

        Dim g1 As String
        Dim b As Boolean = False
        If ViewerState.IsExportConfirmed = True Then
            gy = gy - 3
        End If
        If ViewerState.IsExportConfirmed = True Then
            a間隔 = SecondPictureBox.Width / 6 / 2
        End If
        Dim ext, baseName As String
        Dim dispText As Object
        Dim g文字 As String
        ' Path parsing can throw on invalid characters. In that case the whole string is treated
        ' as the base name with no extension.
        Try
            ext = IO.Path.GetExtension(a文字)
            baseName = System.IO.Path.GetFileNameWithoutExtension(a文字)
            dispText = IO.Path.GetFileName(a文字)

            g文字 = baseName
            g1 = ""
        Catch ex As Exception
            ext = ""
            baseName = a文字
            dispText = a文字

            g文字 = baseName
            g1 = ""
        End Try

        gy = gy + 1

        ' While closing, the full string is shown instead of only the file name.
        If _isClosing = True Then dispText = a文字

        ' The font divisor. In capture mode the If block below decides it: DisplayScale 0.25 gives
        ' 0.5 (square root) and DisplayScale 2 gives 4 (square).
        Dim 倍率 As Single = DisplayScale
        If IsCapturing = True Then 倍率 = 1
        If IsCapturing = True Then 倍率 = DisplayScale ^ 2
        If IsCapturing = True Then
            If DisplayScale < 1 Then
                倍率 = DisplayScale ^ 0.5
            Else
                倍率 = DisplayScale ^ 2
            End If
        End If


        Dim plus行間 As Integer = 0
        Dim f As New Font(ViewerState.LabelFont.Name, 9 * ViewerState.LabelScale / 倍率 + plus行間)
        If UseLargeLabel Then f.Dispose() : f = New Font(ViewerState.LabelFont.Name, 8.8 * ViewerState.LabelScale / 倍率 + plus行間)
        ' 文字色ブラシ、文字の影色ブラシ
        Dim 黒ブラシ As Brush = Brushes.Black
        Dim 文字色ブラシ As Brush = Brushes.Snow
        If 黄色かどうか = True Then
            文字色ブラシ = Brushes.Yellow
        End If
        Dim strf As System.Drawing.SizeF
        strf = 描画バッファー.MeasureString(dispText, f)
        Dim 幅 As Integer
        ' Text drawn at gx - a間隔 after adding 幅 starts at gx - width/2, so it is centred on gx.
        ' Example: gx 300 and width 60 draw it at 270.
        If strf.Width <= ((a間隔 * 2)) Then
            g文字 = baseName
            幅 = CType(a間隔 - strf.Width / 2, Integer)
            gx = gx + 幅
        ElseIf strf.Width > ((a間隔 * 2)) Then
            'テキストがタグの間隔より大きい場合
            'まずファイル名部分を改行しようとする。
            '.でピリオドで区切って、改行しようとする。
            '改行した場合は、pngがくるAnd
            'pngの部分の文字幅がタグよりおおきい場合は・・ちょんぎる.
            strf = 描画バッファー.MeasureString(baseName, f)

            ' If the base name alone fits, it becomes the first line and the extension goes below
            ' it, padded at PadExtension.
            If strf.Width <= (a間隔 * 2) Then
                g文字 = baseName
                GoTo PadExtension
            End If

            Dim 分割数 As Integer = 0  '分けるのが何字目からか、0〜
            Dim カット数 As Integer = -1
            ' 分割数 becomes the number of leading characters that fit in the cell, and g文字 holds
            ' them as the first line. Setting i2 to 10000 ends the loop.
            For i2 = 1 To Len(dispText)
                strf = 描画バッファー.MeasureString(Mid(dispText, 1, i2), f)
                If strf.Width > (a間隔 * 2) Then
                    g文字 = Mid(dispText, 1, i2 - 1)
                    分割数 = i2 - 1
                    i2 = 10000
                End If
            Next
            Dim 全長 As Integer
            全長 = Len(dispText)
            Dim ガ As Boolean = False
            Dim g1文字 As String
            '改行しようとする・自動改行禁止
            For i3 = 分割数 + 1 + 1 To Len(dispText)
                strf = 描画バッファー.MeasureString(Mid(dispText, 分割数 + 1, i3 - 分割数 + 1 - 1) & "～", f)
                If strf.Width > (a間隔 * 2) Then
                    strf = 描画バッファー.MeasureString(Mid(dispText, 分割数 + 1, i3 - 分割数 + 1 - 1 + 1), f)
                    g1文字 = Mid(dispText, 分割数 + 1, i3 - 分割数 + 1 - 1 + 1)
                    If strf.Width > (a間隔 * 2) Then
                        '1文字（またはそれ以上）
                        'でむりだったばあい
                        If i3 + 1 = 全長 Then
                            カット数 = i3 + 1
                            i3 = 10000
                        Else
                            カット数 = i3 - 1
                            i3 = 10000
                            ガ = True
                        End If

                    Else
                        '改行１段目成功の場合
                        If i3 + 1 = 全長 Then
                            g1 = g1文字
                        Else
                            ガ = True
                        End If
                        カット数 = i3 - 0
                        i3 = 10000
                    End If
                End If
            Next
            Dim bb As String
            bb = ""
            ' First tries the whole remainder. If it is too wide, the remainder is cut and the
            ' extension kept: "summer_trip_final.jpeg" becomes something like "summer_tr～.jpeg".
            If ガ = True Then
                bb = Mid(dispText, 分割数 + 1, 全長 - 分割数)

                strf = 描画バッファー.MeasureString(bb, f)
                If strf.Width <= (a間隔 * 2) Then
                    g1 = bb
                    ガ = False
                    GoTo JoinLines
                End If

                For i2 = 分割数 + 1 + 1 To (Len(dispText) - Len(ext))
                    bb = Mid(dispText, 分割数 + 1, i2 - 分割数 + 1 - 1) & "～" & ext
                    strf = 描画バッファー.MeasureString(bb, f)
                    If strf.Width > (a間隔 * 2) Then
                        カット数 = i2 - 1
                        i2 = 10000

                        bb = Mid(dispText, 分割数 + 1, カット数 - 分割数 + 1 - 1) & "～" & ext
                    End If
                Next

                Dim flag As Integer = 0
                GoTo JoinLines
            End If
            ' Routing: a cut position found goes to JoinLines, and text that fit entirely as the
            ' first line is drawn as is. Otherwise it goes to JoinLines when the base name is at
            ' least 分割数 long, or falls through to PadExtension.
            If カット数 <> -1 Then GoTo JoinLines
            If g文字 = dispText Then GoTo DrawText
            If Len(baseName) >= 分割数 Then GoTo JoinLines

' Adds one space per side (up to 35) until the probe line is wider than the first line, which
' roughly centres the extension under it. The trailing "." makes the probe count the trailing
' spaces, which MeasureString leaves out by default.
PadExtension:
            Dim 拡張子行 As String = ""
            strf = 描画バッファー.MeasureString(g文字, f)
            Dim 空白1 As String = ""
            Dim 空白2 As String = ""
            For i4 = 1 To 35
                空白1 = 空白1 & " "
                空白2 = 空白2 & " "
                拡張子行 = 空白2 & ext & 空白2 & "."
                Dim 行サイズ As System.Drawing.SizeF = 描画バッファー.MeasureString(拡張子行, f)
                If strf.Width < 行サイズ.Width Then
                    拡張子行 = 空白1 & ext
                    拡張子行 = 空白1 & ext & 空白2
                    i4 = 1000
                End If
            Next
            dispText = g文字 & vbCrLf & 拡張子行
            GoTo DrawText

' The first case that applies wins: shortened remainder (ガ), fitted second line, cut at the end,
' cut with "～", or a plain split.
JoinLines:
            If ガ = True Then
                dispText = Mid(dispText, 1, 分割数) & vbCrLf & bb
            ElseIf g1 <> "" Then
                dispText = g文字 & vbCrLf & g1
            ElseIf カット数 = Len(dispText) Then
                dispText = Mid(dispText, 1, 分割数) & vbCrLf & Mid(dispText, 分割数 + 1, 0 - 分割数 + カット数)
            ElseIf カット数 > 0 Then
                dispText = Mid(dispText, 1, 分割数) & vbCrLf & Mid(dispText, 分割数 + 1, 0 - 分割数 + カット数) & "～"
            Else
                ' For a plain split, a remainder equal to the extension is re-laid out as a padded
                ' extension line.
                Dim 残り As String = Mid(dispText, 分割数 + 1, Len(dispText) - 分割数 + 1)
                dispText = Mid(dispText, 1, 分割数) & vbCrLf & Mid(dispText, 分割数 + 1, Len(dispText) - 分割数 + 1)
                If ext = 残り Then GoTo PadExtension
            End If

        End If

DrawText:
        If 黄色かどうか = True Then
            文字色ブラシ = Brushes.Yellow
        End If
        ' The directory path is added as a last line, after wrapping, so it is never shortened.
        dispText = dispText & vbCrLf & _directoryPath


        ' In export mode, tool 3 lifts the caption by 2 pixels. Otherwise a caption that measures
        ' no taller than one "■" line (plus 3) moves down by its height less 2.
        If ViewerState.IsExportConfirmed = True Then
            If ViewerState.SelectedToolIndex = 3 Then
                gy = gy - 2
            Else
                Dim 文字サイズ As System.Drawing.SizeF
                Dim 虻サイズ As System.Drawing.SizeF
                文字サイズ = 描画バッファー.MeasureString(dispText, f)
                虻サイズ = 描画バッファー.MeasureString("■", f)
                If 文字サイズ.Height <= 虻サイズ.Height + 3 Then
                    gy = gy + (文字サイズ.Height - 2)
                End If
            End If
        End If

        ' A black solid and a white dash-dot rectangle share the same bounds, 2 pixels outside the
        ' text, giving a two-tone frame.
        If DrawFrame = True Then
            Dim a黒枠線 As New Pen(Color.Black, 1)
            Dim a白枠線 As New Pen(Color.Snow, 1)
            a白枠線.DashStyle = Drawing2D.DashStyle.DashDot
            Dim strf2 As New SizeF
            strf2 = 描画バッファー.MeasureString(dispText, f)
            描画バッファー.DrawRectangle(a黒枠線, gx - a間隔 - 2, gy + a間隔 - 2, strf2.Width + 4 - 1, strf2.Height + 4 - 1)
            描画バッファー.DrawRectangle(a白枠線, gx - a間隔 - 2, gy + a間隔 - 2, strf2.Width + 4 - 1, strf2.Height + 4 - 1)
            a黒枠線.Dispose()
            a白枠線.Dispose()
        End If


        ' When capturing, only the four one-pixel black copies below are drawn. Otherwise, with
        ' 条件3 set, a 5×5 grid of black copies gives a 2-pixel outline and the method returns after
        ' drawing the coloured text.
        If IsCapturing = True Then

        Else


            If _isClosing = True Or 条件3 = True Then
                For ガ2 As Integer = -2 To 2
                    For ガ3 As Integer = -2 To 2
                        描画バッファー.DrawString(dispText, f, 黒ブラシ, gx - a間隔 + ガ2, gy + a間隔 + ガ3)
                    Next
                Next
                描画バッファー.DrawString(dispText, f, 文字色ブラシ, gx - a間隔, gy + a間隔)

                f.Dispose()
                Exit Sub


            End If


            描画バッファー.DrawString(dispText, f, 黒ブラシ, gx - a間隔 - 1, gy + a間隔 + 1)

            描画バッファー.DrawString(dispText, f, 黒ブラシ, gx - a間隔 + 1, gy + a間隔 + 1)
            描画バッファー.DrawString(dispText, f, 黒ブラシ, gx - a間隔 - 1, gy + a間隔 - 1)
            描画バッファー.DrawString(dispText, f, 黒ブラシ, gx - a間隔 + 1, gy + a間隔 - 1)
        End If

        描画バッファー.DrawString(dispText, f, 黒ブラシ, gx - a間隔 - 1, gy + a間隔 - 0)
        描画バッファー.DrawString(dispText, f, 黒ブラシ, gx - a間隔 + 1, gy + a間隔 - 0)
        描画バッファー.DrawString(dispText, f, 黒ブラシ, gx - a間隔 - 0, gy + a間隔 - 1)
        描画バッファー.DrawString(dispText, f, 黒ブラシ, gx - a間隔 - 0, gy + a間隔 + 1)

        描画バッファー.DrawString(dispText, f, 文字色ブラシ, gx - a間隔, gy + a間隔)
        f.Dispose()

    End Sub

    ''' <summary>
    ''' Writes rotation and mouse values on a white box on _canvasBitmap through its own Graphics,
    ''' which it disposes. Here y is the horizontal offset and x the vertical one.
    ''' </summary>
    Private Sub DrawDebugInfo()
        Dim g As System.Drawing.Graphics
        g = System.Drawing.Graphics.FromImage(_canvasBitmap)
        Dim x, y As Integer
        y = 10
        x = 60
        g.FillRectangle(Brushes.Snow, 0 + y - 10, 0 + x - 10, 150, 170)
        g.DrawString("_12角度  " & _angleDegrees, ViewerState.LabelFont, Brushes.Black, 0 + y, 0 + x)
        g.DrawString("_12増分  " & _angleStep, ViewerState.LabelFont, Brushes.Black, 0 + y, 10 + x)
        g.DrawString("All角度  " & AllAngle, ViewerState.LabelFont, Brushes.Black, 0 + y, 20 + x)

        Using 番号フォント As New System.Drawing.Font(" ", 9)
            g.DrawString("start番号  " & FrameIndex, 番号フォント, Brushes.Blue, 0 + y, 40 + x)
        End Using

        g.DrawString("_12MouseDownX " & _mouseDownX, ViewerState.LabelFont, Brushes.Black, 0 + y, 60 + x)
        g.DrawString("_12MouseDowny " & _columnCount, ViewerState.LabelFont, Brushes.Black, 0 + y, 70 + x)
        g.DrawString("MouseUpMoveX " & _mouseStartY, ViewerState.LabelFont, Brushes.Black, 0 + y, 80 + x)
        g.DrawString("MouseUpMoveY " & _mouseUpMoveY, ViewerState.LabelFont, Brushes.Black, 0 + y, 90 + x)
        Dim mmm As Integer

        ' Brings the angle difference into 0–359: 30 - 90 + 360 = 300. This holds for differences
        ' down to -360.
        mmm = (_angleDegrees - _angleOffset + 360) Mod 360
        g.DrawString("ka1 " & mmm, ViewerState.LabelFont, Brushes.Black, y, 100 + x)


        g.DrawString("_comm " & _spinMode, ViewerState.LabelFont, Brushes.Black, 0 + y, 110 + x)
        g.Dispose()


    End Sub

    ''' <summary>
    ''' Resets the canvas, hides this form, and gives focus to the viewer's file list before
    ''' refreshing it. Both playback timers are restarted only if the main viewer's timer was
    ''' stopped.
    ''' </summary>
    Private Sub OnBackClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackButton.Click
        Me.TopMost = False

        ViewerState.IsExportOverwrite = False

        ViewerState.CanvasInstance.ResetCanvas()
        Me.Hide()
        ViewerState.ViewerWindowInstance.FileListView.Focus()
        ViewerState.ViewerWindowInstance.RefreshView()

        If ViewerState.ViewerWindowInstance.PlaybackTimer.Enabled = False Then
            ViewerState.ViewerWindowInstance.PlaybackTimer.Enabled = True
            ViewerState.SecondViewerInstance.PlaybackTimer.Enabled = True
        End If

        'プレースタート
    End Sub

    ''' <summary>
    ''' Counts the time between calls in 10 ms buckets of a static array of 201 counters that
    ''' persists across calls. Recording happens only while capturing.
    ''' </summary>
    Private Sub RecordFrameTiming()
        Static _timingBuckets(200) As Long
        Static lastMillisecond As Integer = 0
        ' The reference millisecond is loaded from MillisecondStamp on each call.
        lastMillisecond = MillisecondStamp
        Dim now1 As DateTime
        now1 = Now
        Dim ma As Integer
        ma = now1.Millisecond
        Dim ma2 As Integer
        ma2 = ma
        ' A reading lower than the reference is taken as a wrap past a whole second: reference 950
        ' and now 20 give 1020 - 950 = 70.
        If lastMillisecond > ma Then ma = ma + 1000
        If IsCapturing = False Then
            lastMillisecond = ma2
            Exit Sub
        End If
        Dim aaa As Integer
        aaa = ma - lastMillisecond
        Dim mai As Integer
        ' Assigning the quotient to an Integer rounds to nearest with halves to even: 70 → bucket
        ' 7, 75 → 8, 65 → 6.
        mai = aaa / 10

        _timingBuckets(mai) += 1

        lastMillisecond = ma2

    End Sub

End Class
