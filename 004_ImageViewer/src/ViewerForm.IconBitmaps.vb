' Draws this form's icon and button bitmaps in memory with GDI+ and stores each one in an Icon*
' field of the form. Every call first rebuilds the two text notice bitmaps, each sized to its
' measured text, and the 48-pixel IconLarge cross. If the file named by LayoutText exists, the
' method calls LoadButtonImages and returns. Otherwise the remaining icons are drawn once per form
' instance, most get a pass that rewrites each pixel's alpha, and DrawButtonImages then
' SaveButtonImage run last. Font sizes scale with LabelScale, and one Graphics variable g is moved
' from bitmap to bitmap.
Imports System.IO

Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' IconFocus must already hold an image on entry, because its Graphics is opened first only to
    ''' measure the notice text, and IconFocus is then replaced with a bitmap of the measured size.
    ''' </summary>
    Private Sub CreateIconBitmaps()
        PanX += PanY * 0
        ApplyLayout("_初期CG作成")

        Dim g As Graphics
        Dim FONT_FONT As Font
        Dim txt As String
        Dim oTextSize As SizeF
        Dim txt_w As Integer
        Dim txt_h As Integer

        txt = "画像を透過にしました" & vbCrLf & "解除はタスクバークリック"
        g = Graphics.FromImage(IconFocus)
        ' One font, 30 points times LabelScale, serves both notices and is disposed once both are
        ' drawn; later icons create their own fonts.
        FONT_FONT = New Font(LabelFont.Name, 30 * LabelScale)
        oTextSize = g.MeasureString(txt, FONT_FONT)
        ' VB rounds the measured Single when assigning it to an Integer, so a width of 201.6
        ' becomes 202. The bitmap then gets 2 extra pixels each way, so text drawn at (1,1) keeps
        ' a one-pixel margin.
        txt_w = oTextSize.Width
        txt_h = oTextSize.Height
        IconFocus = New Bitmap(txt_w + 2, txt_h + 2)
        g.Dispose()
        g = Graphics.FromImage(IconFocus)
        ' Only txt_w by txt_h is filled, so on the new 32-bit ARGB bitmap the last two columns and
        ' rows stay transparent while the text sits on white.
        g.FillRectangle(Brushes.White, 0, 0, txt_w, txt_h)
        g.DrawString(txt, FONT_FONT, Brushes.Blue, 1, 1)

        g.Dispose()
        g = Graphics.FromImage(IconFocus)
        ' The second notice follows the same steps with its own text: measure it, size IconWarning
        ' to width+2 by height+2, fill with white and draw the text at (1,1) in red.
        txt = "画像を非透過にしました" & vbCrLf & "透過はタスクバークリック"
        oTextSize = g.MeasureString(txt, FONT_FONT)
        txt_w = oTextSize.Width
        txt_h = oTextSize.Height
        IconWarning = New Bitmap(txt_w + 2, txt_h + 2)
        g.Dispose()
        g = Graphics.FromImage(IconWarning)
        g.FillRectangle(Brushes.White, 0, 0, txt_w, txt_h)
        g.DrawString(txt, FONT_FONT, Brushes.Red, 1, 1)
        g.Dispose()
        FONT_FONT.Dispose()
        g = Graphics.FromImage(IconWarning)

        Dim sentou As Integer = 3
        ' sentou becomes 6, so the two 6-pixel yellow strokes run from (6,6) to (42,42) and from
        ' (42,6) to (6,42), an X inset evenly from each corner of the 48-pixel square.
        sentou *= 2
        IconLarge = New Bitmap(48, 48)
        g.Dispose()
        g = Graphics.FromImage(IconLarge)
        ' The 100 by 100 fill is clipped to the 48 by 48 bitmap, so it covers the whole image; the
        ' same oversize fill recurs below for the 24- and 48-pixel icons.
        g.FillRectangle(Brushes.Blue, 0, 0, 100, 100)
        Dim sentouPen As New Pen(Color.Yellow, 6)
        g.DrawLine(sentouPen, 0 + sentou, 0 + sentou, 48 - sentou, 48 - sentou)
        g.DrawLine(sentouPen, 48 - sentou, 0 + sentou, 0 + sentou, 48 - sentou)
        sentouPen.Dispose()
        g.Dispose()

        ' When the layout file exists, LoadButtonImages supplies the button images instead and
        ' nothing below runs: not the once-only flag, not DrawButtonImages, not SaveButtonImage.
        If File.Exists(LayoutText) = True Then
            LoadButtonImages()
            Exit Sub
        End If

        ' Static keeps this flag between calls on the same form instance, so only the first call
        ' that gets past the file check draws the rest of the set; later calls return here.
        Static 作成済み As Boolean = False
        If 作成済み = True Then Exit Sub
        作成済み = True

        Dim n As Integer
        ' new_sentou is the corner inset for the 24-pixel icons; it is doubled to 6 before the
        ' 48-pixel ones so the X and arrow shapes keep their proportions.
        Dim new_sentou As Integer = 3
        Dim g2 As Graphics
        IconNormal = New Bitmap(24, 24)
        g = Graphics.FromImage(IconNormal)
        g.FillRectangle(Brushes.Red, 0, 0, 100, 100)
        g.DrawLine(New Pen(Color.Yellow, 3), 0 + new_sentou, 0 + new_sentou, 24 - new_sentou, 24 - new_sentou)
        g.DrawLine(New Pen(Color.Yellow, 3), 24 - new_sentou, 0 + new_sentou, 0 + new_sentou, 24 - new_sentou)

        Dim ab, r1, g1 As Integer
        ab = 255
        r1 = 1
        g1 = 0
        ' ab, r1 and g1 go into the red, green and blue channels in that order, so the top-left
        ' pixel becomes R=255, G=1, B=0; its alpha is later rewritten to 160 by the alpha pass,
        ' along with every other pixel.
        IconNormal.SetPixel(0, 0, Color.FromArgb(255, ab, r1, g1))

        IconHover = New Bitmap(24, 24)
        g = Graphics.FromImage(IconHover)
        g.FillRectangle(Brushes.Blue, 0, 0, 100, 100)
        ' With inset 3, IconHover is a diagonal from (3,3) to (21,21) with a two-stroke head at
        ' each end: (3,3) to (7,11) and (11,7), and (21,21) to (13,17) and (17,13), a
        ' double-headed arrow.
        g.DrawLine(New Pen(Color.Yellow, 2), 0 + new_sentou, 0 + new_sentou, 24 - new_sentou, 24 - new_sentou)
        g.DrawLine(New Pen(Color.Yellow, 2), 0 + new_sentou, 0 + new_sentou, 0 + new_sentou + 4, 0 + new_sentou + 8)
        g.DrawLine(New Pen(Color.Yellow, 2), 0 + new_sentou, 0 + new_sentou, 0 + new_sentou + 8, 0 + new_sentou + 4)
        g.DrawLine(New Pen(Color.Yellow, 2), 24 - new_sentou, 24 - new_sentou, 24 - new_sentou - 8, 24 - new_sentou - 4)
        g.DrawLine(New Pen(Color.Yellow, 2), 24 - new_sentou, 24 - new_sentou, 24 - new_sentou - 4, 24 - new_sentou - 8)

        ' IconSettings and IconRedo are 240 by 48 strips with 48-pixel cells at x = 0, 96 and 192
        ' and transparent gaps between. IconSettings fills the same cells with opaque colors that
        ' differ only in the red channel: 5, 1 and 3 from left to right.
        IconSettings = New Bitmap(240, 48)
        g2 = Graphics.FromImage(IconSettings)
        IconRedo = New Bitmap(240, 48)
        g = Graphics.FromImage(IconRedo)
        Dim c1 As Color = Color.FromArgb(255, 3, 1, 255)
        Dim c2 As Color = Color.FromArgb(255, 1, 1, 255)
        Dim c3 As Color = Color.FromArgb(255, 5, 1, 255)
        g.FillRectangle(Brushes.Blue, 96, 0, 48, 48)
        g.FillRectangle(Brushes.Blue, 192, 0, 48, 48)
        g.FillRectangle(Brushes.Blue, 0, 0, 48, 48)
        g2.FillRectangle(New SolidBrush(c2), 96, 0, 48, 48)
        g2.FillRectangle(New SolidBrush(c1), 192, 0, 48, 48)
        g2.FillRectangle(New SolidBrush(c3), 0, 0, 48, 48)
        ' The middle cell of IconRedo gets a 32 by 32 yellow square at (104,8) behind its label.
        g.FillRectangle(Brushes.Yellow, 104, 8, 32, 32)
        For i = -1 To 1
            For i2 = -1 To 1
                ' Keeping only offsets where i or i2 is zero gives five positions, the centre and
                ' its four direct neighbours, so the white copies form a one-pixel halo; the red
                ' copies drawn afterwards at the base positions sit on top.
                If i = 0 Or i2 = 0 Then
                    g.DrawString("停止", New Font(LabelFont.Name, 10 * LabelScale), Brushes.White, 104 + i, 16 + i2)
                    g.DrawString("<<", New Font(LabelFont.Name, 16 * LabelScale, FontStyle.Bold), Brushes.White, 8 + i, 16 + i2)
                    g.DrawString(">>", New Font(LabelFont.Name, 16 * LabelScale, FontStyle.Bold), Brushes.White, 200 + i, 16 + i2)
                End If
            Next
        Next
        g.DrawString("停止", New Font(LabelFont.Name, 10 * LabelScale), Brushes.Red, 104, 16)
        g.DrawString("<<", New Font(LabelFont.Name, 16 * LabelScale, FontStyle.Bold), Brushes.Red, 8, 16)
        g.DrawString(">>", New Font(LabelFont.Name, 16 * LabelScale, FontStyle.Bold), Brushes.Red, 200, 16)

        Dim co As Integer
        IconChecked = New Bitmap(24, 48)
        g = Graphics.FromImage(IconChecked)
        g.FillRectangle(New SolidBrush(Color.Black), 0, 0, 24, 48)
        For n = 0 To 48 - 1
            ' Row n gets grey 255 − n/48·255, rounded to an Integer. Row 0 is 255, row 24 gives
            ' 127.5, which rounds to 128, and row 47 gives 5.3, which becomes 5: a white-to-black
            ' fade down the 48 rows.
            co = 255.0 - (n / 48.0) * 255.0
            c1 = Color.FromArgb(255, co, co, co)
            g.DrawLine(New Pen(c1), 0, n, 24, n)
            ' The second stroke uses the same grey lightened by 60 and capped at 255, and runs
            ' from x = n/2 back to 0, so the lighter band widens from nothing at the top to 23.5
            ' pixels at the bottom.
            co += 60
            If co > 255 Then co = 255
            c1 = Color.FromArgb(255, co, co, co)
            g.DrawLine(New Pen(c1), CSng(n / 2), n, 0, n)
        Next
        ' Here all nine offsets, diagonals included, are used, so the black copies make a fuller
        ' outline around the white labels drawn last.
        For i = -1 To 1
            For i2 = -1 To 1
                g.DrawString("こく", New Font(LabelFont.Name, 9 * LabelScale), Brushes.Black, 0 + i + 2, 0 + i2 + 2 + 2)
                g.DrawString("うすく", New Font(LabelFont.Name, 8 * LabelScale), Brushes.Black, 0 + i + 0, 24 + i2 + 2)
            Next
        Next
        g.DrawString("こく", New Font(LabelFont.Name, 9 * LabelScale), Brushes.White, 2, 4)
        g.DrawString("うすく", New Font(LabelFont.Name, 8 * LabelScale), Brushes.White, 0, 26)

        IconClose = New Bitmap(48, 96)
        g = Graphics.FromImage(IconClose)
        g.FillRectangle(New SolidBrush(Color.Black), 0, 0, 48, 96)
        For n = 0 To (48 * 2) - 1
            ' Dividing n by 2 stretches the same fade over 96 rows, so row 48 gets 127.5, rounded
            ' to 128, matching row 24 of IconChecked.
            co = 255.0 - ((n / 2) / 48.0) * 255.0
            c1 = Color.FromArgb(255, co, co, co)
            g.DrawLine(New Pen(c1), 0, n, 48, n)
            co += 60
            If co > 255 Then co = 255
            c1 = Color.FromArgb(255, co, co, co)
            g.DrawLine(New Pen(c1), CSng(n / 2), n, 0, n)
        Next
        For i = -1 To 1
            For i2 = -1 To 1
                g.DrawString("こく", New Font(LabelFont.Name, 18 * LabelScale), Brushes.Black, 0 + i + 2, 0 + i2 + 2 + 2)
                g.DrawString("うすく", New Font(LabelFont.Name, 18 * LabelScale), Brushes.Black, 0 + i - 2, 48 + i2 + 2)
            Next
        Next
        g.DrawString("こく", New Font(LabelFont.Name, 18 * LabelScale), Brushes.White, 2, 4)
        g.DrawString("うすく", New Font(LabelFont.Name, 18 * LabelScale), Brushes.White, -2, 50)

        IconActive = New Bitmap(24, 24)
        g = Graphics.FromImage(IconActive)
        g.FillRectangle(Brushes.Yellow, 0, 0, 100, 100)
        ' The arc sits in an 18-pixel square at (2,2) and starts at 110 degrees with a 320-degree
        ' sweep, leaving a 40-degree gap at the bottom. The strokes begin near the arc's 70-degree
        ' end, about (14,19). The red strokes redraw the blue ones at identical coordinates and
        ' width.
        g.DrawArc(New Pen(Color.Red, 2), 2, 2, 18, 18, 110, 320)
        g.DrawLine(New Pen(Color.Blue, 2), 13, 19, 20, 21)
        g.DrawLine(New Pen(Color.Blue, 2), 14, 18, 15, 13)
        g.DrawLine(New Pen(Color.Red, 2), 13, 19, 20, 21)
        g.DrawLine(New Pen(Color.Red, 2), 14, 18, 15, 13)

        IconUnpin = New Bitmap(24, 24)
        g = Graphics.FromImage(IconUnpin)
        g.FillRectangle(Brushes.Yellow, 0, 0, 100, 100)
        For n = 0 To 3
            ' (23/3)·n is rounded to an Integer, so the red grid lines fall at 0, 8, 15 and 23,
            ' and the rectangle at (0,0) with size 23 outlines the outermost pixels.
            Dim ha As Integer = (23 / 3) * n
            g.DrawLine(New Pen(Color.Red), 0, ha, 24, ha)
            g.DrawLine(New Pen(Color.Red), ha, 0, ha, 24)
        Next
        g.DrawRectangle(New Pen(Color.Red), 0, 0, 23, 23)

        IconDisabled = New Bitmap(24, 24)
        ' mini_sentou is the reach of each arrowhead stroke. Each end of the yellow cross (at 0
        ' and 24 on either axis) gets two 1-pixel strokes running 4 pixels back toward the centre,
        ' making a four-way arrow on a blue disc.
        Dim mini_sentou As Integer = 4
        g = Graphics.FromImage(IconDisabled)
        g.FillEllipse(Brushes.Blue, 0, 0, 24, 24)
        g.DrawLine(New Pen(Color.Yellow, 2), 0, 12, 24, 12)
        g.DrawLine(New Pen(Color.Yellow, 2), 12, 0, 12, 24)
        g.DrawLine(New Pen(Color.Yellow, 1), 0, 12, 0 + mini_sentou, 12 - mini_sentou)
        g.DrawLine(New Pen(Color.Yellow, 1), 0, 12, 0 + mini_sentou, 12 + mini_sentou)
        g.DrawLine(New Pen(Color.Yellow, 1), 24, 12, 24 - mini_sentou, 12 - mini_sentou)
        g.DrawLine(New Pen(Color.Yellow, 1), 24, 12, 24 - mini_sentou, 12 + mini_sentou)
        g.DrawLine(New Pen(Color.Yellow, 1), 12, 0, 12 - mini_sentou, 0 + mini_sentou)
        g.DrawLine(New Pen(Color.Yellow, 1), 12, 0, 12 + mini_sentou, 0 + mini_sentou)
        g.DrawLine(New Pen(Color.Yellow, 1), 12, 24, 12 - mini_sentou, 24 - mini_sentou)
        g.DrawLine(New Pen(Color.Yellow, 1), 12, 24, 12 + mini_sentou, 24 - mini_sentou)

        ' From here on the inset is 6, for the 48-pixel icons.
        new_sentou *= 2

        IconSave = New Bitmap(48, 48)
        g = Graphics.FromImage(IconSave)
        g.FillRectangle(Brushes.Red, 0, 0, 100, 100)
        g.DrawLine(New Pen(Color.Yellow, 6), 0 + new_sentou, 0 + new_sentou, 48 - new_sentou, 48 - new_sentou)
        g.DrawLine(New Pen(Color.Yellow, 6), 48 - new_sentou, 0 + new_sentou, 0 + new_sentou, 48 - new_sentou)

        IconStop = New Bitmap(96, 96)
        g = Graphics.FromImage(IconStop)
        ' IconStop is IconSave scaled to 96 pixels. It is drawn before the alpha pass, so it keeps
        ' IconSave's full opacity; moving IconSave's alpha loop above this line would make
        ' IconStop translucent too.
        g.DrawImage(IconSave, 0, 0, 96, 96)

        IconOpen = New Bitmap(48, 48)
        g = Graphics.FromImage(IconOpen)
        g.FillRectangle(Brushes.Blue, 0, 0, 100, 100)
        g.DrawLine(New Pen(Color.Yellow, 4), 0 + new_sentou, 0 + new_sentou, 48 - new_sentou, 48 - new_sentou)
        g.DrawLine(New Pen(Color.Yellow, 4), 0 + new_sentou, 0 + new_sentou, 0 + new_sentou + 8, 0 + new_sentou + 16)
        g.DrawLine(New Pen(Color.Yellow, 4), 0 + new_sentou, 0 + new_sentou, 0 + new_sentou + 16, 0 + new_sentou + 8)
        g.DrawLine(New Pen(Color.Yellow, 4), 48 - new_sentou, 48 - new_sentou, 48 - new_sentou - 16, 48 - new_sentou - 8)
        g.DrawLine(New Pen(Color.Yellow, 4), 48 - new_sentou, 48 - new_sentou, 48 - new_sentou - 8, 48 - new_sentou - 16)

        IconDelete = New Bitmap(48, 48)
        g = Graphics.FromImage(IconDelete)
        g.FillRectangle(Brushes.Yellow, 0, 0, 100, 100)
        g.DrawArc(New Pen(Color.Red, 4), 4, 4, 36, 36, 110, 320)
        Dim o As Integer = 28
        Dim toji_p As Integer = 40
        ' With o = 28 and toji_p = 40, the two red strokes run (27,39)–(40,40) and
        ' (28,38)–(30,26). Both start near the arc's 70-degree end, about (28,39), forming a head
        ' on that end.
        g.DrawLine(New Pen(Color.Red, 4), o - 1, toji_p - 2 + 1, o + 1 + 5 + 6, toji_p - 2 + 3 - 1)
        g.DrawLine(New Pen(Color.Red, 4), o + 0, toji_p - 2, o + 1 + 0 + 1, toji_p - 2 - 5 - 7)

        IconPin = New Bitmap(48, 48)
        g = Graphics.FromImage(IconPin)
        g.FillRectangle(Brushes.Red, 0, 0, 100, 100)

        Dim x, y As Integer
        Dim rang As Single
        ' Each circle is 9.6 pixels wide, so when x or y is 5 the circle starts at 48 and lies
        ' outside the bitmap. The visible result is a 5 by 5 checkerboard, with snow circles where
        ' x + y is even and yellow ones elsewhere.
        For x = 0 To 5
            For y = 0 To 5
                rang = 9.6
                Dim blush As Color = Color.Yellow
                If (x + y) Mod 2 = 0 Then
                    blush = Color.Snow
                End If
                g.FillEllipse(New SolidBrush(blush), x * rang, y * rang, rang, rang)
                g.DrawEllipse(New Pen(Color.Red), x * rang, y * rang, rang, rang)
            Next
        Next
        g.DrawRectangle(New Pen(Color.Red), 0, 0, 47, 47)

        Dim t As Bitmap

        ' ExtractAssociatedIcon throws when the path is missing or invalid. Any exception falls
        ' back to an empty, fully transparent 32-pixel bitmap, so IconCopy and IconPaste then show
        ' only the lime square and snow disc.
        Try
            t = Icon.ExtractAssociatedIcon(ManualChmName).ToBitmap
        Catch ex As Exception
            t = New Bitmap(32, 32)
        End Try

        IconCopy = New Bitmap(48, 48)
        g = Graphics.FromImage(IconCopy)
        g.FillRectangle(Brushes.Lime, 0, 0, 48, 48)
        g.FillEllipse(Brushes.Snow, 0, 0, 48, 48)
        g.DrawImage(t, 0, 0, 48, 48)
        IconPaste = New Bitmap(24, 24)
        g = Graphics.FromImage(IconPaste)
        g.FillRectangle(Brushes.Lime, 0, 0, 24, 24)
        g.FillEllipse(Brushes.Snow, 0, 0, 24, 24)
        g.DrawImage(t, 0, 0, 24, 24)

        Dim txt_SIZE As SizeF
        Dim txt_x, txt_y As Integer
        txt_SIZE = g.MeasureString("拡", New Font(" ", 24, FontStyle.Bold))
        txt_x = (48 - txt_SIZE.Width) / 2
        txt_y = (48 - txt_SIZE.Height) / 2

        IconInactive = New Bitmap(48, 48)
        g = Graphics.FromImage(IconInactive)
        g.FillRectangle(New SolidBrush(Color.White), 0, 0, 48, 48)
        ' The blue rectangle covers the blue disc entirely, so the result is a blue square with a
        ' 1-pixel white border on its outer edge.
        g.FillEllipse(New SolidBrush(Color.Blue), 0, 0, 48, 48)
        g.FillRectangle(New SolidBrush(Color.Blue), 0, 0, 48, 48)
        g.DrawRectangle(New Pen(Color.White), 0, 0, 47, 47)
        Dim dai As Single
        Dim rang2 As Single
        For dai = 0 To 3
            ' rang takes the diagonal angles 45°, 135°, 225° and 315° as dai goes from 0 to 3.
            ' Each spoke runs from radius 5 to radius 27 around (24,24); at 45° that is (28,28) to
            ' (43,43) after Integer rounding.
            rang = 90 / 180 * Math.PI * (dai + 0.5)
            Dim p1x As Integer = 24 + Math.Cos(rang) * 5
            Dim p5y As Integer = 24 + Math.Sin(rang) * 5
            Dim p2x As Integer = 24 + Math.Cos(rang) * 27
            Dim p6y As Integer = 24 + Math.Sin(rang) * 27
            g.DrawLine(New Pen(Color.Yellow, 3), p1x, p5y, p2x, p6y)
            Dim n2 As Integer
            For n2 = -1 To 1 Step 2
                ' Adding 2 quarter turns points the head strokes back toward the centre, plus or
                ' minus 22.5 degrees. The 13-pixel strokes from the outer end therefore form
                ' arrowheads pointing outward.
                rang2 = 90 / 180 * Math.PI * (dai + 0.5 + n2 / 4 + 2)
                Dim p3x As Single = Math.Cos(rang2) * 13
                Dim p4y As Single = Math.Sin(rang2) * 13
                g.DrawLine(New Pen(Color.Yellow, 3), p2x, p6y, p2x + p3x, p6y + p4y)
            Next
        Next
        IconSelected = New Bitmap(48, 48)
        g = Graphics.FromImage(IconSelected)
        g.FillRectangle(New SolidBrush(Color.White), 0, 0, 48, 48)
        g.FillEllipse(New SolidBrush(Color.Blue), 0, 0, 48, 48)
        g.FillRectangle(New SolidBrush(Color.Blue), 0, 0, 48, 48)
        g.DrawRectangle(New Pen(Color.White), 0, 0, 47, 47)
        For dai = 0 To 3
            rang = 90 / 180 * Math.PI * (dai + 0.5)
            Dim p1x As Integer = 24 + Math.Cos(rang) * 5
            Dim p5y As Integer = 24 + Math.Sin(rang) * 5
            Dim p2x As Integer = 24 + Math.Cos(rang) * 27
            Dim p6y As Integer = 24 + Math.Sin(rang) * 27
            g.DrawLine(New Pen(Color.Yellow, 3), p1x, p5y, p2x, p6y)
            Dim n2 As Integer
            For n2 = -1 To 1 Step 2
                ' Here the head strokes start at the inner end and run outward at the spoke angle
                ' ± 22.5°, so the arrowheads sit near the centre and point inward, the mirror of
                ' IconInactive.
                rang2 = 90 / 180 * Math.PI * (dai + 0.5 + n2 / 4 + 0)
                Dim p3x As Single = Math.Cos(rang2) * 13
                Dim p4y As Single = Math.Sin(rang2) * 13
                g.DrawLine(New Pen(Color.Yellow, 3), p1x, p5y, p1x + p3x, p5y + p4y)
            Next
        Next

        IconRotate = New Bitmap(120, 120)
        g = Graphics.FromImage(IconRotate)

        Dim c As Point = New Point(60, 60)
        Dim r As Integer = 50
        Dim p1, p2 As Point

        ' Angles run clockwise from the positive x axis because y grows downward. So 120 degrees
        ' puts p2 at (35,103) and 60 degrees puts p1 at (85,103), after rounding into the Integer
        ' point fields; these are the two ends of the arc.
        p2.X = c.X + Math.Cos(Math.PI * 2 / 6 * 2) * r
        p2.Y = c.Y + Math.Sin(Math.PI * 2 / 6 * 2) * r

        p1.X = c.X + Math.Cos(Math.PI * 2 / 6) * r
        p1.Y = c.Y + Math.Sin(Math.PI * 2 / 6) * r

        ' oure and uniq_line_o/w set the two head strokes: from p2 to (11,103) and (27,79), and,
        ' with x mirrored, from p1 to (109,103) and (93,79).
        Dim oure As Integer = -24
        Dim oure2 As Integer = 0

        Dim uniq_line_o As Integer = -8
        Dim uniq_line_w As Integer = -24

        Dim p_x, p_y As Integer
        ' The white head strokes are repeated at the four diagonal one-pixel offsets to thicken
        ' the outer halo.
        For p_x = -1 To 1 Step 2
            For p_y = -1 To 1 Step 2
                g.DrawLine(New Pen(Color.White, 9), p2.X + p_x, p2.Y + p_y, p2.X + p_x + oure, p2.Y + p_y + oure2)
                g.DrawLine(New Pen(Color.White, 9), p2.X + p_x, p2.Y + p_y, p2.X + p_x + uniq_line_o, p2.Y + p_y + uniq_line_w)

                g.DrawLine(New Pen(Color.White, 9), p1.X + p_x, p1.Y + p_y, p1.X + p_x - oure, p1.Y + p_y + oure2)
                g.DrawLine(New Pen(Color.White, 9), p1.X + p_x, p1.Y + p_y, p1.X + p_x - uniq_line_o, p1.Y + p_y + uniq_line_w)
            Next
        Next

        ' The arc starts at 120 degrees and sweeps 300, ending at 60, so it joins p2 to p1 the
        ' long way round, with a 60-degree gap at the bottom. Drawing white at 16, then blue at
        ' 12, then yellow at 6 (9, 6 and 3 for the heads) stacks a yellow stroke inside blue and
        ' white borders.
        g.DrawArc(New Pen(Color.White, 16), c.X - r, c.Y - r, r + r, r + r, 120, 300)

        g.DrawLine(New Pen(Color.Blue, 6), p2.X, p2.Y, p2.X + oure, p2.Y + oure2)
        g.DrawLine(New Pen(Color.Blue, 6), p2.X, p2.Y, p2.X + uniq_line_o, p2.Y + uniq_line_w)

        g.DrawLine(New Pen(Color.Blue, 6), p1.X, p1.Y, p1.X - oure, p1.Y + oure2)
        g.DrawLine(New Pen(Color.Blue, 6), p1.X, p1.Y, p1.X - uniq_line_o, p1.Y + uniq_line_w)

        g.DrawArc(New Pen(Color.Blue, 12), c.X - r, c.Y - r, r + r, r + r, 120, 300)

        g.DrawLine(New Pen(Color.Yellow, 3), p2.X, p2.Y, p2.X + oure, p2.Y + oure2)
        g.DrawLine(New Pen(Color.Yellow, 3), p2.X, p2.Y, p2.X + uniq_line_o, p2.Y + uniq_line_w)

        g.DrawLine(New Pen(Color.Yellow, 3), p1.X, p1.Y, p1.X - oure, p1.Y + oure2)
        g.DrawLine(New Pen(Color.Yellow, 3), p1.X, p1.Y, p1.X - uniq_line_o, p1.Y + uniq_line_w)

        g.DrawArc(New Pen(Color.Yellow, 6), c.X - r, c.Y - r, r + r, r + r, 120, 300)


        IconPressed = New Bitmap(24, 24)
        g = Graphics.FromImage(IconPressed)
        ' The 30 by 30 fill is clipped to 24 by 24, leaving every pixel black with alpha 1: nearly
        ' invisible, yet not fully transparent.
        g.FillRectangle(New SolidBrush(Color.FromArgb(1, 0, 0, 0)), 0, 0, 30, 30)

        Dim sukima As Integer = 120
        ' Every pixel of IconNormal, IconHover, IconSave, IconOpen, IconInactive and IconSelected
        ' gets alpha 160 whatever its old value; those icons are filled edge to edge beforehand,
        ' so the result is even translucency.
        sukima = 160
        Dim x1, y1 As Integer
        For x1 = 0 To IconNormal.Width - 1
            For y1 = 0 To IconNormal.Height - 1
                Dim c00 As Color = IconNormal.GetPixel(x1, y1)
                c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                IconNormal.SetPixel(x1, y1, c00)
            Next
        Next
        For x1 = 0 To IconHover.Width - 1
            For y1 = 0 To IconHover.Height - 1
                Dim c00 As Color = IconHover.GetPixel(x1, y1)
                c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                IconHover.SetPixel(x1, y1, c00)
            Next
        Next
        For x1 = 0 To IconDisabled.Width - 1
            For y1 = 0 To IconDisabled.Height - 1
                Dim c00 As Color = IconDisabled.GetPixel(x1, y1)
                ' Here only pixels above alpha 100 are set to 160. Transparent areas, such as the
                ' corners outside IconDisabled's disc, stay transparent instead of turning into
                ' translucent black.
                If c00.A > 100 Then
                    c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                    IconDisabled.SetPixel(x1, y1, c00)
                End If
            Next
        Next
        For x1 = 0 To IconChecked.Width - 1
            For y1 = 0 To IconChecked.Height - 1
                Dim c00 As Color = IconChecked.GetPixel(x1, y1)
                If c00.A > 100 Then
                    c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                    IconChecked.SetPixel(x1, y1, c00)
                End If
            Next
        Next

        For x1 = 0 To IconClose.Width - 1
            For y1 = 0 To IconClose.Height - 1
                Dim c00 As Color = IconClose.GetPixel(x1, y1)
                If c00.A > 100 Then
                    c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                    IconClose.SetPixel(x1, y1, c00)
                End If
            Next
        Next

        For x1 = 0 To IconActive.Width - 1
            For y1 = 0 To IconActive.Height - 1
                Dim c00 As Color = IconActive.GetPixel(x1, y1)
                If c00.A > 100 Then
                    c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                    IconActive.SetPixel(x1, y1, c00)
                End If
            Next
        Next

        For x1 = 0 To IconSave.Width - 1
            For y1 = 0 To IconSave.Height - 1
                Dim c00 As Color = IconSave.GetPixel(x1, y1)
                c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                IconSave.SetPixel(x1, y1, c00)
            Next
        Next

        For x1 = 0 To IconOpen.Width - 1
            For y1 = 0 To IconOpen.Height - 1
                Dim c00 As Color = IconOpen.GetPixel(x1, y1)
                c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                IconOpen.SetPixel(x1, y1, c00)
            Next
        Next

        For x1 = 0 To IconDelete.Width - 1
            For y1 = 0 To IconDelete.Height - 1
                Dim c00 As Color = IconDelete.GetPixel(x1, y1)
                If c00.A > 100 Then
                    c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                    IconDelete.SetPixel(x1, y1, c00)
                End If
            Next
        Next

        For x1 = 0 To IconInactive.Width - 1
            For y1 = 0 To IconInactive.Height - 1
                Dim c00 As Color = IconInactive.GetPixel(x1, y1)
                c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                IconInactive.SetPixel(x1, y1, c00)
            Next
        Next

        For x1 = 0 To IconSelected.Width - 1
            For y1 = 0 To IconSelected.Height - 1
                Dim c00 As Color = IconSelected.GetPixel(x1, y1)
                c00 = Color.FromArgb(sukima, c00.R, c00.G, c00.B)
                IconSelected.SetPixel(x1, y1, c00)
            Next
        Next

        Dim icon_size As Integer = 48
        ' The three badge icons share this 22-point font scaled by LabelScale, a black outline
        ' brush, 2-pixel and 1-pixel snow pens, and fill brushes that are reassigned for each
        ' icon.
        Dim FONT_FONT2 As Font = New Font(LabelFont.Name, 22 * LabelScale)
        Dim BRUSH_BRUSH As SolidBrush = New SolidBrush(Color.Black)
        Dim BrushB As SolidBrush = New SolidBrush(Color.Red)
        Dim BrushC As SolidBrush = New SolidBrush(Color.Cyan)
        Dim BrushA As SolidBrush = New SolidBrush(Color.Yellow)
        Dim PenB As Pen = New Pen(Color.Snow, 1)
        Dim PenBW As Pen = New Pen(Color.Snow, 2)

        txt = "＜"

        oTextSize = g.MeasureString(txt, FONT_FONT2)
        txt_x = icon_size / 2 - oTextSize.Width / 2
        txt_y = icon_size / 2 - oTextSize.Height / 2 + 2

        BrushB = New SolidBrush(Color.Navy)

        IconMinimize = New Bitmap(icon_size, icon_size)
        g = Graphics.FromImage(IconMinimize)

        txt = "何"

        oTextSize = g.MeasureString(txt, FONT_FONT2)
        txt_x = 0
        txt_y = 0

        ' Each badge is a disc inset by 1 pixel (46 wide), a 2-pixel snow ring on its edge, and a
        ' 1-pixel snow ring 3 pixels further in (40 wide at (4,4)).
        g.FillEllipse(BrushB, txt_x + 1, txt_y + 1, icon_size - 2, icon_size - 2)
        g.DrawEllipse(PenBW, txt_x + 1, txt_y + 1, icon_size - 2, icon_size - 2)
        g.DrawEllipse(PenB, txt_x + 1 + 3, txt_y + 1 + 3, icon_size - 2 - 6, icon_size - 2 - 6)

        ' The glyph is centred on the 48-pixel square from its measured size and moved 2 pixels
        ' down. A 30 by 34 measurement, for example, gives txt_x = 24 − 15 = 9 and txt_y = 24 − 17
        ' + 2 = 9.
        txt_x = icon_size / 2 - oTextSize.Width / 2
        txt_y = icon_size / 2 - oTextSize.Height / 2 + 2

        ' Four black copies at the orthogonal one-pixel offsets form the outline, and the copy
        ' drawn last at the base position fills it.
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x - 1, txt_y - 0)
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x + 1, txt_y - 0)
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x - 0, txt_y - 1)
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x - 0, txt_y + 1)
        g.DrawString(txt, FONT_FONT2, BrushA, txt_x, txt_y)

        ' This pass scales alpha instead of replacing it: 255 becomes 180, 128 becomes 90 and 0
        ' stays 0, so the transparent corners around the disc are kept.
        sukima = 180
        For x1 = 0 To IconMinimize.Width - 1
            For y1 = 0 To IconMinimize.Height - 1
                Dim c00 As Color = IconMinimize.GetPixel(x1, y1)
                Dim sukima2 As Integer
                sukima2 = c00.A * sukima / 255
                c00 = Color.FromArgb(sukima2, c00.R, c00.G, c00.B)
                IconMinimize.SetPixel(x1, y1, c00)
            Next
        Next

        BrushB = New SolidBrush(Color.Orange)
        IconMaximize = New Bitmap(icon_size, icon_size)
        g = Graphics.FromImage(IconMaximize)

        txt = "傾"

        'サイズを測り、大体｛幅の半分または高さの半分にして｝オフセットする
        oTextSize = g.MeasureString(txt, FONT_FONT2)
        txt_x = 0
        txt_y = 0

        g.FillEllipse(BrushB, txt_x + 1, txt_y + 1, icon_size - 2, icon_size - 2)
        g.DrawEllipse(PenBW, txt_x + 1, txt_y + 1, icon_size - 2, icon_size - 2)
        g.DrawEllipse(PenB, txt_x + 1 + 3, txt_y + 1 + 3, icon_size - 2 - 6, icon_size - 2 - 6)

        Dim txt_rot_x, txt_rot_y As Integer
        txt_rot_x = 24
        txt_rot_y = 24

        ' Translating to (24,24), rotating and translating back turns the glyph 15 degrees about
        ' the icon centre instead of the top-left corner. Only the glyph turns, because the disc
        ' is already drawn.
        g.TranslateTransform(txt_rot_x, txt_rot_y)
        g.RotateTransform(15)
        g.TranslateTransform(-txt_rot_x, -txt_rot_y)

        txt_x = icon_size / 2 - oTextSize.Width / 2
        txt_y = icon_size / 2 - oTextSize.Height / 2 + 2

        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x - 1, txt_y - 0)
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x + 1, txt_y - 0)
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x - 0, txt_y - 1)
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x - 0, txt_y + 1)
        g.DrawString(txt, FONT_FONT2, BrushA, txt_x, txt_y)

        With IconMaximize
            For x1 = 0 To .Width - 1
                For y1 = 0 To .Height - 1
                    Dim c00 As Color = .GetPixel(x1, y1)
                    Dim sukima2 As Integer
                    sukima2 = c00.A * sukima / 255
                    c00 = Color.FromArgb(sukima2, c00.R, c00.G, c00.B)
                    .SetPixel(x1, y1, c00)
                Next
            Next
        End With

        BrushA = New SolidBrush(Color.Lime)
        BrushB = New SolidBrush(Color.Yellow)
        IconRestore = New Bitmap(icon_size, icon_size)
        g = Graphics.FromImage(IconRestore)

        txt = "斜"

        'サイズを測り、大体｛幅の半分または高さの半分にして｝オフセットする
        oTextSize = g.MeasureString(txt, FONT_FONT2)
        txt_x = 0
        txt_y = 0

        g.FillEllipse(BrushB, txt_x + 1, txt_y + 1, icon_size - 2, icon_size - 2)
        g.DrawEllipse(PenBW, txt_x + 1, txt_y + 1, icon_size - 2, icon_size - 2)
        g.DrawEllipse(PenB, txt_x + 1 + 3, txt_y + 1 + 3, icon_size - 2 - 6, icon_size - 2 - 6)

        txt_rot_x = 24
        txt_rot_y = 24

        g.TranslateTransform(txt_rot_x, txt_rot_y)
        ' The same rotation about the centre, at 25 degrees. The transforms apply to a new
        ' Graphics, so the 15 degrees used for IconMaximize do not add to them.
        g.RotateTransform(25)
        g.TranslateTransform(-txt_rot_x, -txt_rot_y)

        txt_x = icon_size / 2 - oTextSize.Width / 2
        txt_y = icon_size / 2 - oTextSize.Height / 2 + 2

        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x - 1, txt_y - 0)
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x + 1, txt_y - 0)
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x - 0, txt_y - 1)
        g.DrawString(txt, FONT_FONT2, BRUSH_BRUSH, txt_x - 0, txt_y + 1)
        g.DrawString(txt, FONT_FONT2, BrushA, txt_x, txt_y)

        ' sukima is still 180 here, so IconRestore gets the same proportional alpha scaling as
        ' IconMinimize and IconMaximize.
        With IconRestore
            For x1 = 0 To .Width - 1
                For y1 = 0 To .Height - 1
                    Dim c00 As Color = .GetPixel(x1, y1)
                    Dim sukima2 As Integer
                    sukima2 = c00.A * sukima / 255
                    c00 = Color.FromArgb(sukima2, c00.R, c00.G, c00.B)
                    .SetPixel(x1, y1, c00)
                Next
            Next
        End With

        g.Dispose()
        ' These two calls run only on the first pass when the layout file is absent, after every
        ' bitmap above has been drawn.
        DrawButtonImages()
        SaveButtonImage()

    End Sub

End Class
