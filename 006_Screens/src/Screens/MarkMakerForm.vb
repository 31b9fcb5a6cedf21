' Builds round badge images of a single character: a filled disc with a coloured ring, and the
' character trimmed to its opaque pixels, centred in a square and stretched into the disc. Each
' control handler updates one piece of shared state (character, font, colours, margin, offsets,
' guides) and calls DrawBadge. DrawBadge draws the ring and calls DrawGlyph for the character,
' then saves the result to the desktop and shows it with optional guide lines. On load, a set of
' sample badges is generated into a pictures subfolder and registered with AppState and its list
' form. On close, the last badge is saved there and the folder can be opened; _blockRedraw and
' _buildingSamples control when drawing and saving may happen.
Imports System.IO
Imports System.Drawing.Imaging

Namespace Screens
Public Class MarkMakerForm

    ''' <summary>
    ''' Full badge canvas. DrawBadge replaces it with a fresh 600×600 bitmap every time, and its
    ''' size sets the ring and glyph geometry.
    ''' </summary>
    Private _badge As New Bitmap(600, 600)
    ''' <summary>
    ''' Trimmed square glyph image rebuilt by DrawGlyph. Its size changes with the character and
    ''' font, and DrawBadge stretches it into the inner square.
    ''' </summary>
    Private _glyph As New Bitmap(600, 600)
    Private _guide As New Bitmap(600, 600)
    ''' <summary>
    ''' Only the first character of the input is kept here. DrawGlyph draws it and FillFontLists
    ''' test-draws it.
    ''' </summary>
    Private _character As String = "初"

    Private _fontName As String = Control.DefaultFont.Name
    ''' <summary>
    ''' _margin widens the glyph inset on every side; _offsetX and _offsetY shift the glyph. All
    ''' three are in pixels of the 600-pixel canvas.
    ''' </summary>
    Private _margin, _offsetX, _offsetY As Integer
    Private _showGuides As Boolean = True
    ''' <summary>
    ''' Every redraw outside sample building overwrites this single file, and clicking the preview
    ''' hands it to the external viewer.
    ''' </summary>
    Private _desktopFile As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) + "\マーク.png"
    Private _charColor As Color = Color.Black
    ''' <summary>
    ''' Starts fully transparent, which is below the alpha threshold in DrawGlyph, so no outline is
    ''' drawn until load sets it to white.
    ''' </summary>
    Private _outlineColor As Color = System.Drawing.Color.FromArgb(0, 0, 0, 0)
    Private _circleColor As Color = Color.Black
    Private _innerColor As Color = Color.Yellow
    ''' <summary>
    ''' True until load finishes; the guide checkbox handler ignores changes while it is set.
    ''' </summary>
    Private _loading As Boolean = True
    Private _buildingSamples As Boolean = False
    Private _fileSuffix As String = "_"
    ''' <summary>
    ''' A 16×16 sentinel. FormClosing saves it only after it has been replaced by a 600-pixel clone
    ''' of a drawn badge.
    ''' </summary>
    Private _lastBadge As New Bitmap(16, 16)
    Private _markFolder As String
    Private _openFolderWithoutAsking As Boolean = False
    ''' <summary>
    ''' Starts True so that no redraw runs before FillFontLists has filled the font lists.
    ''' </summary>
    Private _blockRedraw As Boolean = True
    Private _waitForm As New WaitForm()
    ''' <summary>
    ''' Radius of the colour swatch drawn on each colour button; load sets it from the button
    ''' height.
    ''' </summary>
    Private _swatchRadius As Integer = 1
    ''' <summary>
    ''' Each entry is five characters: the glyph, then the glyph, circle, inner and outline colour
    ''' codes, decoded by ColorFromCode.
    ''' </summary>
    Private _samples() As Object = {"壱黒黒白白", "弐水青赤白", "参白水青白", "四黒黒緑白", "伍桃桃紫白", "鮨青黒白白", "鯛橙桃白白", "鯵黒黒白白", "鮭黒黒橙白", "鮪黒黒桃白", "肉黒黒橙白", "飯黒黒桃白", "例白黒黄青", "茶茶茶橙白", "鏡灰灰黄白", "陸水水白青", "海青黒水白", "試赤橙黄白", "俺黒黒黄白", "僕青緑橙白", "私赤桃黄白", "我白白黒赤", "誰白白水赤", "寿黒青水白", "亀黒黒緑白", "鶴白白赤黒", "金橙黒白白", "銀灰黒白白", "銅茶黒白白"}
    Private co() As Color = {Color.White, Color.Red, Color.Black}
    ''' <summary>
    ''' Families named in these three arrays are copied into the used-font list when FillFontLists
    ''' finds them installed. The third array is empty, so it matches nothing.
    ''' </summary>
    Private _presetFonts() As Object = {
                 "HG行書体",
                 "HG明朝E",
                 "HG創英ﾌﾟﾚｾﾞﾝｽEB",
                 "HG創英角ｺﾞｼｯｸUB",
                 "HGS明朝B",
                 "HGP明朝E",
                 "HGS創英ﾌﾟﾚｾﾞﾝｽEB"}
    Private _presetFonts2() As Object = {
                "HG正楷書体",
                "HGP祥南行書体",
                "HGP教科書体"}
    Private _presetFonts3() As Object = {}

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' _lastBadge starts as 16×16, so nothing is saved unless a badge has been drawn. Save errors
            ' are ignored.
            If _lastBadge.Width > 32 Then
                ' The suffix is the last character that drew without error, or "_" if none has.
                ' Sample files end in "_.png", so this name differs from a sample file for the
                ' same character.
                Dim filename As String = _markFolder & "\マーク" & _fileSuffix & ".png"
                _lastBadge.Save(filename)
            End If
        Catch ex As Exception
        End Try

        Dim msg As String
        msg = "フォルダを開きますか"
        Dim tmpflg As Boolean = False
        ' After the sample set has just been built, closing opens the folder at once; otherwise
        ' the user is asked first.
        If _openFolderWithoutAsking = False Then
            If MsgBox(msg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                tmpflg = True
            End If
        Else
            tmpflg = True
        End If
        ' After the optional folder opening, the End statement stops the whole application, not
        ' just this form.
        If tmpflg = True Then
            Process.Start(_markFolder)
        End If
        End
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The startup check dialog is modal, so nothing below runs until it closes.
        Dim startupCheck As New StartupCheckForm()
        startupCheck.ShowDialog()

        Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath) 'アイコン
        ' The form stays minimised, with the wait form shown, while fonts are enumerated and
        ' samples built. DoEvents lets the wait form paint before the long work starts.
        WindowState = FormWindowState.Minimized
        ChDir(Application.StartupPath)
        _waitForm.Show()
        Application.DoEvents()

        ' Redraws are unblocked only after the font lists have been filled.
        Call FillFontLists()
        _blockRedraw = False

        _markFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
        _markFolder = _markFolder & "\Viewer保存\マーク"
        If Not System.IO.Directory.Exists(_markFolder) Then
            System.IO.Directory.CreateDirectory(_markFolder)
        End If

        Dim fs As String() = Directory.GetFiles(_markFolder)
        ' The set is rebuilt when the folder holds fewer files than there are samples. _openFolderWithoutAsking then
        ' makes closing open the folder without asking.
        If fs.Length < _samples.Length Then
            ' The builder skips samples whose file already exists, so a partly filled folder only
            ' receives the missing ones.
            Call kureita_fukusyu()
            _openFolderWithoutAsking = True
        End If

        ' Runs after the folder is filled, so any picture list it writes includes newly built
        ' samples.
        Call autokakutyou()

        ' The sample build leaves the last sample's colours in these fields, so the defaults are
        ' set again here.
        _charColor = Color.Black
        _outlineColor = System.Drawing.Color.White
        _circleColor = Color.Black
        _innerColor = Color.Yellow
        ' Setting the text raises TextChanged, which makes 例 the current character and file suffix
        ' and draws once.
        SampleText.Text = "例"

        ' A quarter of the button height minus one. For example, a 24-pixel button gives 24 / 2 /
        ' 2 - 1 = 5, a 10-pixel swatch.
        _swatchRadius = CInt(CharColorButton.Height / 2 / 2 - 1)
        ' This explicit redraw makes the swatches and preview show the defaults even if no text
        ' change event fired.
        DrawBadge()

        _loading = False
        _waitForm.Hide()
        WindowState = FormWindowState.Normal
    End Sub
    Private Sub DrawBadge()

        ' _blockRedraw blocks redraws until the font list is filled during load.
        If _blockRedraw = True Then
            Exit Sub
        End If
        ' A new canvas each time, so nothing from the previous badge, guide lines included,
        ' remains.
        _badge = New Bitmap(600, 600)
        Dim gra As Graphics = Graphics.FromImage(_badge)
        '楕円描画

        Dim offs As Integer = 15
        Dim hokan As Single = 0.5
        Dim col2 As Color = _circleColor
        Dim ss As New SolidBrush(_innerColor)
        ' With a 600 canvas and offs 15, the disc fills (15,15) to (585,585). The outline ring
        ' uses a 30-pixel pen and the circle ring over it a 26-pixel pen on the same ellipse,
        ' leaving 2 pixels of outline colour on each side. hokan moves both rings half a pixel up
        ' and left.
        gra.FillEllipse(ss, 0 + offs, 0 + offs, _badge.Width - offs - offs, _badge.Height - offs - offs)
        gra.DrawEllipse(New Pen(_outlineColor, offs * 2 + 0), 0 + offs - hokan - 0, 0 + offs - hokan - 0, _badge.Width - offs - offs + 0, _badge.Height - offs - offs + 0)
        gra.DrawEllipse(New Pen(col2, offs * 2 - 4), 0 + offs - hokan - 0, 0 + offs - hokan - 0, _badge.Width - offs - offs + 0, _badge.Height - offs - offs + 0)

        ' DrawGlyph rebuilds _glyph and _guide from the current character, font and colours before
        ' they are stretched onto the canvas.
        DrawGlyph()

        Dim ixs As Integer = _badge.Width
        Dim iys As Integer = _badge.Height

        Try
            ' The glyph box is inset by twice the ring inset plus _margin, then shifted by the
            ' offsets. With _margin 0 it is drawn at (30,30) sized 540×540; with _margin 20 it is
            ' at (50,50) sized 500×500. Drawing errors are ignored and leave the badge without a
            ' glyph.
            offs = offs * 2 + _margin
            gra.DrawImage(_glyph, offs + _offsetX, offs + _offsetY, ixs - offs - offs, iys - offs - offs)

        Catch ex As Exception

        End Try

        ' The colour buttons repaint so that their swatches show the current colours.
        CircleColorButton.Refresh()
        CircleInnerColorButton.Refresh()
        CharColorButton.Refresh()
        OutlineColorButton.Refresh()


        ' While the sample set is being built, the desktop file, _lastBadge and the preview are left
        ' alone; the batch loop saves each file itself.
        If _buildingSamples = True Then
            Exit Sub
        End If

        ' The badge is copied and saved before guides are drawn, so _lastBadge and the desktop
        ' file never contain guide lines; only the preview does.
        _lastBadge = _badge.Clone
        Try
            _badge.Save(_desktopFile)
        Catch ex As Exception
        End Try

        '補助線描画
        If _showGuides = True Then
            ' The guide image is stretched into the same rectangle as the glyph. The two
            ' translucent rectangles extend the glyph box's edges across the full height and full
            ' width of the canvas.
            gra.DrawImage(_guide, offs + _offsetX, offs + _offsetY, ixs - offs - offs, iys - offs - offs)
            Dim col As Color = Color.FromArgb(100, 100, 100, 100)
            Dim p As New Pen(col, 8)
            gra.DrawRectangle(p, offs + _offsetX, 0, ixs - offs - offs, iys)
            gra.DrawRectangle(p, 0, offs + _offsetY, ixs, iys - offs - offs)
        End If
        ' The preview gets a clone, so later redraws of _badge do not change the image shown.
        PreviewPicture.Image = _badge.Clone
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SampleText.TextChanged

        ' Empty text, a single half- or full-width space, or text that starts with either space
        ' leaves the current character unchanged.
        If SampleText.Text = "" Then Exit Sub
        If SampleText.Text = " " Then Exit Sub
        If SampleText.Text = "　" Then Exit Sub
        Dim mst As String
        mst = Mid(SampleText.Text, 1, 1)

        If mst = " " Then Exit Sub
        If mst = "　" Then Exit Sub

        Dim mozibu As String = _character
        _character = SampleText.Text

        ' Only the first character is kept; for example, typing 例題 draws 例.
        _character = Mid(_character, 1, 1)


        ' If drawing throws, the previous character is restored and _fileSuffix, used in the saved file
        ' name, is not changed.
        Try
            DrawBadge()
            _fileSuffix = _character
        Catch ex As Exception
            _character = mozibu
        End Try
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontList.SelectedIndexChanged
        ' The chosen family becomes current, the badge is redrawn, and the family is added to the
        ' used list if absent. Selecting it there may raise that list's handler, which sets the
        ' same name back here and draws again.
        _fontName = CStr(FontList.SelectedItem)
        DrawBadge()
        AddUsedFont(_fontName)
        UsedFontList.SelectedItem = _fontName
    End Sub
    Private Sub DrawGlyph()
        ' This Graphics is bound to the old _glyph. It is used only to measure the character at
        ' size 330 before the bitmap is replaced.
        Dim g As Graphics = Graphics.FromImage(_glyph)
        Dim col As Color = _charColor '黒
        Dim col2 As Color = _outlineColor '白
        Dim font1 As New Font(_fontName, 330)
        '文字列の大きさを測定する
        Dim size As SizeF
        size = g.MeasureString(_character, font1)
        Dim sx1 As Integer = CInt(size.Width)
        Dim sy1 As Integer = CInt(size.Height)

        ' A bitmap of the measured size. The measured box includes padding around the ink, which
        ' the scans below trim away.
        _glyph = New Bitmap(sx1, sy1)
        '次の行が無いと意味ありません
        g = Graphics.FromImage(_glyph)

        sx1 = 0
        sy1 = 0
        'ピクチャーを外枠付きで描画
        Try
            ' The outline is drawn only when its alpha exceeds 100, so the cancel value (alpha 1)
            ' and the initial transparent colour give no outline. The outline is the character
            ' stamped at ±2 pixels on each axis and at every offset within ±1. The fill is drawn
            ' last, on top, and drawing errors are ignored.
            If col2.A > 100 Then
                For ai As Integer = -2 To 2 Step 4
                    '（X,Y)座標にはSampleを書いて、軸に合わせて微妙にずらします
                    g.DrawString(_character, font1, New SolidBrush(col2), sx1 - ai, sy1 - 0)
                    g.DrawString(_character, font1, New SolidBrush(col2), sx1 - 0, sy1 - ai)
                Next
                For ai As Integer = -1 To 1
                    For ai2 As Integer = -1 To 1
                        '（X,Y)座標にはSampleを書いて、軸に合わせて微妙にずらします
                        g.DrawString(_character, font1, New SolidBrush(col2), sx1 - ai, sy1 - ai2)
                    Next
                Next
            End If
            '（X,Y)座標にはSampleを書く
            g.DrawString(_character, font1, New SolidBrush(col), sx1, sy1)
        Catch ex As Exception
        End Try

        Dim side As Integer
        '余白部分を消去
        Dim a As Color

        Dim x As Integer, y As Integer
        Dim x1 As Integer
        Dim x2 As Integer
        Dim y1 As Integer
        Dim y2 As Integer
        ' Four scans find the bounds of fully opaque pixels (alpha 255); anti-aliased edge pixels
        ' with lower alpha are not counted. Each scan stops at its first hit by pushing both loop
        ' variables past their limits. This scan walks rows from the bottom to find y2. If no
        ' pixel is opaque, all four bounds stay 0 and the crop is the single top-left pixel.
        For y = _glyph.Height - 1 To 0 Step -1
            For x = 0 To _glyph.Width - 1
                a = _glyph.GetPixel(x, y)
                '透明で無い場合
                If a.A = 255 Then
                    y2 = y
                    x = 10000
                    y = 0
                End If
            Next
        Next
        ' Rows scanned from the top give y1.
        For y = 0 To _glyph.Height - 1
            For x = 0 To _glyph.Width - 1
                a = _glyph.GetPixel(x, y)
                '透明で無い場合
                If a.A = 255 Then
                    y1 = y
                    x = 10000
                    y = 10000
                End If
            Next
        Next
        ' Columns scanned from the left give x1.
        For x = 0 To _glyph.Width - 1
            For y = 0 To _glyph.Height - 1
                a = _glyph.GetPixel(x, y)
                '透明で無い場合
                If a.A = 255 Then
                    x1 = x
                    x = 10000
                    y = 10000
                End If
            Next
        Next
        ' Columns scanned from the right give x2. Setting x to 0 makes the following Next end the
        ' outer loop.
        For x = _glyph.Width - 1 To 0 Step -1
            For y = 0 To _glyph.Height - 1
                a = _glyph.GetPixel(x, y)
                '透明で無い場合
                If a.A = 255 Then
                    x2 = x
                    x = 0
                    y = 10000
                End If
            Next
        Next

        '切り出す範囲を指定する
        Dim tr As New Rectangle(x1, y1, x2 - x1 + 1, y2 - y1 + 1)
        '画像から一部を切り出す
        Dim bmp2 As Bitmap = _glyph.Clone(tr, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' The crop keeps the inclusive box, while the spans do not. For example, x1 10 and x2 209
        ' give a 200-pixel-wide crop but a spanX of 199.
        Dim spanX, spanY As Integer
        spanX = x2 - x1
        spanY = y2 - y1
        Dim halfGap As Integer
        ' Centre the glyph in a square whose side is the larger span. Example: x span 199, y span
        ' 149 gives side = 199 and halfGap = 25, so the crop is drawn at (0, 25). CInt rounds half
        ' to even, so a gap of 51 gives 26.
        If spanX >= spanY Then
            side = spanX

            halfGap = CInt((spanX - spanY) / 2)
            y1 = y1 * 0 + halfGap
            y2 = y2 + halfGap
            x1 = 0
        Else
            ' Taller glyph: for example, spanY 300 and spanX 200 give side 300 and halfGap 50, so
            ' the crop is drawn at (50,0).
            side = spanY
            halfGap = CInt((spanY - spanX) / 2)
            x1 = x1 * 0 + halfGap
            x2 = x2 - halfGap
            y1 = 0
            y1 = y1 - halfGap / 2 * 0
        End If

        ' A square result. DrawBadge stretches it to fill the glyph box, so the character's larger
        ' dimension spans the whole box.
        _glyph = New Bitmap(side, side)
        g = Graphics.FromImage(_glyph)
        g.DrawImage(bmp2, x1, y1)

        ' _guide is a guide overlay of the same square size as the glyph. It is drawn into the same
        ' rectangle, so its diagonals cross at the glyph centre.
        _guide = New Bitmap(side, side)
        g = Graphics.FromImage(_guide)
        ' Translucent grey with alpha 100, the same as the badge's guide rectangles, drawn with
        ' 8-pixel pens.
        Dim col9 As Color = System.Drawing.Color.FromArgb(100, 100, 100, 100)

        g.DrawRectangle(New Pen(col9, 8), 0, 0, side, side)
        g.DrawLine(New Pen(col9, 8), 0, 0, side, side)
        g.DrawLine(New Pen(col9, 8), side, 0, 0, side)
    End Sub

    Private Sub NumericUpDownSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SizeInput.ValueChanged
        ' Every value change redraws at once. The value is the extra inset, in canvas pixels,
        ' added to each side of the glyph box.
        _margin = Convert.ToInt32(SizeInput.Value)
        DrawBadge()
    End Sub

    Private Sub NumericUpDownX_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffsetXInput.ValueChanged
        _offsetX = Convert.ToInt32(OffsetXInput.Value)
        DrawBadge()
        PreviewPicture.Image = _badge.Clone
    End Sub

    Private Sub NumericUpDownY_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffsetYInput.ValueChanged
        _offsetY = Convert.ToInt32(OffsetYInput.Value)
        DrawBadge()

    End Sub

    Private Sub CheckBox補助線_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuideCheck.CheckedChanged
        ' _loading ignores the checkbox while the form is loading.
        If _loading = True Then Exit Sub
        _showGuides = GuideCheck.Checked
        DrawBadge()
    End Sub


    ''' <summary>
    ''' Appends a family name to the used-font list unless an item equal to _fontName is already
    ''' there. Callers pass _fontName, so the list gets no duplicates.
    ''' </summary>
    Private Sub AddUsedFont(ByVal lamojifont As String)

        Dim tmpari As Boolean = False
        Dim t As Object

        For Each t In UsedFontList.Items
            If t = _fontName Then
                tmpari = True
            End If

        Next

        If tmpari = True Then Exit Sub

        UsedFontList.Items.Add(lamojifont)

    End Sub

    Private Sub Button文字色_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CharColorButton.Click
        ' Cancelling the picker keeps the current character colour and skips the redraw.
        ColorPicker.Color = _charColor
        If ColorPicker.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If
        _charColor = ColorPicker.Color
        DrawBadge()
    End Sub

    Private Sub Button円色_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CircleColorButton.Click
        ColorPicker.Color = _circleColor
        If ColorPicker.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If
        _circleColor = ColorPicker.Color
        DrawBadge()
    End Sub

    Private Sub Button円内色_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CircleInnerColorButton.Click
        ColorPicker.Color = _innerColor
        If ColorPicker.ShowDialog() = DialogResult.Cancel Then
            ' Cancelling here sets an almost transparent black (alpha 1) instead of keeping the
            ' old colour, so cancel means no visible inner fill.
            _innerColor = System.Drawing.Color.FromArgb(1, 0, 0, 0)
        Else
            _innerColor = ColorPicker.Color
        End If
        DrawBadge()
    End Sub

    Private Sub Button文字枠色_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutlineColorButton.Click
        ' The Static flag persists across clicks, so only the first click resets the outline to
        ' white before opening the picker. Cancel sets alpha 1, which DrawGlyph treats as no
        ' outline.
        Static jtmouflg As Boolean = False
        If jtmouflg = False Then
            jtmouflg = True
            _outlineColor = Color.White
        End If

        ColorPicker.Color = _outlineColor
        If ColorPicker.ShowDialog() = DialogResult.Cancel Then
            _outlineColor = System.Drawing.Color.FromArgb(1, 0, 0, 0)
        Else
            _outlineColor = ColorPicker.Color
        End If
        DrawBadge()
    End Sub

    Private Sub Button文字色_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CharColorButton.Paint
        ' Each swatch is a circle of diameter 2×_swatchRadius at x 4, centred vertically on the
        ' button.
        Dim height As Integer = CInt(CharColorButton.Height / 2)
        e.Graphics.FillEllipse(New SolidBrush(_charColor), 4, height - _swatchRadius, _swatchRadius + _swatchRadius, _swatchRadius + _swatchRadius)
    End Sub

    Private Sub Button円色_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CircleColorButton.Paint
        Dim height As Integer = CInt(CircleColorButton.Height / 2)
        e.Graphics.FillEllipse(New SolidBrush(_circleColor), 4, height - _swatchRadius, _swatchRadius + _swatchRadius, _swatchRadius + _swatchRadius)
    End Sub

    Private Sub Button円内色_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CircleInnerColorButton.Paint

        Dim height As Integer = CInt(CircleInnerColorButton.Height / 2)
        e.Graphics.FillEllipse(New SolidBrush(_innerColor), 4, height - _swatchRadius, _swatchRadius + _swatchRadius, _swatchRadius + _swatchRadius)
        ' The grey border keeps the inner swatch visible when its colour is white or nearly
        ' transparent.
        e.Graphics.DrawEllipse(System.Drawing.Pens.Gray, 4, height - _swatchRadius, _swatchRadius + _swatchRadius, _swatchRadius + _swatchRadius)
    End Sub

    Private Sub Button文字枠色_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles OutlineColorButton.Paint

        Dim height As Integer = CInt(OutlineColorButton.Height / 2)

        e.Graphics.FillEllipse(New SolidBrush(_outlineColor), 4, height - _swatchRadius, _swatchRadius + _swatchRadius, _swatchRadius + _swatchRadius)
    End Sub

    Private Sub ListBox使った_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsedFontList.SelectedIndexChanged

        ' Choosing a used font also selects it in the full list, which may raise that list's
        ' handler and draw once more.
        _fontName = CStr(UsedFontList.SelectedItem)

        FontList.SelectedItem = _fontName
        DrawBadge()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewPicture.Click

        Dim m1 As String
        m1 = """"
        ' Clicking the preview does nothing unless both the viewer executable beside the
        ' application and the desktop badge file exist.
        Dim str As String = Application.StartupPath & "\半透明Viewer2.exe"
        If File.Exists(str) = False Then
            Exit Sub
        End If

        If File.Exists(_desktopFile) = False Then
            Exit Sub
        End If
        str = m1 & str & m1
        Dim sbaito As String = m1 & _desktopFile & m1
        ' Shell is called with wait True, so the form stays hidden until the viewer exits. It is
        ' shown again whether or not the launch throws.
        Me.Hide()
        Try
            Shell(str & " " & sbaito, AppWinStyle.NormalFocus, True)
        Catch ex As Exception
            Me.Show()
        End Try

        Me.Show()
    End Sub
    Private Sub kureita_fukusyu()
        ' The executable's last write time seeds the sample file timestamps, one minute later per
        ' sample, so their file times follow the order of _samples.
        Dim bproject As DateTime = System.IO.File.GetLastWriteTime(Application.ExecutablePath)
        ' While this flag is set, DrawBadge neither saves the desktop file nor updates _lastBadge
        ' or the preview; this loop does those itself.
        _buildingSamples = True

        Dim mfolder As String
        mfolder = Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
        mfolder = mfolder & "\Viewer保存\マーク"

        If System.IO.Directory.Exists(mfolder) = False Then
            System.IO.Directory.CreateDirectory(mfolder)
        End If

        Dim tmpfnt2 As String = "AR P勘亭流H"
        Dim tmpfnt3 As String = "AR P行楷書体H"
        Dim tmpfnt4 As String = "江戸勘亭流"
        _fontName = ""

        ' A used-list entry matching either of two preferred names ends the search. Otherwise the
        ' last entry that is not the default font wins; for example, [A, default, B] picks B. With
        ' no such entry, the default font is used.
        For ai As Integer = 0 To UsedFontList.Items.Count - 1
            Dim tmpf As String = UsedFontList.Items.Item(ai)
            If tmpf = tmpfnt4 Then
                _fontName = tmpf
                ai = 10000
            ElseIf tmpf = tmpfnt2 Then
                _fontName = tmpf
                ai = 10000
            ElseIf tmpf = System.Windows.Forms.Control.DefaultFont.Name Then
            Else
                _fontName = tmpf
            End If
        Next
        If _fontName = "" Then
            _fontName = System.Windows.Forms.Control.DefaultFont.Name
        End If

        For new_i As Integer = 0 To _samples.Length - 1

            ' Progress shows the zero-based index against the last index; with 29 samples the
            ' label runs from 0/28 to 28/28.
            _waitForm.CountLabel.Text = new_i & "/" & _samples.Length - 1
            _waitForm.CountLabel.Refresh()

            Dim moziretu As String = _samples(new_i)
            Dim mozi As String
            Dim mozicol As String
            Dim sakicol As String
            Dim nakamozicol As String
            Dim waku As String
            ' For example, 弐水青赤白 gives 弐 in cyan on a blue circle, with a red inside and a white
            ' outline.
            mozi = Mid(moziretu, 1, 1)
            nakamozicol = Mid(moziretu, 2, 1)
            sakicol = Mid(moziretu, 3, 1)
            mozicol = Mid(moziretu, 4, 1)
            waku = Mid(moziretu, 5, 1)
            _character = mozi
            _charColor = ColorFromCode(nakamozicol)
            _circleColor = ColorFromCode(sakicol)
            _innerColor = ColorFromCode(mozicol)
            _outlineColor = ColorFromCode(waku)
            ' The timestamp advances even when the file already exists, so each sample keeps its
            ' slot in the time sequence.
            bproject = DateAdd(DateInterval.Minute, 1, bproject)

            Dim mproject As String = mfolder & "\マーク" & mozi & "_.png"
            ' Existing files are left untouched; only missing samples are drawn and saved, and a
            ' save failure is ignored.
            If System.IO.File.Exists(mproject) = False Then
                DrawBadge()
                PreviewPicture.Image = _badge.Clone
                PreviewPicture.Refresh()
                Try
                    _badge.Save(mproject)
                Catch ex As Exception
                End Try
                System.IO.File.SetLastWriteTime(mproject, bproject) ' 更新時刻
                System.IO.File.SetCreationTime(mproject, bproject) '作成日時
                System.IO.File.SetLastAccessTime(mproject, bproject) ' アクセス時刻
                ' Showing the form and pumping messages lets the preview and progress label
                ' repaint between samples.
                Me.Show()
                Application.DoEvents()
            End If
            ' Entries are 1-based: sample i goes to index i+1 whether or not its file was just
            ' written. PictureCount ends equal to the number of samples.
            ReDim Preserve AppState.PictureEntries(new_i + 1)
            AppState.PictureEntries(new_i + 1).FilePath = mproject
            AppState.PictureCount = new_i + 1
        Next

        _buildingSamples = False
    End Sub

    Private Sub 全フォント_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Lists the installed font families that can draw the badge character, puts those named in
    ''' _presetFonts, _presetFonts2 and _presetFonts3 into the used list as well, and lists the
    ''' families that fail in ErrorList.
    ''' </summary>
    Private Sub FillFontLists()
        ' The drawing goes to a throwaway 10×10 bitmap. Only whether creating the font and drawing
        ' throw matters, not what is drawn.
        Dim g As Graphics = Graphics.FromImage(New Bitmap(10, 10))
        For Each ff As FontFamily In New System.Drawing.Text.InstalledFontCollection().Families
            Try
                g.DrawString(_character, New Font(ff.Name, 20), Brushes.Black, 0, 0)
                FontList.Items.Add(ff.Name)
                If _presetFonts.Contains(ff.Name) OrElse _presetFonts2.Contains(ff.Name) OrElse _presetFonts3.Contains(ff.Name) Then
                    UsedFontList.Items.Add(ff.Name)
                End If
            Catch ex As Exception
                ErrorList.Items.Add(ff.Name)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Writes a picture list for the mark folder only when it is needed. It returns if the folder
    ''' is missing, the list file already exists, or the folder is empty.
    ''' </summary>
    Private Sub autokakutyou()
        AppState.PicListFileName = AppState.PicListFolder + "\円マーク.PicList"
        If System.IO.Directory.Exists(_markFolder) = False Then Exit Sub
        If System.IO.File.Exists(AppState.PicListFileName) = True Then Exit Sub

        Dim files As String() = Directory.GetFiles(_markFolder)
        If files.Length <= 0 Then Exit Sub

        If System.IO.Directory.Exists(AppState.PicListFolder) = False Then
            ' When the list folder does not exist, the list file is written under My Pictures
            ' instead.
            AppState.PicListFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures) + "\円マーク.PicList"
        End If
        ' The entries are rebuilt from the folder here, at indexes 1 to PictureCount, as
        ' SaveListFile reads them.
        If AppState.PictureCount <= 3 Then
            AppState.PictureCount = files.Length
            ReDim AppState.PictureEntries(files.Length)
            For i As Integer = 0 To files.Length - 1
                AppState.PictureEntries(i + 1).FilePath = files(i)
            Next
        End If

        ' The list form is shown only long enough to set its list path and prefix flag and save.
        AppState.ListForm.Show()
        AppState.ListForm._useDisplayPrefix = False
        AppState.ListForm._listFilePath = AppState.PicListFileName
        AppState.ListForm.SaveListFile()
        AppState.ListForm.Hide()
    End Sub

    ''' <summary>
    ''' Maps a one-character code, either a colour kanji or a digit or letter alias, to a colour.
    ''' For example, 水 or 6 gives Cyan, 空 or S gives fully transparent, and any unknown code gives
    ''' White.
    ''' </summary>
    Private Function ColorFromCode(ByVal csakiresult As String) As Color
        Dim mret As Color = Color.White
        Select Case csakiresult
            Case "白", "0"
                mret = Color.White
            Case "黒", "1"
                mret = Color.Black
            Case "赤", "2"
                mret = Color.Red
            Case "青", "3"
                mret = Color.Blue
            Case "緑", "4"
                mret = Color.Lime
            Case "黄", "5"
                mret = Color.Yellow
            Case "水", "6"
                mret = Color.Cyan
            Case "紫", "7"
                mret = Color.Purple
            Case "灰", "8"
                mret = Color.Gray
            Case "藍", "9"
                mret = Color.Navy
            Case "橙", "A", "a"
                mret = Color.Orange
            Case "空", "S", "s"
                mret = Color.FromArgb(0, 0, 0, 0)
            Case "桃"
                mret = Color.LightPink
            Case "茶"
                mret = Color.Brown
        End Select
        Return mret
    End Function

End Class
End Namespace
