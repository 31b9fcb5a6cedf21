' Paints the image browser's wheel onto a caller-supplied Graphics. It draws twelve thumbnail
' slots on an ellipse, a highlight box on the slot numbered CircleCount, captions, a fixed set of
' control icons, and centred page and sort-order text. PaintWheel reads the form's shared state,
' chiefly FrameIndex, _angleDegrees, Thumbnails, FilePaths and ViewerState. The state it changes
' includes _canvasBitmap, which it reallocates and whose size then sets the positions, plus
' ActiveItem, _isClosing and IsRecursive. Captions go through DrawWrappedCaption and the centre
' text through DrawCenteredTextWithShadowGraphics. Debug mode adds index labels and a rolling
' history of recent values, kept in Static variables across calls.
Partial Public Class ImageBrowserForm
    Inherits Form

    Private Sub PaintWheel(ByRef canvasObject As Object)
        ' Nothing is drawn before the first load completes, and this early exit also skips the
        ' IsRecursive reset at the end.
        If _isFirstLoad = True Then Exit Sub
        Dim radiusX As Single
        Dim centerX As Single
        Dim centerY As Single
        Dim canvasSize As Integer
        Dim textHeight As Single
        Dim snowBrush As SolidBrush
        Dim halfDepth As Single
        Dim iconRadius As Single
        Dim labelFont As System.Drawing.Font
        Dim g As Graphics
        Dim firstObjNum As Integer
        g = canvasObject
        Dim qs As SizeF
        Using measureFont As New Font("", 9)
            ' The height of two lines of 9-point text sets the canvas height: ptYr is that height
            ' plus 512 for the wheel (centerY is 256) plus 2.
            qs = g.MeasureString("漢字" & vbCrLf & "漢字", measureFont)
        End Using
        textHeight = qs.Height
        Dim ptYr As Integer
        ptYr = textHeight + 512 + 2
        Dim canvasW, canvasH As Integer
        canvasW = 533 / DisplayScale
        canvasH = ptYr / DisplayScale
        ' abu is always True here, so a new bitmap is created on every call and the one it
        ' replaces is disposed. Its size fixes the frame, icon and centre-text positions. Example:
        ' DisplayScale 2 gives 266 by 272 when ptYr is 544.
        Dim abu As Boolean = 1
        If abu Then
            abu = False
            Dim oldCanvas As Bitmap = _canvasBitmap
            _canvasBitmap = New Bitmap(canvasW, canvasH)
            oldCanvas.Dispose()
        End If
        If ViewerState.IsExportConfirmed Then
            ' The gray fill comes before anything else, and 10000 by 10000 exceeds any canvas
            ' sized here, so the whole surface is covered.
            g.FillRectangle(Brushes.Gray, 0, 0, 10000, 10000)
        End If
        If DrawFrame Then
            Dim Pen As New Pen(Color.Black, 4)
            Dim Pen2 As New Pen(Color.Snow, 4)
            Pen2.DashStyle = Drawing2D.DashStyle.DashDot
            ' The black rectangle with a Snow dash-dot rectangle over it forms the outer border;
            ' its height stops 2 pixels short of the bitmap's.
            g.DrawRectangle(Pen, 0, 0, _canvasBitmap.Width - 1, _canvasBitmap.Height - 1 - 2)
            g.DrawRectangle(Pen2, 0, 0, _canvasBitmap.Width - 1, _canvasBitmap.Height - 1 - 2)
            Pen.Dispose()
            Pen2.Dispose()
        End If

        iconRadius = 40 / DisplayScale
        halfDepth = ColorDepth / 2 / DisplayScale
        ' Dividing and multiplying by DisplayScale cancel, so radiusX and centerX are both half
        ' the bitmap width, while centerY is fixed at 256 / DisplayScale regardless of the canvas
        ' height.
        radiusX = _canvasBitmap.Width / 2 / DisplayScale * DisplayScale
        centerX = _canvasBitmap.Width / 2 / DisplayScale * DisplayScale
        centerY = 256 / DisplayScale
        Dim n As Integer
        Dim aa, fnY As Single
        Dim qObjNum As Integer
        Dim qstr As String
        Dim sx, sy, sw, sh As Integer
        ' The 12 slots are 30 degrees apart, and slot n = 0 starts at the top.
        For n = 0 To 11
            aa = _angleDegrees
            fnY = 2 * Math.PI * n / 12 + Math.PI / 180 * aa
            ' Slot n shows item FrameIndex + n, and wrapping happens only when there are at least
            ' 12 files. Example: with 20 files and FrameIndex 15, slot 7 gives 22, which wraps to
            ' 2. With fewer than 12 files, an index past the end stays out of range and the slot
            ' later shows PreviewImage.
            qObjNum = n + FrameIndex
            qstr = ""
            Do While qObjNum >= FilePaths.Length And FilePaths.Length >= 12
                qObjNum = qObjNum - FilePaths.Length
            Loop
            qstr = qstr & " " & qObjNum
            Dim throPAD As Boolean
            ' Outside a drag, ResolveItemIndex maps the slot to an item; a collapsed wheel or a
            ' set throPAD turns the slot into -1, which falls to the PreviewImage branch.
            If _isDragging2 = False Then
                qObjNum = ResolveItemIndex(qObjNum, throPAD)
                If _isCollapsed Then
                    qObjNum = -1
                End If
                If throPAD Then
                    qObjNum = -1
                End If
            End If
            qstr = qstr & " " & qObjNum
            ' firstObjNum keeps slot 0's final index for the debug history drawn near the end.
            If n = 0 Then
                '_12から数えて一番～
                firstObjNum = qObjNum  '_0
            End If

            Dim fnCX, fnCY As Single
            Dim saa As Single
            ' Only the part of the angle beyond whole 30-degree steps is applied, so slots never
            ' shift by more than one slot spacing. The 0.001 keeps a quotient a hair under a whole
            ' number from losing a step. Example: 75 degrees gives 75 - 60 = 15, placing slot 0
            ' fifteen degrees clockwise from the top.
            saa = 2 * Math.PI * n / 12 + Math.PI / 180 * (aa - Int(aa / 30 + 0.001) * 30)
            ' The ellipse has a horizontal radius of radiusX - iconRadius - 1 and a vertical
            ' radius of centerY - iconRadius - 1, so each icon stays one pixel inside the edges.
            ' At saa 0 the centre is (centerX, iconRadius + 1).
            fnCX = centerX + Math.Sin(saa) * (radiusX - iconRadius - 1)
            fnCY = centerY - Math.Cos(saa) * (centerY - iconRadius - 1)
            ' Outside capture, slot centres are truncated to whole pixels.
            If IsCapturing = False Then
                fnCX = Int(fnCX)
                fnCY = Int(fnCY)
            End If
            Dim sln As Integer
            sln = Thumbnails.Length
            Dim w, bw As Single
            ' The widths read here are replaced by fixed sizes a few lines below. What lasts is
            ' that a Thumbnails(0) whose width cannot be read is replaced by a blank 32-by-32
            ' bitmap, which the highlight code reads later.
            Try
                w = Thumbnails(0).Width / 2
            Catch ex As Exception
                Thumbnails(0) = New Bitmap(32, 32)
                w = Thumbnails(0).Width / 2
            End Try
            bw = w * 2
            Try
                bw = Thumbnails(1).Width
            Catch ex As Exception
                bw = w * 2
            End Try
            ' Every slot is a square of 80 / DisplayScale centred on (fnCX, fnCY), with w as its
            ' half-size.
            w = 40 / DisplayScale
            bw = w * 2
            ' An index is drawn as an item only if it is valid for both PictureEntries and
            ' Thumbnails; anything else, including -1, shows PreviewImage.
            If 0 <= qObjNum And qObjNum <= ViewerState.PictureEntries.Length - 1 And qObjNum <= Thumbnails.Length - 1 Then
                If _isDragging2 Then
                    Dim mji As Integer
                    mji = qObjNum
                    ' During a drag, an index of 12 or more that is also past _clickCount is
                    ' pulled back by 12, then clamped to the last thumbnail.
                    If qObjNum >= 12 AndAlso mji > _clickCount Then
                        mji = mji - 12
                    End If
                    If mji >= Thumbnails.Length - 1 Then
                        mji = Thumbnails.Length - 1
                    End If
                    Try
                        g.DrawImage(Thumbnails(mji), fnCX - w, fnCY - w, bw, bw)
                    Catch ex As Exception
                    End Try
                    If IsEnabledMode And ViewerState.IsExportConfirmed = False Then
                        If FilePaths.Length - 1 >= mji Then
                            Dim lnkFlag As Boolean = False
                            Try
                                Dim linkJT As String
                                ' A dummy folder is prefixed so GetExtension sees a full path, and
                                ' a .lnk extension sets the flag passed to DrawWrappedCaption.
                                ' Drawing and caption exceptions are caught, so the loop goes on
                                ' to the next slot.
                                linkJT = System.IO.Path.GetExtension("c:\aaaa\" & ViewerState.PictureEntries(mji).FileName).ToLower
                                If linkJT = ".lnk" Then lnkFlag = True
                                DrawWrappedCaption(FilePaths(mji), fnCX, fnCY, g, lnkFlag)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                ElseIf HighlightVisible = False Then
                    If ViewerState.IsSettingsLocked Then
                        Try
                            Dim wid As Integer
                            ' The content rectangle is scaled into the slot by bw over the larger
                            ' of ContentWidth and AlphaValues. Example: ContentWidth 200,
                            ' AlphaValues 100, BlueValues 50 and bw 80 give wid 200, sw 80, sh 40
                            ' and sy 20. If anything throws, sx, sy, sw and sh keep their values
                            ' from the previous slot.
                            wid = ContentWidth(qObjNum)
                            If wid < AlphaValues(qObjNum) Then
                                wid = AlphaValues(qObjNum)
                            End If
                            sx = CInt(ContentX(qObjNum) / wid * bw)
                            sw = CInt(ContentWidth(qObjNum) / wid * bw)
                            sy = CInt(BlueValues(qObjNum) / wid * bw)
                            sh = CInt(AlphaValues(qObjNum) / wid * bw)
                        Catch ex As Exception
                        End Try
                        If ViewerState.IsSettingsLocked Then
                            ' BorderWidth 0, 1 and 2 fill white, black and light gray behind the
                            ' thumbnail; any other value fills nothing.
                            Select Case ViewerState.BorderWidth
                                Case 0
                                    g.FillRectangle(Brushes.White, fnCX - w + sx, fnCY - w + sy, sw, sh)
                                Case 1
                                    g.FillRectangle(Brushes.Black, fnCX - w + sx, fnCY - w + sy, sw, sh)
                                Case 2
                                    g.FillRectangle(Brushes.LightGray, fnCX - w + sx, fnCY - w + sy, sw, sh)
                            End Select
                        Else
                            g.FillRectangle(Brushes.LightGray, fnCX - w + sx, fnCY - w + sy, sw, sh)
                        End If
                    End If
                    Dim throFull As Integer
                    Try
                        g.DrawImage(Thumbnails(qObjNum), fnCX - w, fnCY - w, bw, bw)
                    Catch ex As Exception
                        throFull = 0
                    End Try
                    ' The per-slot outline uses the same black and dash-dot Snow pair as the outer
                    ' frame, at 1-pixel width.
                    If DrawFrame Then
                        Dim Pen As New Pen(Color.Black, 1)
                        Dim Pen2 As New Pen(Color.Snow, 1)
                        Pen2.DashStyle = Drawing2D.DashStyle.DashDot
                        g.DrawRectangle(Pen, fnCX - w, fnCY - w, w * 2 - 1, w * 2 - 1)
                        g.DrawRectangle(Pen2, fnCX - w, fnCY - w, w * 2 - 1, w * 2 - 1)
                        Pen.Dispose()
                        Pen2.Dispose()
                    End If

                    If IsCapturing = False Then
                        ' The highlight goes only on the slot whose position n equals CircleCount,
                        ' and never while capturing.
                        If n = CircleCount Then
                            '"Detail":中心
                            Dim l, t, r, b As Integer
                            ' These are the bounds used when a scan finds no opaque pixel: left
                            ' and top 0, right and bottom 95 / DisplayScale.
                            r = 95 / DisplayScale
                            l = 0
                            t = 0
                            b = 95 / DisplayScale
                            Dim cdw, cdh As Integer
                            cdw = (Thumbnails(0).Width / 2)
                            cdh = Thumbnails(0).Width - 1
                            Try
                                cdw = (Thumbnails(qObjNum).Width / 2)
                                cdh = Thumbnails(qObjNum).Width - 1
                                ' Four scans find the first pixel with non-zero alpha from each
                                ' side: along the middle row for l and r, and down the middle
                                ' column for t and b. Setting the loop variable to 1000 or -1000
                                ' ends the loop early. The width serves for both axes, so the
                                ' height is taken as equal to it.
                                For lvi = 0 To cdh
                                    Dim pixel As Color
                                    pixel = Thumbnails(qObjNum).GetPixel(lvi, cdw)
                                    If pixel.A > 0 Then
                                        l = lvi
                                        lvi = 1000
                                    End If
                                Next
                                For asx2 = cdh To 0 Step -1
                                    Dim pixel As Color
                                    pixel = Thumbnails(qObjNum).GetPixel(asx2, cdw)
                                    If pixel.A > 0 Then
                                        r = asx2
                                        asx2 = -1000
                                    End If
                                Next
                                For lvi = 0 To cdh
                                    Dim pixel As Color
                                    pixel = Thumbnails(qObjNum).GetPixel(cdw, lvi)
                                    If pixel.A > 0 Then
                                        t = lvi
                                        lvi = 1000
                                    End If
                                Next
                                For asx2 = cdh To 0 Step -1
                                    Dim pixel As Color
                                    pixel = Thumbnails(qObjNum).GetPixel(cdw, asx2)
                                    If pixel.A > 0 Then
                                        b = asx2
                                        asx2 = -1000
                                    End If
                                Next
                            Catch ex As Exception
                                ' If any GetPixel call fails, for instance on a thumbnail shorter
                                ' than it is wide, the box spans the whole 96-unit frame.
                                cdh = 96 / 1
                                l = 0
                                r = cdh
                                t = 0
                                b = cdh
                            End Try
                            ' The bounds are rescaled from thumbnail pixels to the slot size and
                            ' rounded to Integer. Example: a 96-wide thumbnail opaque from x 10 to
                            ' 85, with bw 80, gives l = 10 / 95 * 80, about 8, and r about 72.
                            l = l / cdh * bw
                            r = r / cdh * bw
                            b = b / cdh * bw
                            t = t / cdh * bw
                            Dim c1, c2 As Color
                            c1 = Color.Yellow
                            c2 = Color.Blue
                            Using p1 As New Pen(c1), p2 As New Pen(c2)
                                ' Four nested rectangles are drawn: yellow 2 pixels inside the
                                ' bounds, blue 1 pixel inside, yellow on the bounds and yellow 1
                                ' pixel outside.
                                g.DrawRectangle(p1, fnCX - w + l + 2, fnCY - w + t + 2, r - l - 4, b - t - 4)
                                g.DrawRectangle(p2, fnCX - w + l + 1, fnCY - w + t + 1, r - l - 2, b - t - 2)
                                g.DrawRectangle(p1, fnCX - w + l, fnCY - w + t, r - l, b - t)
                                g.DrawRectangle(p1, fnCX - w + l - 1, fnCY - w + t - 1, r - l + 2, b - t + 2)
                            End Using
                        End If
                    End If
                    Dim throF As Integer
                    ' With _isClosing set, the caption is the ExtensionList entry above the
                    ' StarLabels entry chosen through Indices; for the two date orders it is
                    ' instead the folder name above a date.
                    If _isClosing Then
                        Dim qs1 As String
                        qs1 = ExtensionList(qObjNum)
                        Dim sttr As String
                        sttr = qs1
                        qs1 = qs1 & vbCrLf & ViewerState.StarLabels(Indices(qObjNum))
                        Dim dak2 As Boolean
                        dak2 = 0
                        Dim dateText As String = ""
                        Select Case ViewerState.SelectedToolIndex
                            Case 0, 4
                                ' The placeholder text sets the flag that is passed to
                                ' DrawWrappedCaption.
                                If sttr = "－ － －" Then dak2 = True
                            Case 3
                                If sttr = "－ － －" Then dak2 = True
                            Case 1
                                '更新日時
                                dateText = dateText & ViewerState.PictureEntries(qObjNum).UpdatedAt
                                ' Mid keeps eight characters, starting at the third, of the date's
                                ' string form.
                                dateText = Mid(dateText, 3, 8)
                                qs1 = FolderNames(qObjNum) & vbCrLf & dateText
                            Case 2
                                '作成日時
                                dateText = dateText & ViewerState.PictureEntries(qObjNum).CreatedAt
                                dateText = Mid(dateText, 3, 8)
                                qs1 = FolderNames(qObjNum) & vbCrLf & dateText
                        End Select
                        Try
                            DrawWrappedCaption(qs1, fnCX, fnCY, g, dak2)
                        Catch ex As Exception
                            throF = 0
                        End Try
                    Else
                        Dim oNam As String
                        Dim nQObjNum As Integer
                        nQObjNum = qObjNum
                        ' nQObjNum clamps the index into FilePaths for the file-name lookups; the
                        ' floor of 0 applies only inside the upper clamp, when FilePaths has at
                        ' most one entry.
                        If nQObjNum >= FilePaths.Length - 1 Then
                            nQObjNum = FilePaths.Length - 1
                            If nQObjNum <= 0 Then
                                nQObjNum = 0
                            End If
                        End If
                        If IsEnabledMode Then
                            Dim ippan As Boolean = 0
                            Dim bk As String = ""
                            Dim bk2 As String = IO.Path.GetFileName(FilePaths(nQObjNum))
                            Select Case ViewerState.SelectedToolIndex
                                ' Name and random order show the file name, replaced by a
                                ' non-empty Captions entry, which also sets the caption flag.
                                Case 0, 4
                                    '名前順
                                    bk = bk2
                                    oNam = Captions(nQObjNum)
                                    If oNam <> "" Then
                                        bk = oNam
                                        ippan = True
                                    End If
                                Case 3
                                    'サイズ順
                                    bk = bk & ViewerState.PictureEntries(qObjNum).PixelWidth & "×"
                                    bk = bk & ViewerState.PictureEntries(qObjNum).PixelHeight
                                    Dim w1, w2 As Integer
                                    w1 = Val(ViewerState.PictureEntries(nQObjNum).PixelWidth)
                                    If w1 < ViewerState.BlinkRate Then
                                        ippan = 1
                                    End If
                                    w2 = Val(ViewerState.PictureEntries(nQObjNum).PixelHeight)
                                    If w2 < ViewerState.BlinkRate Then
                                        ippan = 1
                                    End If
                                    If w1 * w2 = 0 Then
                                        bk = "読み込みエラー"
                                    End If
                                Case 1
                                    '更新日時
                                    bk = bk & ViewerState.PictureEntries(nQObjNum).UpdatedAt
                                    bk = Mid(bk, 3, 8)
                                Case 2
                                    '作成日時
                                    bk = bk & ViewerState.PictureEntries(nQObjNum).CreatedAt
                                    bk = Mid(bk, 3, 8)
                            End Select
                            Try
                                Dim fms As String
                                fms = IO.Path.GetFileName(FilePaths(nQObjNum))
                                ' _isClosing is raised for the duration of this DrawWrappedCaption
                                ' call and lowered after it returns.
                                _isClosing = True
                                DrawWrappedCaption(bk, fnCX, fnCY, g, ippan)
                                _isClosing = False
                            Catch ex As Exception
                                throF = 0
                            End Try
                        End If
                    End If
                End If
            Else
                ' PreviewImage fills the slot for placeholders and out-of-range indices.
                g.DrawImage(PreviewImage, fnCX - iconRadius, fnCY - iconRadius, iconRadius * 2, iconRadius * 2)
            End If

            ' The debug label shows the index and the index plus one at the slot's top-left
            ' corner.
            If ViewerState.IsDebugMode Then
                Using debugFont As New Font(" ", 24 * ViewerState.LabelScale)
                    g.DrawString(qObjNum & " " & qObjNum + 1, debugFont, Brushes.Blue, fnCX - iconRadius, fnCY - iconRadius)
                End Using
            End If
        Next

        ' DrawInfoPanel gets the same canvas object, and only when IsActive.
        If IsActive = True Then
            DrawInfoPanel(canvasObject)  '軸
        End If

        snowBrush = New System.Drawing.SolidBrush(Color.Snow)
        ' The label font is 24 points scaled by LabelScale and divided by DisplayScale, or 17 in
        ' debug mode. Example: LabelScale 1 with DisplayScale 2 gives 12 points.
        labelFont = New Font(" ", 24 * ViewerState.LabelScale / DisplayScale)
        If ViewerState.IsDebugMode Then
            labelFont.Dispose()
            labelFont = New Font(" ", 17 * ViewerState.LabelScale / DisplayScale)
        End If
        Dim iconSize As Integer
        iconSize = 48 / DisplayScale
        Dim px As Integer
        ' px is a quarter of the icon cell. Each IconLarge is drawn px smaller and shifted px / 2,
        ' centring it in its cell. Example: iconSize 48 gives a 36-pixel icon offset by 6.
        px = iconSize * 0.25
        ' canvasSize is the width and serves as the reference on both axes, so bottom-row icons
        ' sit at canvasSize - iconSize for y as well as x.
        canvasSize = _canvasBitmap.Width
        sx = 0
        sy = canvasSize - iconSize
        qstr = "<<"
        ' The corners hold zoom-out at bottom left, zoom-in at bottom right, pause at top left and
        ' play at top right. The rotate icons sit one cell inward on the bottom row, the two
        ' IconLarge cells one cell inward on the top row, and IconPin one cell above the
        ' bottom-right corner.
        g.DrawImage(ViewerState.IconZoomOut, sx, sy, iconSize, iconSize)
        sx = canvasSize - iconSize
        sy = canvasSize - iconSize
        qstr = ">>"
        g.DrawImage(ViewerState.IconZoomIn, sx, sy, iconSize, iconSize)
        sx = (0 + iconSize)
        sy = (canvasSize - iconSize)
        qstr = " <"
        g.DrawImage(ViewerState.IconRotateRight, sx, sy, iconSize, iconSize)
        sx = canvasSize - iconSize - iconSize
        sy = canvasSize - iconSize
        qstr = " >"
        g.DrawImage(ViewerState.IconRotateLeft, sx, sy, iconSize, iconSize)
        sx = canvasSize - iconSize - iconSize * 0
        sy = 0 - iconSize * 0
        g.DrawImage(ViewerState.IconPlay, sx, sy, iconSize, iconSize)
        sx = (0 + iconSize * 0)
        sy = 0 - iconSize * 0
        g.DrawImage(ViewerState.IconPause, sx, sy, iconSize, iconSize)

        sx = canvasSize - iconSize - iconSize
        sy = (0 - iconSize * 0)
        sx = sx + px / 2
        sy = sy + px / 2
        g.DrawImage(ViewerState.IconLarge, sx, sy, iconSize - px, iconSize - px)

        sx = (0 + iconSize)
        sy = (0 - iconSize * 0)
        sx = sx + px / 2
        sy = sy + px / 2
        g.DrawImage(ViewerState.IconLarge, sx, sy, iconSize - px, iconSize - px)

        sx = canvasSize - iconSize
        sy = canvasSize - iconSize - iconSize
        qstr = ">>"
        g.DrawImage(ViewerState.IconPin, sx, sy, iconSize, iconSize)

        If ViewerState.IsDebugMode Then
            g.DrawString(CurrentStep + 1, labelFont, snowBrush, 0, 50)
        End If
        ' _needsRedraw is set just before the test, so the centre text is drawn on every call that
        ' reaches here.
        _needsRedraw = True

        If _needsRedraw Then
            ' The text is the 1-based page over the file count, and ActiveItem takes PendingPage.
            Dim s00 As String = PendingPage + 1 & "/" & FilePaths.Length
            ActiveItem = PendingPage
            If IsCapturing = False Then
                s00 = PendingPage + 1 & "/" & FilePaths.Length
            End If
            Dim sz As SizeF
            sz = g.MeasureString(s00, labelFont)
            Dim fx, fy As Integer
            ' The text is centred on the bitmap. Example: bitmap height 272 and text height 30
            ' give fy 121, which becomes 106 with audio on or 125 without.
            fx = _canvasBitmap.Width / 2 - sz.Width / 2
            fy = _canvasBitmap.Height / 2 - sz.Height / 2
            If ViewerState.IsAudioOn Then
                '読み上げで消えるのを防ぐ
                fy = fy - sz.Height / 2
            Else
                fy = fy + 4
            End If
            If ViewerState.IsDebugMode Then
                ' Static values survive across calls. Each gaddd string is a rolling 16-character
                ' log: when its tracked value changes, the first two characters are dropped and
                ' the last two characters of "_" & value are appended, so it holds about the last
                ' eight values. Example: 7 appends "_7" and 12 appends "12".
                Static midas As Integer = -1
                Static gaddd As String = "-------------..."
                Static milok As Integer = -1
                Static gaddd2 As String = "-------------..."
                Static milok2 As Integer = -1
                Static gaddd3 As String = "-------------..."
                Static milok3 As Integer = -1
                Static gaddd4 As String = "-------------..."
                If ItemSpacing <> midas Or milok <> CircleCount Then
                    midas = ItemSpacing
                    gaddd = Mid(gaddd, 3, Len(gaddd) - 2) & Strings.Right("_" & midas, 2)
                    milok = CircleCount
                    gaddd2 = Mid(gaddd2, 3, Len(gaddd2) - 2) & Strings.Right("_" & milok, 2)
                End If
                If milok2 <> FrameIndex Then
                    milok2 = FrameIndex
                    gaddd3 = Mid(gaddd3, 3, Len(gaddd3) - 2) & Strings.Right("_" & milok2, 2)
                End If
                If milok3 <> firstObjNum Then
                    milok3 = firstObjNum
                    gaddd4 = Mid(gaddd4, 3, Len(gaddd4) - 2) & Strings.Right("_" & milok3, 2)
                End If
                s00 = s00 & vbCrLf _
                    & "    _12角度= " & _angleDegrees & vbCrLf _
                    & "_1Start番号 = " & FrameIndex & "  " & gaddd3 & vbCrLf _
                    & "All角度 = " & AllAngle & vbCrLf _
                    & "testAll角度 = " & Brightness2 & vbCrLf _
                    & Now.Hour & ":" & Now.Minute & ":" & Now.Second & vbCrLf _
                    & "_12静止角度番号 =" & CircleCount & "  " & gaddd2 & vbCrLf _
                    & "_0から11方向角度 = " & ItemSpacing & "  " & gaddd & vbCrLf _
                    & "aa0  " & firstObjNum & "  " & gaddd4 _
                    & ""
                ' The debug block is moved up 60 and left 50, and its black box and text go a
                ' further 30 left.
                fy = fy - 60
                fx = fx - 50
            End If
            ' _isLocked hides both the page text and the sort-order label.
            If _isLocked Then
                '表示しない
            Else
                Dim smallFont As System.Drawing.Font
                If ViewerState.IsDebugMode Then
                    smallFont = New Font(labelFont.Name, labelFont.Size - 5.0F - 2)
                    Dim sz2 As SizeF
                    sz2 = g.MeasureString(s00, smallFont)
                    g.FillRectangle(Brushes.Black, fx - 2 - 30, CInt(fy - 2), sz2.Width + 4, sz2.Height + 4)
                    g.DrawString(s00, smallFont, Brushes.Snow, fx - 30, fy)

                Else
                    ' The text is drawn twice, with Snow and Black swapped and 3 then 2 as the
                    ' numeric argument.
                    DrawCenteredTextWithShadowGraphics(s00, fx, fy, 3, labelFont, Color.Snow, Color.Black, g)
                    DrawCenteredTextWithShadowGraphics(s00, fx, fy, 2, labelFont, Color.Black, Color.Snow, g)
                End If

                ' The sort-order label goes one text height plus 2 above the page text and is
                ' re-centred on its own width. An index outside 0 to 4 leaves s00 unchanged, so
                ' the page text is drawn again there.
                fy = fy - (sz.Height + 2)
                Select Case ViewerState.SelectedToolIndex
                    Case 0
                        '名前順
                        s00 = "名前順"
                    Case 3
                        'サイズ順
                        s00 = "サイズ順"
                    Case 1
                        '更新日時
                        s00 = "更新日時順"
                    Case 2
                        '作成日時
                        s00 = "作成日時順"
                    Case 4
                        'ランダム順
                        s00 = "ランダム順"
                End Select
                sz = g.MeasureString(s00, labelFont)
                fx = _canvasBitmap.Width / 2 - sz.Width / 2

                DrawCenteredTextWithShadowGraphics(s00, fx, fy, 3, labelFont, Color.Snow, Color.Black, g)
                DrawCenteredTextWithShadowGraphics(s00, fx, fy, 2, labelFont, Color.Black, Color.Snow, g)

            End If
        End If

        ' This second fill covers everything drawn during this call with opaque gray.
        If ViewerState.IsExportConfirmed Then
            g.FillRectangle(Brushes.Gray, 0, 0, 10000, 10000)
        End If
        snowBrush.Dispose()
        labelFont.Dispose()
        ' IsRecursive is cleared only here, at the end of the full drawing path.
        IsRecursive = False
    End Sub

End Class
