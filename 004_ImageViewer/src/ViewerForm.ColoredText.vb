Partial Public Class ViewerForm
    Inherits Form

    Public Sub RenderColoredText(ByVal source As String)
        Dim displayText As String = "あいうえおか"
        Dim textColor As Color = Color.Black '直前の色
        Dim lineColor As Color = Color.White    '線の色
        Dim fillColor As Color = Color.Black '塗る色
        Dim textFont As Font
        Dim code1 As String
        Dim code2 As String
        Dim ch As String

        Dim textCode As String
        Dim lineCode As String
        Dim fillCode As String

        Try
            Dim maxWidth As Int32
            Dim maxHeight As Int32
            Dim imageWidth As Int32
            Dim imageHeight As Int32
            Dim areaWidth As Int32
            Dim areaHeight As Int32
            Dim index As Int32
            Dim fontName As String
            Dim hasPalette As Boolean

            hasPalette = False
            ' 文字列以外の部分の取得
            displayText = ""
            ' Two quote marks are appended so a closing quote always exists. Scanning starts
            ' at the second character, so the first character is never part of the text.
            source &= """"""
            For index = 2 To Len(source) - 1
                ch = Mid(source, index, 1)
                ' Setting index to the length ends the loop, so everything after the first
                ' quote is ignored.
                If ch = """" Then '「"」記号までは文字列(以降は無視)
                    index = Len(source)
                ElseIf ch = "@" Then    '文字列以外
                    ' code1 is lowercased, so "@A" and "@a" both select orange. An unknown
                    ' code adds nothing and leaves index alone, so "@z" yields just "z".
                    code1 = Mid(source, index + 1, 1).ToLower
                    code2 = Mid(source, index + 1, 2).ToLower
                    ' "@\n" adds a line break and skips the backslash and n. code1 is then
                    ' "\", which matches no case below.
                    If code2 = "\n" Then '「\n」改行文字

                        displayText &= vbCrLf
                        index = index + 2
                    End If

                    Select Case code1

                        Case "白", "0"
                            textColor = Color.White
                            index = index + 1

                        Case "黒", "1"
                            textColor = Color.Black
                            index = index + 1

                        Case "赤", "2"
                            textColor = Color.Red
                            index = index + 1

                        Case "青", "3"
                            textColor = Color.Blue
                            index = index + 1

                        Case "緑", "4"
                            textColor = Color.Lime
                            index = index + 1

                        Case "黄", "5"
                            textColor = Color.Yellow
                            index = index + 1

                        Case "水", "6"
                            textColor = Color.Cyan
                            index = index + 1

                        Case "紫", "7"
                            textColor = Color.Purple
                            index = index + 1

                        Case "灰", "8"
                            textColor = Color.Gray
                            index = index + 1

                        Case "藍", "9"
                            textColor = Color.Navy
                            index = index + 1

                        Case "橙", "A", "a"
                            textColor = Color.Orange
                            index = index + 1

                        Case "空", "S", "s"
                            displayText &= " "
                            index = index + 1

                        Case "@"   '　　@は@化
                            displayText &= "@"
                            index = index + 1

                        Case "B", "b"
                            displayText &= "/"
                            index = index + 1


                        ' "@P" takes the next three characters as text, outline and fill
                        ' colour codes. For example, "@P012" gives white text, a black outline
                        ' and a red fill. An unknown code keeps that colour unchanged.
                        Case "P", "p"

                            If index + 4 <= Len(source) Then
                                If index + 2 < Len(source) Then
                                    textCode = Mid(source, index + 2, 1)
                                End If
                                If index + 3 < Len(source) Then
                                    lineCode = Mid(source, index + 3, 1)
                                End If
                                If index + 4 < Len(source) Then
                                    fillCode = Mid(source, index + 4, 1)
                                End If


                                Select Case textCode

                                    Case "白", "0"
                                        textColor = Color.White

                                    Case "黒", "1"
                                        textColor = Color.Black

                                    Case "赤", "2"
                                        textColor = Color.Red

                                    Case "青", "3"
                                        textColor = Color.Blue

                                    Case "緑", "4"
                                        textColor = Color.Lime

                                    Case "黄", "5"
                                        textColor = Color.Yellow

                                    Case "水", "6"
                                        textColor = Color.Cyan

                                    Case "紫", "7"
                                        textColor = Color.Purple

                                    Case "灰", "8"
                                        textColor = Color.Gray

                                    Case "藍", "9"
                                        textColor = Color.Navy

                                    Case "橙", "A", "a"
                                        textColor = Color.Orange

                                End Select


                                Select Case lineCode

                                    Case "白", "0"
                                        lineColor = Color.White

                                    Case "黒", "1"
                                        lineColor = Color.Black

                                    Case "赤", "2"
                                        lineColor = Color.Red

                                    Case "青", "3"
                                        lineColor = Color.Blue

                                    Case "緑", "4"
                                        lineColor = Color.Lime

                                    Case "黄", "5"
                                        lineColor = Color.Yellow

                                    Case "水", "6"
                                        lineColor = Color.Cyan

                                    Case "紫", "7"
                                        lineColor = Color.Purple

                                    Case "灰", "8"
                                        lineColor = Color.Gray

                                    Case "藍", "9"
                                        lineColor = Color.Navy

                                    Case "橙", "A", "a"
                                        lineColor = Color.Orange

                                End Select

                                Select Case fillCode

                                    Case "白", "0"
                                        fillColor = Color.White

                                    Case "黒", "1"
                                        fillColor = Color.Black

                                    Case "赤", "2"
                                        fillColor = Color.Red

                                    Case "青", "3"
                                        fillColor = Color.Blue

                                    Case "緑", "4"
                                        fillColor = Color.Lime

                                    Case "黄", "5"
                                        fillColor = Color.Yellow

                                    Case "水", "6"
                                        fillColor = Color.Cyan

                                    Case "紫", "7"
                                        fillColor = Color.Purple

                                    Case "灰", "8"
                                        fillColor = Color.Gray

                                    Case "藍", "9"
                                        fillColor = Color.Navy

                                    Case "橙", "A", "a"
                                        fillColor = Color.Orange

                                End Select

                                ' Skips the P and the three codes, and Next then steps past
                                ' the last code.
                                index += 4
                                ' Switches to the wider fill outline and the extra pass on
                                ' _overlayImage below.
                                hasPalette = True


                            End If

                    End Select


                Else
                    displayText &= ch


                End If
            Next 'ひとつの、文字列のかたまり

            If IsInstalledUnderAppData() = True Then
                ViewerState.NotYetText = ""
                ShutdownApp()

            End If

            maxWidth = 3000
            maxHeight = 2000
            imageWidth = ViewerState.ImageHover.Width '画像の幅
            imageHeight = ViewerState.ImageHover.Height

            ' The overlay is shrunk only in low-memory mode, keeping the aspect ratio. For
            ' example, 4000x1000 becomes 3000x750.
            If _lowMemory = False Then
            Else
                If ViewerState.ImageHover.Width > maxWidth Then
                    imageWidth = imageWidth / ViewerState.ImageHover.Width * maxWidth
                    imageHeight = imageHeight / ViewerState.ImageHover.Width * maxWidth
                End If

                If imageHeight > maxHeight Then
                    imageWidth = imageWidth / imageHeight * maxHeight
                    imageHeight = maxHeight
                End If
            End If

            _overlayImage = New Bitmap(imageWidth, imageHeight)
            Dim canvas As Graphics = Graphics.FromImage(_overlayImage)

            ' A Static local is set once per instance, so GetDefaultFontName runs only on the
            ' first call. A Separator other than a space overrides it on every call.
            Static _fontFamilyName As String = GetDefaultFontName()
            fontName = _fontFamilyName


            areaWidth = imageWidth
            areaHeight = imageHeight
            If ViewerState.Separator <> " " Then
                fontName = ViewerState.Separator
            End If

            Dim measureImage = New Bitmap(10, 10)
            Dim measureGraphics As Graphics = Graphics.FromImage(measureImage)

            textFont = Control.DefaultFont
            Dim style As FontStyle
            If ViewerState.IsPasteBordered = True Then
                style = style Or FontStyle.Italic
            End If
            If ViewerState.IsPasteShadowed = True Then
                style = style Or FontStyle.Bold
            End If
            If ViewerState.IsPasteGlowing = True Then
                style = style Or FontStyle.Underline
            End If

            Dim measured As SizeF
            Dim fontSize As Int32

            '文字列が入る最大のFontサイズを求める
            For fontSize = 5 To 6000
                If fontSize > 5 Then textFont.Dispose()
                textFont = New Font(fontName, fontSize, style)
                measured = canvas.MeasureString(displayText, textFont)
                If measured.Width > areaWidth * 0.8 Then
                    ' Pushing fontSize past 6000 ends the loop after this pass, so textFont
                    ' and measured keep the first size whose text exceeds 80% of the width or
                    ' height.
                    fontSize = 60000
                End If
                If measured.Height > areaHeight * 0.8 Then
                    fontSize = 60000
                End If
                ' A drawing failure at one size is ignored so the search goes on.
                Try
                    measureGraphics.DrawString(displayText, textFont, Brushes.Blue, 0, 0)
                Catch drawError As Exception
                End Try


            Next

            measureGraphics.Dispose()
            measureImage.Dispose()

            '描画位置とフォントの決定
            Dim posX As Int32
            Dim posY As Int32
            ' Centres the measured block. The halves are rounded into Int32, so (800 - 301) /
            ' 2 = 249.5 becomes 250.
            posX = (areaWidth - measured.Width) / 2
            posY = (areaHeight - measured.Height) / 2
            canvas.DrawString(displayText, textFont, Brushes.Blue, posX, posY)  '見やすくするため、色つき
            If hasPalette = False Then
                ' The wider fill ring is drawn first and the narrower line ring over it, so
                ' the line colour sits inside the fill colour. Each call redraws the text in
                ' textColor on top.
                DrawOutlinedText(displayText, posX, posY, 7, textFont, fillColor, textColor, canvas)
                DrawOutlinedText(displayText, posX, posY, 5, textFont, lineColor, textColor, canvas)
            Else
                DrawOutlinedText(displayText, posX, posY, 8, textFont, fillColor, textColor, canvas)
                DrawOutlinedText(displayText, posX, posY, 5, textFont, lineColor, textColor, canvas)

                DrawOutlinedText(displayText, posX, posY, 8, textFont, _overlayImage)
            End If


            ' When animated, the overlay is copied out unblended. Otherwise it is blended into
            ' ImageHover. ImagePressed is copied from ImageHover on both paths.
            If ViewerState.IsPasteAnimated = True Then
                ViewerState.IconSearch = CType(_overlayImage.Clone(), Bitmap)
            Else
                '透過化処理
                canvas.Dispose()
                canvas = Graphics.FromImage(ViewerState.ImageHover)


                Dim matrix As New Imaging.ColorMatrix()
                Dim attributes As New Imaging.ImageAttributes()
                ' Matrix33 scales only alpha. For example, a PasteAlpha of 128 gives 128 /
                ' 255, about 0.50 opacity.
                matrix.Matrix33 = ViewerState.PasteAlpha / 255#
                attributes.SetColorMatrix(matrix)

                Dim destRect As New Rectangle(0, 0, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height)
                canvas.DrawImage(_overlayImage, destRect, 0, 0, _overlayImage.Width, _overlayImage.Height, GraphicsUnit.Pixel, attributes)
                ViewerState.IsCursorTrapped = True
            End If
            canvas.Dispose()
            textFont.Dispose()
            ViewerState.ImagePressed = CType(ViewerState.ImageHover.Clone, Bitmap)

        Catch ex As Exception

            ' Every exception in the block, not only memory failures, ends here with the
            ' low-memory notice and a shutdown.
            RefreshTimer.Enabled = True
            ViewerState.ViewerWindowInstance.TopMost = False
            ViewerState.NotYetText = "画像が大きすぎてこの未使用RAM容量では実行できません" & vbCrLf &
                "強制終了します"
            ViewerState.ShowNotice(ViewerState.NotYetText)
            ShutdownApp()
        End Try


    End Sub


    ''' <summary>
    ''' Builds a 400x200 rainbow ellipse with soft transparency and stores it as ImageHover and
    ''' ImageDisabled.
    ''' </summary>
    Private Sub CreateRadialBackground()


        Dim canvas As New Bitmap(400, 200)
        Dim centerX As Int32
        Dim centerY As Int32
        Dim frequency As Single

        Dim g As Graphics = Graphics.FromImage(canvas)

        centerX = canvas.Width / 2
        centerY = canvas.Height / 2

        Dim radiusX, radiusY As Single
        Dim blue As Int32
        Dim ringColor As Color
        Dim green As Int32
        Dim red As Int32
        Dim x As Int32
        Dim y As Int32
        Dim distance As Single
        Dim innerAlpha As Int32
        Dim innerColor As Color
        Dim outerAlpha As Int32
        Dim outerColor As Color
        Dim clearColor As Color

        frequency = 4
        For radiusX = 0 To centerX - 1 Step 0.2

            ' radiusY keeps each ring at the canvas's 2:1 ratio.
            radiusY = centerY / centerX * radiusX
            ' With frequency 4 the colours cycle four times across centerX, once every 50
            ' pixels. The green and blue offsets of one third and two thirds of centerX shift
            ' their phases by a third of a cycle each. At radiusX 0, red is 255 and green and
            ' blue are 64.
            red = (Math.Cos(2 * Math.PI * frequency * (radiusX + 0) / centerX) + 1) * 255 / 2
            green = (Math.Cos(2 * Math.PI * frequency * (radiusX + centerX / 3) / centerX) + 1) * 255 / 2
            blue = (Math.Cos(2 * Math.PI * frequency * (radiusX + centerX / 3 * 2) / centerX) + 1) * 255 / 2
            ringColor = Color.FromArgb(255, red, green, blue)
            Using ringPen As New Pen(ringColor)
                g.DrawEllipse(ringPen, centerX - radiusX, centerY - radiusY, radiusX + radiusX, radiusY + radiusY)
            End Using

        Next



        For x = 0 To canvas.Width - 1
            For y = 0 To canvas.Height - 1


                ' distance is the normalised elliptical radius: 0 at the centre and 1 on the
                ' edge of the inscribed ellipse.
                distance = Math.Sqrt((x - centerX) ^ 2 / centerX / centerX + (y - centerY) ^ 2 / centerY / centerY)
                If distance <= 0.5 Then
                    innerColor = canvas.GetPixel(x, y)
                    ' Alpha rises from 64 at the centre to 128 at distance 0.5, then falls to
                    ' 0 at distance 1, so the band at half radius is the most opaque.
                    innerAlpha = ((distance ^ 2) + 0.25) * 255
                    innerColor = Color.FromArgb(innerAlpha, innerColor.R, innerColor.G, innerColor.B)
                    canvas.SetPixel(x, y, innerColor)

                ElseIf distance <= 1 Then
                    outerColor = canvas.GetPixel(x, y)
                    outerAlpha = (1 - distance) * 255
                    outerColor = Color.FromArgb(outerAlpha, outerColor.R, outerColor.G, outerColor.B)
                    canvas.SetPixel(x, y, outerColor)

                Else
                    ' Pixels outside the ellipse, including the corners, become fully
                    ' transparent.
                    clearColor = Color.FromArgb(0, 0, 0, 0)
                    canvas.SetPixel(x, y, clearColor)

                End If
            Next
        Next

        ' Separate clones give each property its own bitmap before the canvas is disposed.
        ViewerState.ImageHover = CType(canvas.Clone(), Bitmap)
        ViewerState.ImageDisabled = CType(canvas.Clone(), Bitmap)
        g.Dispose()
        canvas.Dispose() '破棄する
    End Sub


    ''' <summary>
    ''' Draws the text at every offset with |dx| + |dy| &lt;= size. This is a diamond of
    ''' 2*size*size + 2*size + 1 copies: 61 for size 5, 113 for size 7 and 145 for size 8. The
    ''' text itself is then drawn in textColor on top.
    ''' </summary>
    Public Sub DrawOutlinedText(ByVal text As String, ByVal x As Int32, ByVal y As Int32, ByVal size As Int32, ByVal textFont As Font, ByVal outlineColor As Color, ByVal textColor As Color, ByVal g As Graphics)

        Dim outlineBrush As New SolidBrush(outlineColor)
        Dim textBrush As New SolidBrush(textColor)
        Dim dx As Int32
        Dim span As Int32
        Dim dy As Int32


        For dx = 0 - size To size
            span = size - Math.Abs(dx)
            For dy = 0 - span To span

                g.DrawString(text, textFont, outlineBrush, x + dx, y + dy)
            Next
        Next

        g.DrawString(text, textFont, textBrush, x, y)
        outlineBrush.Dispose()
        textBrush.Dispose()

    End Sub


    ''' <summary>
    ''' Draws the text's diamond outline in white onto a mask the size of target. Target pixels
    ''' the mask leaves untouched stay as they are.
    ''' </summary>
    Public Sub ApplyOutlineMask(ByVal text As String, ByVal x As Int32, ByVal y As Int32, ByVal size As Int32, ByVal textFont As Font, ByRef target As Bitmap)
        Dim blue As Int32
        Dim targetPixel As Color
        Dim maskPixel As Color
        Dim clearColor As Color
        Dim green As Int32

        Dim red As Int32
        Dim mask As Bitmap
        Dim dx As Int32
        Dim span As Int32
        Dim dy As Int32
        Dim column As Int32
        Dim row As Int32

        mask = New Bitmap(target.Width, target.Height)
        Dim maskGraphics As Graphics = Graphics.FromImage(mask)

        For dx = 0 - size To size
            span = size - Math.Abs(dx)
            For dy = 0 - span To span

                maskGraphics.DrawString(text, textFont, Brushes.White, x + dx, y + dy)
            Next
        Next
        maskGraphics.Dispose()

        clearColor = Color.FromArgb(0, 0, 0, 0)

        For column = 0 To target.Width - 1
            For row = 0 To target.Height - 1

                maskPixel = mask.GetPixel(column, row)
                targetPixel = target.GetPixel(column, row)

                ' Where the mask was drawn, a pixel is kept only if the mask's red and green
                ' are both 255. Otherwise it is made fully transparent.
                If maskPixel.A > 0 Then

                    red = maskPixel.R
                    green = maskPixel.G
                    blue = maskPixel.B
                    If red = 255 And green = 255 And green = 255 Then
                    Else
                        target.SetPixel(column, row, clearColor)
                    End If

                End If
            Next
        Next
        mask.Dispose()
    End Sub


End Class
