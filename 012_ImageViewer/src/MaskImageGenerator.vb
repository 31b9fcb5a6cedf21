Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class MaskImageGenerator

    ''' <summary>
    ''' Base edge length in pixels for the images drawn by cr, cr_bw, crj, cr_hw() and cr_bwr; the
    ''' jyu* methods ignore it and draw on fixed 512 by 512 bitmaps with hard-coded centre 256.
    ''' </summary>
    Dim ag As Integer = 512 'ベース解像度　(デフォルトサイズと同じ)

    ''' <summary>
    ''' Running number for output file names: cr_hw(Bitmap) turns it into the three-digit suffix and
    ''' raises it by one after each save, and GenerateAll and ProcessMaskFolder reset it to 0.
    ''' </summary>
    Dim jyut As Integer = 0


    ''' <summary>
    ''' The call order fixes the file numbers: cr saves six images (cg000 to cg005), then cr_bw
    ''' cg006, crj cg007, cr_hw() cg008 and cr_bwr cg009. When s is True the counter is reset, so
    ''' jyu_ghg, jyu_gh, jyu, jyu_ghgcg and jyu_gor write cg000 to cg004 after the first group has
    ''' written those names.
    ''' </summary>
    Sub GenerateAll(s As Boolean)
        jyut = 0
        cr()
        cr_bw()
        crj()
        cr_hw()
        cr_bwr()
        If s Then
            jyut = 0
            jyu_ghg()
            jyu_gh()
            jyu()
            jyu_ghgcg()
            jyu_gor()
        End If
    End Sub

    ''' <summary>
    ''' Finds the largest font size at which the square glyph still fits the ag by ag bitmap. It
    ''' then draws each symbol of mtext at that size, crops it to its ink with cr_wh and saves the
    ''' stretched result, one file per symbol.
    ''' </summary>
    Private Sub cr()
        Dim ext_kazu As Integer
        Dim cbmp_ori As Bitmap
        Dim cbmp As Bitmap
        Dim i As Integer
        Dim mtext As String
        Dim mtxt As String

        Dim font As System.Drawing.Font = New System.Drawing.Font("ＭＳ ゴシック", 28)
        cbmp_ori = New Bitmap(ag, ag)
        cbmp = New Bitmap(ag, ag)
        Dim g As Graphics
        g = Graphics.FromImage(cbmp_ori)


        'サイズ自動計測
        For i = 5 To 900
            Dim size As SizeF
            Using f As New System.Drawing.Font(font.Name, i)
                size = g.MeasureString("■", f)
            End Using

            If size.Width > cbmp_ori.Width Or size.Height > cbmp_ori.Height Then
                ext_kazu = i - 1
                ' Setting the counter past 900 is what leaves the For loop once the fitting size
                ' is found.
                i = 10000
            End If
        Next
        ' Six characters, so this loop calls cr_hw(Bitmap) six times and advances jyut by six.
        mtext = "♠♥♦♣▲★"
        For i = 1 To Len(mtext)
            mtxt = Mid(mtext, i, 1)
            ' The square drawn here is covered at once by the white fill on the next line, so each
            ' symbol is drawn alone on a plain white background.
            g.DrawString("■", New System.Drawing.Font(font.Name, ext_kazu), System.Drawing.Brushes.Black, 0, 0)
            g.FillRectangle(System.Drawing.Brushes.White, 0, 0, cbmp_ori.Width, cbmp_ori.Height) 'keshi
            g.DrawString(mtxt, New System.Drawing.Font(font.Name, ext_kazu), System.Drawing.Brushes.Black, 0, 0)
            ' cbmp is reused for every symbol; cr_wh draws the cropped glyph over it and cr_hw
            ' writes it out before the next symbol is drawn.
            cr_wh(cbmp_ori, cbmp)
            cr_hw(cbmp)
        Next
        cbmp_ori.Dispose()
        cbmp.Dispose()
    End Sub

    ''' <summary>
    ''' Finds the bounding box of the dark pixels in cbmp_ori, clones that region and stretches it
    ''' over cbmp_out. The box is found with four scans of a copied byte buffer: columns from the
    ''' left, rows from the top, columns from the right and rows from the bottom.
    ''' </summary>
    Private Sub cr_wh(cbmp_ori As Bitmap, ByRef cbmp_out As Bitmap)
        Dim bmpDate As System.Drawing.Imaging.BitmapData
        Dim bmp_pixel As IntPtr
        Dim bmp_size As Integer
        Dim bmp_w, bmp_h As Integer
        Dim x1, x2, y1, y2 As Integer
        '計算をする
        bmp_w = cbmp_ori.Width
        bmp_h = cbmp_ori.Height


        Dim rect As New Rectangle(0, 0, cbmp_ori.Width, cbmp_ori.Height)
        ' The bitmaps passed in are created with New Bitmap(w, h), which is 32 bits per pixel
        ' ARGB, so each pixel is 4 bytes in B, G, R, A order and a row is exactly width times 4
        ' bytes. The size and index math below depends on that layout.
        bmpDate = cbmp_ori.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadWrite, cbmp_ori.PixelFormat)
        bmp_pixel = bmpDate.Scan0
        bmp_size = cbmp_ori.Width * cbmp_ori.Height * 4
        Dim bmpbytes As Byte() = New Byte(bmp_size - 1) {}    'バイトデータを格納するbyte型配列を作成

        Marshal.Copy(bmp_pixel, bmpbytes, 0, bmp_size)        'ビットデータをコピー

        'Zero値を含まない最小矩形（左ｘ）
        Dim x1x, x1y As Integer
        ' Offset 0 of each pixel is its blue byte. On black ink over white, that byte is 0 for ink
        ' and 255 for background, so a value of 200 or less marks ink. The first column holding
        ' such a pixel becomes x1; for example, ink starting at column 37 gives x1 = 37.
        For x1x = 0 To bmp_w - 1
            For x1y = 0 To bmp_h - 1
                Dim p1x As Long = (x1x + x1y * bmp_w) * 4
                Dim alpha As Integer = bmpbytes(p1x)
                If alpha <= 200 Then
                    x1 = x1x
                    ' Pushing both counters past their limits ends both loops on the first hit.
                    x1x = 10000
                    x1y = 10000
                End If
            Next
        Next
        '上ｙ
        Dim y1x, y1y As Integer
        For y1y = 0 To bmp_h - 1
            For y1x = 0 To bmp_w - 1
                Dim p2x As Long = (y1x + y1y * bmp_w) * 4
                Dim alpha As Integer = bmpbytes(p2x)
                If alpha <= 200 Then
                    y1 = y1y
                    y1x = 10000
                    y1y = 10000
                End If
            Next
        Next

        Dim x2x, x2y As Integer
        ' Scanning right to left, setting x2x to 0 makes the following Step -1 take it to -1,
        ' which ends the outer loop, while x2y = 10000 ends the inner one.
        For x2x = bmp_w - 1 To 0 Step -1
            For x2y = 0 To bmp_h - 1
                Dim p3x As Long = (x2x + x2y * bmp_w) * 4
                Dim alpha As Integer = bmpbytes(p3x)
                If alpha <= 200 Then
                    x2 = x2x
                    x2x = 0
                    x2y = 10000
                End If
            Next
        Next

        Dim y2x, y2y As Integer
        ' Same early exit for the bottom edge: y2y = 0 becomes -1 after the step, so the scan
        ' stops at the lowest ink row.
        For y2y = bmp_h - 1 To 0 Step -1
            For y2x = 0 To bmp_w - 1
                Dim p2x As Long = (y2x + y2y * bmp_w) * 4
                Dim alpha As Integer = bmpbytes(p2x)
                If alpha <= 200 Then
                    y2 = y2y
                    y2x = 10000
                    y2y = 0
                End If
            Next
        Next


        Marshal.Copy(bmpbytes, 0, bmp_pixel, bmp_size)
        cbmp_ori.UnlockBits(bmpDate)        'ビット操作を終了

        ' The rectangle runs from x1 - 1 through x2 and from y1 - 1 through y2, adding a one-pixel
        ' margin on the left and top only. For example, x1 = 37 and x2 = 400 give X = 36 and width
        ' 365, which covers columns 36 to 400.
        Dim clip_bmp As Bitmap = cbmp_ori.Clone(New Rectangle(x1 - 1, y1 - 1, x2 - x1 + 2, y2 - y1 + 2), System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim g2 As Graphics = Graphics.FromImage(cbmp_out)
        ' The crop is stretched to width - 1 by height - 1, so at ag = 512 it fills 511 by 511
        ' pixels starting at the origin.
        g2.DrawImage(clip_bmp, 0, 0, cbmp_out.Width - 1, cbmp_out.Height - 1)
        g2.Dispose()
        clip_bmp.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a black disc and cuts a pattern of white hexagon outlines into it on a staggered grid,
    ''' then saves it.
    ''' </summary>
    Private Sub cr_bw()
        Dim r, r2, r3, r5, r6, r7 As Integer
        Dim ri, kaku, kaku2 As Single
        Dim br As Integer

        Dim cbmp As New Bitmap(ag, ag)
        Dim g As Graphics = Graphics.FromImage(cbmp)

        ' A size of 999 covers the whole bitmap as long as ag is no larger than 999.
        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 999, 999)

        g.FillEllipse(System.Drawing.Brushes.Black, 1, 1, ag - 1, ag - 1)

        ' k sets the grid density: cells are ag / k = 51.2 pixels at ag = 512, and the Single
        ' bound is converted to the integers -10 to 10 for i and j.
        Dim k As Single = 10
        For i As Integer = -k To k
            For j As Integer = -k To k
                ' Hexagon centre x: cell i is shifted half a cell on rows where j + k is odd. For
                ' example, i = 1 and j = 0 give 256 + 51.2 = 307.2, stored in the Integer r as
                ' 307; with j = 1 the value grows by another 25.6.
                r = (ag / 2) + ((ag / k) * i) + ((ag / k) / 2 * ((j + k) Mod 2)) '分母は直径
                ' Rows are about ag / k times 0.865 apart (1.73 / 2 approximates the square root
                ' of 3 over 2); j = 1 gives 256 + 44.3, stored as 300.
                r2 = (ag / 2) + ((ag / k) * j * 1.73 / 2) '分母は直径

                ' Six vertices 60 degrees apart at radius ag / k; each pass draws the side from
                ' vertex ri + 1 back to vertex ri.
                For ri = 0 To 5
                    kaku = Math.PI * 2 / 6 * ri

                    r3 = r + (ag / k * Math.Cos(kaku))
                    r5 = r2 + (ag / k * Math.Sin(kaku))

                    kaku2 = ri + 1
                    kaku = Math.PI * 2 / 6 * kaku2

                    r6 = r + (ag / k * Math.Cos(kaku))
                    r7 = r2 + (ag / k * Math.Sin(kaku))
                    Dim r4 As Integer = (i * 2 + j) Mod 3

                    Dim dflg As Boolean = False

                    ' k * 6 (= 60) is added so the operand of Mod is never negative, because VB's
                    ' Mod keeps the sign of the dividend. Only some cells get a hexagon. For
                    ' example, i = 0, j = 0 gives 60 Mod 3 = 0 and 10 Mod 2 = 0, so it is drawn. i
                    ' = 1, j = 1 matches the second rule. i = 1, j = 0 matches neither, so it is
                    ' skipped.
                    If (i + (k * 6)) Mod 3 = 0 And (j + k) Mod 2 = 0 Then dflg = True
                    If (i + (k * 6)) Mod 3 = 1 And (j + (k * 6)) Mod 2 = 1 Then dflg = True

                    If dflg Then
                        g.DrawLine(New System.Drawing.Pen(System.Drawing.Color.White, 8), r6, r7, r3, r5)
                        br = (ri / 6 * 255)
                        Dim myc As Color = Color.FromArgb(255, br, 255, 255)

                    End If
                Next
            Next
        Next
        cr_hw(cbmp)
        cbmp.Dispose()
    End Sub


    ''' <summary>
    ''' Draws seven touching black circles of radius kati / 6: one in the centre and six around it
    ''' at 60 degree steps.
    ''' </summary>
    Private Sub crj()
        Dim r, kaku, r2 As Single
        Dim kati As Integer
        Dim cbmp As New Bitmap(ag, ag)
        Dim g As Graphics = Graphics.FromImage(cbmp)


        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 999, 999)
        kati = ag - 1

        ' With kati = 511, r6 is about 85.2. Ring centres sit 2 * r6 (about 170.3) from the
        ' middle, so each ring circle touches the centre circle and its two neighbours. For
        ' example, ri = 0 puts a centre at x about 425.8, and that circle reaches about 511, the
        ' bitmap edge.
        Dim r6 As Single = kati / 6
        For ri = 0 To 5
            kaku = Math.PI * 2 / 6 * ri

            r = kati / 2 + (Math.Cos(kaku) * r6 * 2)
            r2 = kati / 2 + (Math.Sin(kaku) * r6 * 2)
            g.FillEllipse(System.Drawing.Brushes.Black, r - r6, r2 - r6, r6 + r6, r6 + r6)
        Next
        r = kati / 2
        r2 = kati / 2
        g.FillEllipse(System.Drawing.Brushes.Black, r - r6, r2 - r6, r6 + r6, r6 + r6)
        cr_hw(cbmp)
        cbmp.Dispose()
    End Sub

    ''' <summary>
    ''' Draws 32 tapered spokes from the centre out to the square's edges, layered from long grey
    ''' ones to short black ones so the shading darkens toward the middle.
    ''' </summary>
    Private Sub cr_hw()
        Dim r, kakou, r2, r3, r4 As Single
        Dim br As Integer
        Dim k, k_ As Single
        Dim cbmp As New Bitmap(ag, ag)
        Dim g As Graphics = Graphics.FromImage(cbmp)


        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 999, 999)
        Dim cmp_r As Integer = (ag / 2)
        r3 = ag / 2
        r4 = ag / 2

        ' Layers run from k = 1 down toward 0.4. Grey level is 180k - 50: 130 at k = 1, about 67
        ' at k = 0.65, and forced to 0 at k of 0.6 or less. Shorter layers are drawn later and
        ' cover the inner part of the longer ones.
        For k = 1 To 0.4 Step -0.05
            br = 180 * k - 50
            If k <= 0.6 Then
                br = 0
            End If
            Dim myc As Color = Color.FromArgb(255, br, br, br)
            ' Angles step through 2 pi times ri / ag for ri = 5, 21, ..., 501, which is 32 spokes
            ' at ag = 512.
            For ri = 5 To ag - 1 Step 16
                kakou = Math.PI * 2 / ag * ri
                r = r3 * 0 + Math.Cos(kakou) * ag / 2
                r2 = r4 * 0 + Math.Sin(kakou) * ag / 2
                Dim r4_ As Single
                Dim r5_ As Single
                ' Lengthens the radius-ag/2 direction vector in steps of 0.01 until a component
                ' leaves the square of half-size cmp_r, then keeps the previous step as r4_, r5_.
                ' Along the x axis this stops at 256. At 45 degrees the components (181) exceed
                ' 256 near k5 = 1.42, giving about 255, so diagonal spokes reach the corners. An
                ' exit always happens before k5 reaches 2.
                For k5 As Single = 1 To 2 Step 0.01
                    Dim kihon_x = r * k5
                    Dim kihon_y = r2 * k5
                    If kihon_x < 0 - cmp_r Or kihon_x > cmp_r Or kihon_y < 0 - cmp_r Or kihon_y > cmp_r Then
                        r = Math.Cos(kakou) * ag / 2 * (k5 - 0.01) * 0.96 + r3
                        r2 = Math.Sin(kakou) * ag / 2 * (k5 - 0.01) * 0.96 + r4
                        r4_ = Math.Cos(kakou) * ag / 2 * (k5 - 0.01) * 1.0
                        r5_ = Math.Sin(kakou) * ag / 2 * (k5 - 0.01) * 1.0
                        k5 = 10000
                    End If
                Next

                ' Spoke tip: the vector to the square's edge scaled by the layer factor k,
                ' measured from the centre (r3, r4).
                r = r4_ * k + r3
                r2 = r5_ * k + r4

                ' Half-width of the spoke base, scaled by ag / 256: 40 pixels at k = 1 and 28 at k
                ' = 0.4 when ag = 512.
                Dim k_kankaku As Single = (10 + 10 * k) * ag / 256
                Dim k_kankaku_ As Single = Math.PI / 2
                Dim r_3 As Single
                Dim r_4 As Single
                Dim r_5 As Single
                Dim r_6 As Single
                ' The two base corners lie 90 degrees either side of the spoke direction, around
                ' the centre.
                r_3 = r3 + Math.Cos(kakou - k_kankaku_) * k_kankaku
                r_5 = r4 + Math.Sin(kakou - k_kankaku_) * k_kankaku
                r_4 = r3 + Math.Cos(kakou + k_kankaku_) * k_kankaku
                r_6 = r4 + Math.Sin(kakou + k_kankaku_) * k_kankaku
                ' 101 lines from evenly spaced points along the base to the tip fill a triangle;
                ' the endpoints are rounded to Integer.
                For k_ = 0 To 1 Step 0.01
                    Dim r_ As Integer = r_3 * k_ + r_4 * (1 - k_)
                    Dim r2_ As Integer = r_5 * k_ + r_6 * (1 - k_)
                    Using p As New Pen(myc)
                        g.DrawLine(p, r_, r2_, r, r2)
                    End Using
                Next
            Next
        Next

        cr_hw(cbmp)
        cbmp.Dispose()
    End Sub

    ''' <summary>
    ''' Fills with light grey and draws black 45 degree stripes across it.
    ''' </summary>
    Private Sub cr_bwr()
        Dim cbmp As New Bitmap(ag, ag)
        Dim g As Graphics = Graphics.FromImage(cbmp)


        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 999, 999)

        g.FillRectangle(System.Drawing.Brushes.LightGray, 0, 0, 999, 999)

        Dim rez_ As Integer

        For rez = 0 - ag To ag
            ' Int((rez + ag) / 64) Mod 2 alternates every 64 offsets. For example, rez = -512
            ' gives 0 and is drawn, -448 gives 1 and is skipped, and -384 is drawn again. This
            ' yields bands 64 pixels wide horizontally.
            Dim rez_s As Integer = Int((rez + ag) / 32 / 2) Mod 2
            If rez_s = 0 Then
                rez_ = rez
                Dim rez_y As Integer = 0
                Dim rez2_ As Integer
                rez2_ = rez + ag
                Dim rez2_y As Integer = ag
                ' Each line goes from (rez, 0) to (rez + ag, ag), a 45 degree diagonal; offsets
                ' from -ag to ag are needed to cover both triangles of the square.
                g.DrawLine(System.Drawing.Pens.Black, rez_, rez_y, rez2_, rez2_y)
            End If
        Next
        cr_hw(cbmp)
        cbmp.Dispose()
    End Sub
    ''' <summary>
    ''' Writes the bitmap to AppSettings.cpath2 as cg plus three digits plus .png. Right keeps the
    ''' last three characters: 7 gives 007 and 42 gives 042. The counter is raised only after Save
    ''' returns, so if the save throws, the next call reuses the same name.
    ''' </summary>
    Private Sub cr_hw(ByRef cbmp As Bitmap)
        Dim fn As String = Right("000" & jyut.ToString, 3)
        Dim name_ As String = AppSettings.cpath2 & "\cg" & fn & ".png"
        cbmp.Save(name_)
        jyut += 1
    End Sub

    ''' <summary>
    ''' Black disc with a staggered grid of white round holes, edged by a grey ring.
    ''' </summary>
    Private Sub jyu()
        Dim k2 As Integer
        Dim rk3_, rk4_ As Single
        Dim cbmp As New Bitmap(512, 512)
        Dim g As Graphics = Graphics.FromImage(cbmp)


        Dim ext_l As Single = 56.32 '節の長さ
        Dim ext_s As Single = 42 '節の幅の広い側
        Dim ext_su As Single = 15 '接地の短い側 0エラ
        Dim ext_hf As Integer = 256 '原点
        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 512, 512)
        g.FillEllipse(System.Drawing.Brushes.Black, 0, 0, 512, 512)

        For k2 = -5 To 5
            For rk2_ = -6 To 6
                ' Hole positions step by ext_l across and by ext_l times root 3 over 2 down. Odd
                ' rows are shifted by about 24.4, to the right for positive rk2_ and to the left
                ' for negative rk2_, because VB's -1 Mod 2 is -1. For k2 = 0 and rk2_ = 0 the
                ' point is (250.4, 247.6); with the -15 offset and size 42 the hole is centred
                ' near (256.4, 256.6).
                rk3_ = ext_hf + (k2 * ext_l) + ((rk2_ Mod 2) * Math.Sqrt(3) / 2 * ext_l / 2) - (ext_l * 0.1)
                rk4_ = ext_hf + (-1 * ext_l * 0.15) + ((rk2_ * ext_l * Math.Sqrt(3) / 2))
                g.FillEllipse(System.Drawing.Brushes.White, rk3_ - ext_su, rk4_ - ext_su, ext_s, ext_s)
            Next
        Next

        ' A 10-pixel grey circle inset by 5 draws the disc's rim over the holes at the edge.
        g.DrawEllipse(New Pen(System.Drawing.Color.Gray, 10), 5, 5, 502, 502)

        cr_hw(cbmp)
        g.Dispose()
        cbmp.Dispose()
    End Sub

    ''' <summary>
    ''' Black disc crossed by two large white circles whose centres lie 356 pixels left and right of
    ''' the middle, plus short white ticks every 4 degrees along those circles.
    ''' </summary>
    Private Sub jyu_gh()
        Dim r, r2, r3, r4 As Single
        Dim rk_x, rk_y, rk3_, rk4_ As Single
        Dim kaku As Single
        Dim cbmp As New Bitmap(512, 512)
        Dim g As Graphics = Graphics.FromImage(cbmp)


        Dim ext_hf As Integer = 256 '原点
        Dim ext_l As Single = 20
        Dim ext_s As Single = 3
        Dim ext_pw As Integer = 11
        Dim ext_cw As Integer = 16
        Dim ext_d As Single = (Math.PI / 180) '角度

        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 512, 512)
        g.FillEllipse(System.Drawing.Brushes.Black, 0, 0, 512, 512)
        g.DrawEllipse(New Pen(System.Drawing.Color.White, ext_cw), 0 - 256 - 100, 0, 512, 512)
        g.DrawEllipse(New Pen(System.Drawing.Color.White, ext_cw), 0 + 256 + 100, 0, 512, 512)

        For kaku = -180 To 180 Step 4
            For ri = 0 To 1
                r = Math.Cos(kaku * ext_d) * 256
                r2 = Math.Sin(kaku * ext_d) * 256
                r3 = Math.Cos((kaku + 180) * ext_d) * ext_l
                r4 = Math.Sin((kaku + 180) * ext_d) * ext_l
                rk_x = ext_hf - r - 256 - 100
                rk_y = ext_hf + r2 * 1
                rk3_ = 4
                rk4_ = 4
                g.DrawLine(New Pen(System.Drawing.Color.White, ext_pw), rk_x - r3, rk_y + r4, rk_x + r3, rk_y - r4)
                rk_x = ext_hf + r + 100 + 256
                rk_y = ext_hf + r2 * 1
                g.DrawLine(New Pen(System.Drawing.Color.White, ext_pw), rk_x + r3, rk_y + r4, rk_x - r3, rk_y - r4)
            Next
        Next

        g.DrawEllipse(New Pen(System.Drawing.Color.Gray, 10), 5, 5, 502, 502)
        cbmp.SetPixel(0, 0, System.Drawing.Color.White)

        cr_hw(cbmp)
        g.Dispose()
        cbmp.Dispose()
    End Sub

    ''' <summary>
    ''' Line drawing of a five-fold figure: an inner pentagon with spokes, outer points and bands
    ''' linking them, shaded by dense hatching and trimmed to a circle.
    ''' </summary>
    Private Sub jyu_ghg()
        Dim cbmp As New Bitmap(512, 512)
        Dim g As Graphics = Graphics.FromImage(cbmp)

        Dim ext_fd As Integer = 256 '原点
        Dim ext_l As Single = 102 '原点の長さ
        Dim ext_r1 As Single = 1.8 '折りたたんだ時の短さ　大きいほど中心に接近
        Dim ext_r2 As Single = 0.45 '回転比率
        Dim ext_d As Single = (Math.PI / 180) '角度


        ' 72 degrees between vertices. Adding 54 degrees gives angles 54, 126, 198, 270 and 342,
        ' and with screen y pointing down, 270 puts one vertex straight up.
        Dim ext_z2 As Single = Math.PI / 180 * 72

        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 512, 512)
        Dim pen_a As New Pen(System.Drawing.Color.Black, 5)
        Dim pen_b As New Pen(System.Drawing.Color.Red, 5)

        ' Indices run past 4 because y1 uses ri + 1 and y12 uses ri + 4. Index 5 lands on 414
        ' degrees, the same as index 0, and ri + 4 is the vertex before ri, so wrap-around needs
        ' no Mod.
        Dim x1(10), x2(10), x12(10), x22(10), y1(5), y2(5), y12(5), y22(5), z1(5), z2(5), z12(5), z22(5) As Integer
        Dim si1, so1, si2, so2 As Single
        For ri = 0 To 10
            ' Inner vertices at radius 102 and outer ones at 1.8 times that (about 183.6), rounded
            ' to Integer. For ri = 0, x1 is about 60 and x2 about 83.
            x1(ri) = Math.Cos((ri * ext_z2) + (ext_d * 54)) * ext_l
            x2(ri) = Math.Sin((ri * ext_z2) + (ext_d * 54)) * ext_l
            x12(ri) = Math.Cos((ri * ext_z2) + (ext_d * 54)) * ext_l * ext_r1
            x22(ri) = Math.Sin((ri * ext_z2) + (ext_d * 54)) * ext_l * ext_r1
        Next
        For ri = 0 To 4
            ' y1 is the outer point plus the next inner vertex vector and y12 the outer point plus
            ' the previous one. z1 and z12 push those further out by 0.45 of the vertex's own
            ' inner vector.
            y1(ri) = x12(ri) + x1(ri + 1)
            y2(ri) = x22(ri) + x2(ri + 1)
            y12(ri) = x12(ri) + x1(ri + 4)
            y22(ri) = x22(ri) + x2(ri + 4)
            z1(ri) = y1(ri) + x1(ri) * ext_r2
            z2(ri) = y2(ri) + x2(ri) * ext_r2
            z12(ri) = y12(ri) + x1(ri) * ext_r2
            z22(ri) = y22(ri) + x2(ri) * ext_r2
        Next

        Dim ia, ib, ic As Integer
        ia = 1
        ib = 1
        ic = 2
        For ri = 0 To 4
            g.DrawLine(pen_a, ext_fd + x1(ri), ext_fd + x2(ri), ext_fd, ext_fd)
            g.DrawLine(pen_a, ext_fd + x1(ri), ext_fd + x2(ri), ext_fd + x1(ri + 1), ext_fd + x2(ri + 1))
            g.DrawLine(pen_a, ext_fd + x1(ri), ext_fd + x2(ri), ext_fd + x12(ri), ext_fd + x22(ri))
            g.DrawLine(pen_a, ext_fd + x12(ri), ext_fd + x22(ri), ext_fd + y1(ri), ext_fd + y2(ri))
            g.DrawLine(pen_a, ext_fd + x12(ri), ext_fd + x22(ri), ext_fd + y12(ri), ext_fd + y22(ri))
            ib = ri
            ic = ri + 1
            If ic >= 5 Then ic = ic - 5
            g.DrawLine(pen_a, ext_fd + y1(ib), ext_fd + y2(ib), ext_fd + y12(ic), ext_fd + y22(ic))
        Next
        Dim s_k, s_ka As Single
        For rb = 0 To 4
            ib = rb
            ic = rb + 1
            If ic >= 5 Then ic = ic - 5


            ' 21 chords between the spokes to vertices rb and rb + 1, scaled from 0 to 1, shade
            ' the triangle between centre and pentagon edge; for rb = 4 the index 5 is the same
            ' point as 0.
            For s_k = 0 To 1 Step 0.05
                si1 = x1(rb) * s_k
                so1 = x2(rb) * s_k
                si2 = x1(rb + 1) * s_k
                so2 = x2(rb + 1) * s_k
                g.DrawLine(pen_a, ext_fd + si1, ext_fd + so1, ext_fd + si2, ext_fd + so2)
            Next s_k

            ib = rb
            ic = rb + 0
            If ic >= 5 Then ic = ic - 5

            ' Hatches the band between segments z to y and z12 to y12 of the same point; ic equals
            ' rb here, so the Mod-5 adjustment never applies.
            For s_k = 0 To 1 Step 0.1
                s_ka = 1 - s_k
                si1 = y1(ib) * s_k + z1(ib) * s_ka
                so1 = y2(ib) * s_k + z2(ib) * s_ka
                si2 = y12(ic) * s_k + z12(ic) * s_ka
                so2 = y22(ic) * s_k + z22(ic) * s_ka
                g.DrawLine(pen_a, ext_fd + si1, ext_fd + so1, ext_fd + si2, ext_fd + so2)
            Next s_k

            ia = rb
            ib = rb
            ic = rb
            ' Hatches from the outer point x12 toward the segment from y1 to y12.
            For s_k = 0 To 1 Step 0.1
                s_ka = 1 - s_k
                si1 = x12(ia) * s_k + y1(ia) * s_ka
                so1 = x22(ib) * s_k + y2(ib) * s_ka
                si2 = x12(ia) * s_k + y12(ia) * s_ka
                so2 = x22(ib) * s_k + y22(ib) * s_ka
                g.DrawLine(pen_a, si1 + ext_fd, so1 + ext_fd, si2 + ext_fd, so2 + ext_fd)
            Next s_k
        Next rb
        ' White rings of width 5 at radii 256 to 291 paint over strokes that run past the disc
        ' edge.
        For cc = 256 To 256 + 34 Step 5
            g.DrawEllipse(New Pen(System.Drawing.Color.White, 5), 256 - cc, 256 - cc, cc + cc, cc + cc)
        Next

        g.DrawEllipse(New Pen(System.Drawing.Color.Black, 5), 2, 2, 508, 508)
        ' Half-transparent white over the black ring just drawn gives a grey rim.
        g.DrawEllipse(New Pen(System.Drawing.Color.FromArgb(128, 255, 255, 255), 5), 2, 2, 508, 508)
        cr_hw(cbmp)
        g.Dispose()
        cbmp.Dispose()
    End Sub
    ''' <summary>
    ''' Black disc with a thick white cross, two off-centre white circles placed as in jyu_gh and a
    ''' grey rim.
    ''' </summary>
    Private Sub jyu_gor()
        Dim cbmp As New Bitmap(512, 512)
        Dim g As Graphics = Graphics.FromImage(cbmp)


        Dim ext_l As Single = 56.32 '節の長さ
        Dim ext_s As Single = 42 '節の幅の広い側
        Dim ext_su As Single = 15 '接地の短い側 0エラ
        Dim ext_hf As Integer = 256 '原点
        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 512, 512)
        g.FillEllipse(System.Drawing.Brushes.Black, 0, 0, 512, 512)
        Dim pen_a As New Pen(System.Drawing.Color.White, 20)
        g.DrawLine(pen_a, 256, 0, 256, 512)
        g.DrawLine(pen_a, 0, 256, 512, 256)

        g.DrawEllipse(pen_a, 0 - 256 - 100, 0, 512, 512)
        g.DrawEllipse(pen_a, 0 + 256 + 100, 0, 512, 512)
        g.DrawEllipse(New Pen(System.Drawing.Color.Gray, 10), 5, 5, 502, 502)

        cr_hw(cbmp)
        g.Dispose()
        cbmp.Dispose()
    End Sub

    ''' <summary>
    ''' Draws on black a set of white arc bundles, circles, a thick diagonal bar and two corner
    ''' blocks, then outlines two arcs in grey.
    ''' </summary>
    Private Sub jyu_ghgcg()
        Dim k_, kati, k2, rk3_, rk4_ As Integer
        Dim rk_ As Integer
        Dim ri As Integer
        Dim cbmp As New Bitmap(512, 512)
        Dim g As Graphics = Graphics.FromImage(cbmp)


        Dim ext_l As Single = 56.32 '節の長さ
        Dim ext_s As Single = 42 '節の幅の広い側
        Dim ext_su As Single = 15 '接地の短い側 0エラ
        Dim ext_hf As Integer = 256 '原点
        Dim ext_d As Single = (Math.PI / 180) '角度
        rk3_ = 9
        rk4_ = 60
        Dim ext_o As Integer = 210
        g.FillRectangle(System.Drawing.Brushes.Black, 0, 0, 512, 512)
        g.DrawEllipse(New Pen(System.Drawing.Color.White, 5), 0, 0, 1024, 1024)
        g.DrawEllipse(New Pen(System.Drawing.Color.White, 5), -512, -512, 1024, 1024)
        g.DrawEllipse(New Pen(System.Drawing.Color.Yellow, 5), -512 + ext_o, -512 + ext_o, 1024 - ext_o, 1024 - ext_o)
        g.DrawEllipse(New Pen(System.Drawing.Color.Blue, 5), 0 + ext_o * 0, 0 + ext_o * 0, 1024 - ext_o, 1024 - ext_o)
        g.DrawRectangle(System.Drawing.Pens.Red, ext_hf - 100, ext_hf - 100, 200, 200)
        g.DrawEllipse(System.Drawing.Pens.Red, ext_hf - 300 + rk4_, ext_hf - 300 + rk4_, 400 - rk4_, 400 - rk4_)
        g.DrawEllipse(System.Drawing.Pens.Red, ext_hf - 100 + rk4_ * 0, ext_hf - 100 + rk4_ * 0, 400 - rk4_, 400 - rk4_)
        k_ = -512 + ext_o
        kati = 1024 - ext_o
        k2 = 0
        g.FillRectangle(System.Drawing.Brushes.Black, 0, 0, 512, 512)
        ' kati = 814 and k_ = -302. Each pass draws a quarter arc of a circle centred near (105,
        ' 105 + ri) and another centred near (407, 405 - ri). Stepping ri by 5 up to 256 stacks
        ' them into two solid bands.
        For ri = 5 To 256 Step 5
            g.DrawArc(New Pen(System.Drawing.Color.White, 5), k_, k_ + ri, kati, kati, 0, 90)
            g.DrawArc(New Pen(System.Drawing.Color.White, 5), 0, 0 - ri - 2, kati, kati, 180, 90)
        Next
        For ri = 0 To 7
            g.DrawArc(New Pen(System.Drawing.Color.White, 5), k_, k_ + ri, kati, kati, -20, 130)
            g.DrawArc(New Pen(System.Drawing.Color.White, 5), 0, 0 - ri - 2, kati, kati, 160, 130)
            g.DrawArc(New Pen(System.Drawing.Color.White, 5), k_ + ri, k_, kati, kati, -20, 130)
            g.DrawArc(New Pen(System.Drawing.Color.White, 7), 0 - ri - 2, -2, kati, kati, 160, 130)
        Next
        Dim pen_a As New Pen(System.Drawing.Color.White, 15)
        ' rk6_ = -722 and rk7_ = 1234, so the two 15-pixel circles have radius 617 and centres
        ' (-105, -105) and (617, 617).
        Dim rk5_ As Integer = (0 - ext_o) * 1.0
        Dim rk6_ As Integer = -512 + rk5_
        Dim rk7_ As Integer = 1024 - rk5_
        g.DrawEllipse(pen_a, rk6_, rk6_, rk7_, rk7_)
        g.DrawEllipse(pen_a, 0, 0, rk7_, rk7_)
        Dim ext_w As Integer
        Dim ext_hh As Integer = 200
        ext_w = 20
        ' With ext_hh = 200 and ext_w = 20 the bar runs from (180, 332) to (292, 220), a 45 degree
        ' stroke 45 pixels wide.
        g.DrawLine(New Pen(System.Drawing.Color.White, 45), 0 + ext_hh - ext_w, ((ext_hf * 2) - ext_hh) + ext_w, ext_hf * 2 - ext_hh - ext_w, 0 + ext_hh + ext_w)

        Dim sita = 0.55
        ' 256 times 0.55 stored as Integer gives 141, placing this circle's box at (115, -417)
        ' with size 814.
        rk_ = ext_hf * sita
        g.DrawEllipse(pen_a, ext_hf - rk_ - (kati * 0), ext_hf + rk_ - kati, kati, kati)

        g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 50, 120)
        g.FillRectangle(System.Drawing.Brushes.White, 460, 400, 60, 120)

        ri = 0
        g.DrawArc(New Pen(System.Drawing.Color.Gray, 7), k_ - 4, k_ + ri - 4, kati, kati, -13, 116)

        g.DrawArc(New Pen(System.Drawing.Color.Gray, 7), 0 + 4, ((ext_hf * 0) - ri) + 3, kati + 12, kati, 180 - 13, 115)

        cr_hw(cbmp)
        g.Dispose()
        cbmp.Dispose()
    End Sub


    ''' <summary>
    ''' Picks the first existing mask folder from four candidate paths: next to the executable, one
    ''' level up, under Program Files, then under My Pictures. It then turns def001.png to
    ''' def005.png into cg000 to cg004 through cr_hw. If no folder exists, a message is shown, but
    ''' the loop still runs with the last path.
    ''' </summary>
    Public Sub ProcessMaskFolder()
        '型マスクがあれば読み出す
        Dim dstPath As String
        dstPath = Application.StartupPath & "\型マスク"
        If System.IO.Directory.Exists(dstPath) = False Then
            dstPath = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\型マスク"
            If System.IO.Directory.Exists(dstPath) = False Then
                dstPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Galrero\半透明Viewer\型マスク"
                If System.IO.Directory.Exists(dstPath) = False Then
                    dstPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\型マスク"
                    If System.IO.Directory.Exists(dstPath) = False Then
                        MsgBox("型マスクフォルダがありません")
                    End If
                End If
            End If
        End If
        jyut = 0
        For i = 0 To 4
            Dim bmp_def00 As Bitmap
            ' + binds tighter than &, so i + 1 is added first and the names run def001 to def005.
            Dim sourcePath As String = dstPath & "\def00" & i + 1 & ".png"
            If System.IO.File.Exists(sourcePath) Then
                Try
                    bmp_def00 = Image.FromFile(sourcePath)
                Catch ex As Exception
                    ' A file that fails to load takes the same path as a missing one and becomes
                    ' the default circle mask.
                    GoTo jump
                End Try
            Else
jump:
                '影が無いとき円マスクにする
                bmp_def00 = New Bitmap(100, 100)
                Dim g As Graphics = Graphics.FromImage(bmp_def00)
                g.FillRectangle(System.Drawing.Brushes.White, 0, 0, 100, 100)
                g.FillEllipse(System.Drawing.Brushes.Black, 0, 0, 100, 100)

            End If
            ' Copying into a new bitmap lets the loaded image be disposed, which releases the file
            ' Image.FromFile keeps open. The explicit size also keeps the copy at the source's
            ' pixel dimensions.
            Dim cbmp_out As New Bitmap(bmp_def00.Width, bmp_def00.Height)
            Dim g2 As Graphics = Graphics.FromImage(cbmp_out)
            g2.DrawImage(bmp_def00, 0, 0, bmp_def00.Width, bmp_def00.Height)
            bmp_def00.Dispose()
            cr_hw(cbmp_out)
            g2.Dispose()
            cbmp_out.Dispose()
        Next
    End Sub


End Class
