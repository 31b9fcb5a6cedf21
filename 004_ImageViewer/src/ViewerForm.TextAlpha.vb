' Pixel-level helpers on the viewer form that invert colours, turn a text image into an alpha mask
' over a chosen base picture, keep only three colours, render a rounded-up clock label and pick an
' installed font. ApplyTextAlpha drives the main path: it may first reset shared ViewerState and
' hand a face image to the converter, then picks a base bitmap, stretches the numbered overlay PNG
' onto it as a mask, rescales the base's alpha from it, applies an optional edge effect or
' overlay, and writes a clone back into its ByRef argument. The LockBits routines copy whole
' buffers sized at four bytes per pixel and treat each group as blue, green, red, alpha.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports System.Threading
Imports Microsoft.VisualBasic


Partial Public Class ViewerForm

    Inherits System.Windows.Forms.Form

    '*******↓テキスト画像透明度 *****

    Public Sub InvertColors(ByRef as1 As Bitmap)

        '画像の色を反転（ネガポジ反転）する 高速
        Dim r As New Rectangle(0, 0, as1.Width, as1.Height)
        Dim data1 As Imaging.BitmapData = as1.LockBits(r, Imaging.ImageLockMode.ReadWrite, as1.PixelFormat)
        Dim scan0 As IntPtr = data1.Scan0
        Dim compCount As Integer
        compCount = as1.Width * as1.Height * 4
        '色情報を格納する
        Dim values(compCount - 1) As Byte
        Marshal.Copy(scan0, values, 0, compCount)

        Dim i As Integer
        ' Stepping by 4 lands on each pixel's blue byte, so i+1 is green, i+2 red and i+3 alpha.
        For i = 0 To values.Length - 1 Step 4

            Dim tmp As Integer
            ' Each of the three colour bytes is inverted; alpha is untouched. Example: red
            ' (255, 0, 0) becomes cyan (0, 255, 255).
            tmp = 255 - values(i)
            values(i) = CType(tmp, Byte)
            values(i + 1) = CType(255 - values(i + 1), Byte)
            values(i + 2) = CType(255 - values(i + 2), Byte)
        Next
        ' The edited buffer must be copied back before UnlockBits, otherwise the bitmap keeps its
        ' old pixels.
        Marshal.Copy(values, 0, scan0, compCount)
        as1.UnlockBits(data1)

    End Sub

    Public Sub ApplyTextAlpha(ByRef s1 As Bitmap, ByVal cc As Integer, ByVal is_shadow As Boolean) 'テキスト画像をアルファ画像にする
        ' The setup block runs only while IsCursorCustom is set; it stores cc and is_shadow in the
        ' shared state, and star index 3 forces the locked tool mode used below.
        If ViewerState.IsCursorCustom = True Then
            IsBusy = True
            ViewerState.ActiveToolCount = cc
            ViewerState.IsToolActive = is_shadow
            ViewerState.IsToolLocked = False
            ViewerState.IsActionUndoable = is_shadow
            If ViewerState.SelectedStarIndex = 3 Then
                ViewerState.IsToolLocked = True
            End If
            ViewerState.IsToolHidden = True
            ' The number is appended after "cg00", so cc = 7 gives cg007.png and cc = 12 gives
            ' cg0012.png in the app data folder.
            Dim fn As String = ViewerState.AppDataFolder + "\cg00" + (cc).ToString + ".png"    'フェイスイメージファイル名
            Dim bn As New Bitmap(100, 100)      'フェイストレー用画像の大ききさを定める
            Dim gr As Graphics = Graphics.FromImage(bn)     '描写エリアの設定
            ' A missing file yields a plain black 100x100 face; cc = -1 gives a black face, or a
            ' black circle on white when the tool is locked.
            If Not File.Exists(fn) Then
                gr.FillRectangle(Brushes.Black, 0, 0, bn.Width, bn.Height)
            Else
                If cc = -1 And ViewerState.IsToolLocked = True Then
                    gr.FillRectangle(Brushes.White, 0, 0, bn.Width, bn.Height)
                    gr.FillEllipse(Brushes.Black, 0, 0, bn.Width, bn.Height)
                ElseIf cc = -1 Then
                    gr.FillRectangle(Brushes.Black, 0, 0, bn.Width, bn.Height)
                Else
                    ' The blank canvas and its Graphics are released before the loaded file
                    ' replaces bn; clearing gr stops the later Dispose from touching a freed
                    ' object.
                    gr.Dispose()
                    bn.Dispose()
                    bn = Image.FromFile(fn)
                    gr = Nothing
                End If
            End If
            If gr IsNot Nothing Then gr.Dispose()
            ViewerState.ConverterInstance.SetFaceImage(bn, ViewerState.IsToolLocked)
            IsBusy = True
            bn.Dispose()

            ElapsedMs = 0
            ViewerState.CursorHeight = -1
            FramesSkipped = 0
            ReachedLastFrame = False
            FrameDelayMs = 80
            ViewerState.IsCursorVisibleFlag = False

            ViewerState.IsCursorCustom = True
            ViewerState.ViewerWindowInstance.IsReady = False
        End If

        ' The base is a clone of s1 while a paste is animated, otherwise a clone of IconHelp or
        ' ImagePressed; the unused first clone is disposed when replaced.
        Dim s As Bitmap = s1.Clone
        If ViewerState.IsPasteAnimated = True Then
        ElseIf ViewerState.IsCursorTrapped = True Then
            s.Dispose()
            s = ViewerState.IconHelp.Clone
        Else
            s.Dispose()
            s = ViewerState.ImagePressed.Clone
        End If
        Dim fn11 As String = ViewerState.AppDataFolder + "\cg00" + (cc).ToString + ".png"
        ' Without the overlay file the method returns early, leaving s1 unchanged and clearing
        ' IsBusy.
        If Not File.Exists(fn11) Then s.Dispose() : IsBusy = False : Exit Sub
        Dim b11 As Bitmap = ViewerState.LoadBitmap(fn11)
        ' The overlay is stretched over white to the base's size, so transparent overlay areas
        ' read as full brightness.
        Dim s10 As New Bitmap(s.Width, s.Height)
        Dim g10 As Graphics = Graphics.FromImage(s10)   '描写エリアの設定
        '左上ドットを確認してから反転描画
        Dim xs As Boolean = True
        Dim c11 As Color = b11.GetPixel(0, 0)
        ' A top-left pixel equal to this fixed ARGB value turns inversion off, and is overwritten
        ' with its right neighbour so it does not show in the mask.
        If c11 = Color.FromArgb(254, 253, 252, 251) Then
            xs = False
            c11 = b11.GetPixel(1, 0)
            b11.SetPixel(0, 0, c11)
        End If
        ' is_shadow flips whichever choice the marker check made.
        If is_shadow = True Then xs = Not xs
        g10.FillRectangle(Brushes.White, 0, 0, s.Width, s.Height)
        g10.DrawImage(b11, 0, 0, s.Width, s.Height)
        b11.Dispose()
        g10.Dispose()

        'アルファ画像の生成と合成
        Dim ta1 As Integer = (255 - ViewerState.ActionCount)
        ' Alpha becomes mask/255 × base alpha × ta1/255 + ActionCount; with ActionCount 55 (ta1
        ' 200) and base alpha 255, a mask value of 255 gives 255 and a mask value of 0 gives 55.
        Dim hoga_st_x As Integer = s.Width
        Dim hoga_st_y As Integer = s.Height
        Try
            Dim rect As New Rectangle(0, 0, s.Width, s.Height)
            Dim d1 As Imaging.BitmapData = s.LockBits(rect, Imaging.ImageLockMode.ReadWrite, s.PixelFormat)
            Dim scan0 As IntPtr = d1.Scan0
            '画素数
            Dim compCount As Integer
            compCount = s.Width * s.Height * 4
            '色情報を格納する
            Dim values(compCount - 1) As Byte
            Marshal.Copy(scan0, values, 0, compCount)
            Dim rect2 As New Rectangle(0, 0, s10.Width, s10.Height)
            Dim d2 As Imaging.BitmapData = s10.LockBits(rect2, Imaging.ImageLockMode.ReadWrite, s10.PixelFormat)
            Dim scan1 As IntPtr = d2.Scan0
            Dim compCount2 As Integer
            compCount2 = s10.Width * s10.Height * 4
            Dim values2(compCount2 - 1) As Byte
            Marshal.Copy(scan1, values2, 0, compCount2)

            Dim x1 As Integer
            Dim y1 As Integer
            Dim px As Integer
            Dim t1 As Integer
            If xs = True Then   '文字側の明るさを反転してアルファを設定する
                For x1 = 0 To hoga_st_x - 1
                    For y1 = 0 To hoga_st_y - 1
                        ' The offset uses width × 4 as the row length, matching the buffer size
                        ' taken above.
                        px = (x1 + y1 * hoga_st_x) * 4
                        ' Base pixels with alpha 2 or less are left alone, so transparent areas
                        ' are not lifted to the ActionCount floor.
                        If values(px + 3) <= 2 Then
                        Else
                            ' Only the overlay's blue byte is read; in this branch dark text on
                            ' the white background yields high alpha.
                            t1 = 255 - values2(px + 0)
                            t1 = CInt(((t1 / 255) * values(px + 3) * ta1 / 255) + ViewerState.ActionCount)
                            values(px + 3) = CType(t1, Byte)
                        End If
                    Next
                Next
            Else        '文字側の明るさでアルファを設定する
                For x1 = 0 To hoga_st_x - 1
                    For y1 = 0 To hoga_st_y - 1
                        px = (x1 + y1 * hoga_st_x) * 4
                        If values(px + 3) <= 2 Then
                        Else
                            t1 = values2(px + 0)
                            t1 = CInt(((t1 / 255) * values(px + 3) * ta1 / 255) + ViewerState.ActionCount)
                            values(px + 3) = CType(t1, Byte)
                        End If
                    Next
                Next
            End If
            '色情報をビットマップに設定する
            Marshal.Copy(values, 0, scan0, compCount)
            ' Only the base buffer is written back; the mask bitmap is read-only and freed next.
            s.UnlockBits(d1)
            s10.UnlockBits(d2)
            'sは半透明化した文字
            s10.Dispose()

        Catch ex As Exception
            ' Any failure while locking or copying pixels shows a message and shuts the
            ' application down.
            RefreshTimer.Enabled = True
            ViewerState.ViewerWindowInstance.TopMost = False
            ViewerState.NotYetText = "画像の型切り抜きで異常が検出されたので実行できません" + vbNewLine + "強制終了します"
            ViewerState.ShowMessage(ViewerState.NotYetText)
            ShutdownApp()
        End Try

        ' Animated pastes skip both the edge effect and the overlay; star indexes 0 and 4 skip
        ' only the edge effect.
        If ViewerState.IsPasteAnimated = True Then GoTo lb20
        If ViewerState.SelectedStarIndex = 0 Or ViewerState.SelectedStarIndex = 4 Then GoTo lb10

            '定形後処理はBitmapに書き込もうとする
            IsApplyingEffect = True
            If ViewerState.SelectedStarIndex = 3 Then
                ApplyEdgeMask(s)
            ElseIf ViewerState.SelectedStarIndex = 2 Then
                ApplyEdgeFade(s)
            ElseIf ViewerState.SelectedStarIndex = 1 Then
                ApplyVignetteAlpha(s)
            End If
            IsApplyingEffect = False
lb10:

        If ViewerState.IsPasteAnimated = True Then GoTo lb20
        ' With the cursor trapped, _overlayImage is drawn on top with its alpha scaled by the
        ' colour matrix; PasteAlpha 128 gives a factor near 0.5.
        If ViewerState.IsCursorTrapped Then      '========================
            g10 = Graphics.FromImage(s)
            Dim cm As New Imaging.ColorMatrix()
            Dim ia As New Imaging.ImageAttributes()
            cm.Matrix33 = CType(ViewerState.PasteAlpha / 255, Single)
            ia.SetColorMatrix(cm)
            Dim bs As Bitmap = s
            Dim bsr As Rectangle = New Rectangle(0, 0, bs.Width, bs.Height)
            g10.DrawImage(_overlayImage, bsr, 0, 0, bs.Width, bs.Height, GraphicsUnit.Pixel, ia)
            g10.Dispose()
            ia.Dispose()
            bs = Nothing
        End If  '===================================

lb20:

        ' The caller receives a fresh clone; the bitmap it passed in is not disposed here.
        s1 = s.Clone
        s.Dispose()
        IsBusy = False
    End Sub

    ''' <summary>
    ''' Sets alpha to 0 on every pixel whose red, green and blue match none of the three colours;
    ''' alpha is not compared and colour bytes are kept.
    ''' </summary>
    Public Sub KeepColorsOnly(ByRef a1 As Bitmap, ByVal c1 As Color, ByVal c2 As Color, c3 As Color)
        '指定された色以外を透明にする
        'a1	処理する画像 Bitmap型の変数
        'c1	残す色１
        'c2	残す色２
        'c3	残す色３

        Dim r As New Rectangle(0, 0, a1.Width, a1.Height)
        Dim d As Imaging.BitmapData = a1.LockBits(r, Imaging.ImageLockMode.ReadWrite, a1.PixelFormat)
        Dim scan0 As IntPtr = d.Scan0
        '画素数
        Dim compCount As Integer
        compCount = a1.Width * a1.Height * 4
        '色情報を格納する
        Dim values(compCount - 1) As Byte
        Marshal.Copy(scan0, values, 0, compCount)

        Dim x3, y3 As Integer
        Dim r2, g2, b2, r3, g3, r4, g4, b4, r5, g5, b5 As Integer
        r2 = c2.R : g2 = c2.G : b2 = c2.B
        r4 = c1.R : g4 = c1.G : b4 = c1.B
        r5 = c3.R : g5 = c3.G : b5 = c3.B

        Dim i As Integer
        For i = 0 To values.Length - 1 Step 4

            ' Memory order is blue, green, red, alpha, so y3 holds blue and r3 red.
            x3 = values(i + 3)
            y3 = values(i + 0)
            g3 = values(i + 1)
            r3 = values(i + 2)

            ' The empty branches are the keep cases; only a pixel matching no colour reaches the
            ' alpha reset.
            If r3 = r2 And g3 = g2 And y3 = b2 Then
            ElseIf r3 = r4 And g3 = g4 And y3 = b4 Then
            ElseIf r3 = r5 And g3 = g5 And y3 = b5 Then
            Else
                values(i + 3) = 0
            End If
        Next
        Marshal.Copy(values, 0, scan0, compCount)
        a1.UnlockBits(d)

    End Sub

    Private Sub DrawNextTimeImage()
        Dim jikan As String
        Dim timestart As Integer
        Dim sh As Integer
        Dim sm As Integer

        sh = Now.Hour : sm = Now.Minute : timestart = Now.Second
        ' Blocks in one-second sleeps until the seconds value is 11 to 55, which can hold the
        ' calling thread for up to about fifteen seconds.
        Do Until timestart > 10 And timestart <= 55
            Thread.Sleep(1000)
            sh = Now.Hour : sm = Now.Minute : timestart = Now.Second
        Loop

        Dim tm = Now
        ' After the wait the seconds are always above 10, so one minute is always added before
        ' rounding up to a five-minute mark.
        If timestart >= 10 Then
            tm = DateAdd(DateInterval.Minute, 1, tm)
            sh = tm.Hour
            sm = tm.Minute
        End If
        ' Examples: 14:07:30 becomes 14:08, then 14:10; 14:04:30 becomes 14:05 and stops; DateAdd
        ' carries hours and days over.
        Do Until sm Mod 5 = 0
            tm = DateAdd(DateInterval.Minute, 1, tm)
            sh = tm.Hour
            sm = tm.Minute
        Loop
        jikan = Format(tm, "HH:mm")
        ViewerState.SettingsDate = tm

        Dim bm As Bitmap = ViewerState.ImageHover.Clone
        Dim g As Graphics = Graphics.FromImage(bm)
        Dim s As String
        Dim x As Integer
        Dim y As Integer
        s = "HGP明朝E"
        x = bm.Width : y = bm.Height
        Dim sizs As SizeF

        Dim fo As Font = DefaultFont
        Dim sz As Integer = 5
        ' Grows the size from 5 until the text exceeds 80% of the width, then jumps sz past 1200
        ' to leave; that last font is kept undisposed, or the size-1200 font if none was wide
        ' enough.
        Do
            fo = New Font(s, sz * ViewerState.LabelScale)
            sizs = g.MeasureString(jikan, fo)
            If sizs.Width > x * 0.8 Then
                sz = 1200
            End If
            sz += 1
            If sz <= 1200 Then fo.Dispose()
        Loop Until sz > 1200

        Dim u As Integer
        Dim v As Integer
        ' Centres the measured text; the results are converted to Integer.
        u = (x - sizs.Width) / 2 : v = (y - sizs.Height) / 2
        g.DrawString(jikan, fo, Brushes.Blue, u, v)
        DrawOutlinedText(jikan, u, v, 7, fo, Color.Black, Color.Blue, g)
        DrawOutlinedText(jikan, u, v, 5, fo, Color.White, Color.Blue, g)
        fo.Dispose()
        g.Dispose()

        ' The new image is assigned before the old one is disposed, so the control never holds a
        ' freed image.
        Dim oldPic As Image = PictureBox.Image
        PictureBox.Image = bm.Clone
        If oldPic IsNot Nothing Then oldPic.Dispose()
        ViewerState.ImageHover = bm.Clone

        bm.Dispose()

    End Sub
    '「@s」を空白に置き換える
    Private Function ReplaceEscapedSpaces(ByVal s_ As String) As String
        Dim u As String = ""
        Dim i As Integer
        Dim c_ As String
        ' Mid is 1-based; "@s" or "@S" becomes one space and i skips the letter, so "a@Sb@" gives
        ' "a b@" because a trailing "@" has no follower.
        For i = 1 To Len(s_)
            c_ = Mid(s_, i, 1)
            If i <= Len(s_) - 1 Then
                If c_ = "@" And Mid(s_, i + 1, 1).ToLower = "s" Then
                    c_ = " "
                    i += 1
                End If
            End If
            u += c_
        Next
        Return u
    End Function

    Private Function GetAvailableMinchoFont() As String
        Dim fo As Font
        Dim s_ As String() = {"HGP明朝E", "HGP明朝B", "ＭＳ Ｐ明朝", "HGS明朝E", "HGS明朝B", "ＭＳ 明朝", "Arial Unicode MS", "MS UI Gothic"}
        Dim u As String = ""
        Dim i As Integer
        Dim v_ As String
        For i = 0 To s_.Length - 1
            v_ = s_(i)
            ' GDI+ substitutes another family when the requested one is missing, so a differing
            ' Name means not installed; the first match in list order wins, else the default
            ' font's name.
            fo = New Font(v_, 40.0!)
            If fo.Name = v_ Then
                Return v_
            End If
        Next
        Return DefaultFont.Name
    End Function


End Class
