' Builds the viewer's button images from one icon sheet file, and holds the mouse, resize and
' string helpers used around them. LoadButtonImages reads the sheet, checks its size, age and
' marker pixels, and crops it on a 48-pixel grid into ViewerState icon fields. If the sheet is
' missing or fails a check, it rebuilds it by calling CreateIconBitmaps, DrawButtonImages and
' SaveButtonImage in that order. The mouse handler hit-tests presses against a strip of icon-sized
' zones at the right edge of the view and sets ViewerState flags. The remaining helpers shrink or
' fit bitmaps and rearrange or trim path-like strings.
Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the ViewerState icon fields from the sheet at ViewerState.LayoutText, or regenerates
    ''' the sheet when it cannot be used.
    ''' </summary>
    Private Sub LoadButtonImages()
        'ファイルの存在確認---------------------------------------------------------------
        If System.IO.File.Exists(ViewerState.LayoutText) = False Then
            CreateIconBitmaps()
            DrawButtonImages()
            SaveButtonImage()
            Return
        End If

        Dim bp As New Bitmap(16, 16)
        ' Up to ten attempts are made, 500 ms apart, because Image.FromFile can fail while the
        ' file is still being written; the tenth failure sets NotYetText and calls ShutdownApp.
        Dim c_max = 10
        Do
            Try

                '************************************************************************
                'iniが更新されたかImage.FromFileに時間がかかるようだ
                '************************************************************************

                bp = System.Drawing.Image.FromFile(ViewerState.LayoutText)

                '************************************************************************
            Catch exmax As Exception
                System.Threading.Thread.Sleep(500)
                c_max = c_max - 1
                If c_max > 0 Then Continue Do
                ViewerState.NotYetText = "ボタン画像読み込み失敗"
                ShutdownApp()

            End Try
            Exit Do
        Loop

        ' A sheet smaller than 800x150 is treated as stale and regenerated.
        If bp.Width < 800 Or bp.Height < 150 Then GoTo ボタン画像作り直し

        ' A sheet last written more than seven days ago, in either direction because of Math.Abs,
        ' is also regenerated.
        Dim 経過日数 = Math.Abs(DateDiff(DateInterval.Day, System.IO.Directory.GetLastWriteTime(ViewerState.LayoutText), Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
        If 経過日数 > 7 Then GoTo ボタン画像作り直し

        Dim rc As System.Drawing.Color = bp.GetPixel(0, 0)
        Dim 赤値, 緑値, 青値 As Integer
        赤値 = rc.R : 緑値 = rc.G : 青値 = rc.B
        ' Pixel (0,0) must be exactly R=255, G=1, B=0; it acts as a marker that the file is a
        ' sheet this code produced.
        If 赤値 <> 255 Or 緑値 <> 1 Or 青値 <> 0 Then GoTo ボタン画像作り直し

        rc = bp.GetPixel(368, 160)
        ' Pixel (368,160) must not be fully transparent, otherwise the sheet counts as incomplete.
        If rc.A = 0 Then GoTo ボタン画像作り直し

        '-------------------------------------------------------------------------------------------
        Static 処理中 As Boolean = False
        ' The flag is static and is not cleared in this method, so only the first call that passes
        ' validation crops the sheet; any later call disposes the loaded bitmap and returns.
        If 処理中 = True Then bp.Dispose() : Exit Sub
        処理中 = True

        Dim st As Integer = Now.Second * 1000 + Now.Millisecond
        ' Each crop takes cell column c and row r at (48*c, 48*r); for example IconSave is column
        ' 5, row 1, giving the rectangle (240,48,48,48). 24-pixel crops take only the top-left
        ' quarter of a cell.
        Dim rect As New Rectangle(0, 0, 24, 24) : ViewerState.IconNormal = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 1, 0, 24, 24) : ViewerState.IconHover = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 2, 0, 24, 24) : ViewerState.IconPressed = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 3, 0, 24, 48) : ViewerState.IconChecked = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 4, 0, 24, 24) : ViewerState.IconDisabled = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 5, 0, 24, 24) : ViewerState.IconActive = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 6, 0, 48, 48) : ViewerState.IconInactive = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 7, 0, 48, 48) : ViewerState.IconSelected = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 8, 0, 48, 48) : ViewerState.IconRotateLeft = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 9, 0, 48, 48) : ViewerState.IconRotateRight = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 0, 48 * 1, 48, 48) : ViewerState.IconZoomIn = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 1, 48 * 1, 48, 48) : ViewerState.IconZoomOut = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 2, 48 * 1, 48, 48) : ViewerState.IconPlay = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 3, 48 * 1, 48, 48) : ViewerState.IconPause = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 5, 48 * 1, 48, 48) : ViewerState.IconSave = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 6, 48 * 1, 48, 48) : ViewerState.IconOpen = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 7, 48 * 1, 48, 48) : ViewerState.IconDelete = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 8, 48 * 1, 48, 48) : ViewerState.IconCopy = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 9, 48 * 1, 24, 24) : ViewerState.IconPaste = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        ' Some crops span several cells: IconLarge is a 120x120 block starting at x=480, and
        ' IconStop starts at 48*12+44 = 620.
        rect = New Rectangle(48 * 10, 0, 120, 120) : ViewerState.IconLarge = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 12 + 44, 0, 96, 96) : ViewerState.IconStop = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' IconRedo and IconSettings are each five cells wide (240x48), on rows 2 and 3.
        rect = New Rectangle(48 * 0, 48 * 2, 240, 48) : ViewerState.IconRedo = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 0, 48 * 3, 240, 48) : ViewerState.IconSettings = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' This group is offset 16 pixels to the right of the grid; IconClose is two cells tall.
        rect = New Rectangle(48 * 5 + 16, 48 * 2, 48, 48 * 2) : ViewerState.IconClose = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 6 + 16, 48 * 2, 48, 48) : ViewerState.IconMinimize = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 6 + 16, 48 * 3, 48, 48) : ViewerState.IconMaximize = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 7 + 16, 48 * 3, 48, 48) : ViewerState.IconRestore = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        rect = New Rectangle(48 * 8 + 16, 48 * 2, 24, 24) : ViewerState.IconUnpin = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        rect = New Rectangle(48 * 7 + 16, 48 * 2, 48, 48) : ViewerState.IconPin = bp.Clone(rect, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' IconUndo is only created when the ManualTxtName file exists: a 48x48 lime square with
        ' the shell icon associated with that file stretched over it.
        If System.IO.File.Exists(ViewerState.ManualTxtName) = True Then
            ViewerState.IconUndo = New Bitmap(48, 48)
            Dim gr = Graphics.FromImage(ViewerState.IconUndo) : gr.FillRectangle(System.Drawing.Brushes.Lime, 0, 0, 48, 48)
            Dim ico As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(ViewerState.ManualTxtName)
            Dim g As Bitmap = ico.ToBitmap
            ico.Dispose()
            gr.DrawImage(g, 0, 0, 48, 48)
            g.Dispose() : gr.Dispose()
        End If

        ' Font size is 9 scaled by LabelScale; IconFile and IconFolder must already be assigned
        ' before this point.
        Dim fnt = New System.Drawing.Font(ViewerState.LabelFont.Name, 9 * ViewerState.LabelScale)
        Dim gfx = Graphics.FromImage(ViewerState.IconFile)

        Dim s1 As String = "原大中"

        Dim si As SizeF = gfx.MeasureString(s1, fnt)
        ' The text position is centred on IconFolder's width and placed one pixel above its bottom
        ' edge, and the same position is reused for IconFile.
        Dim ix As Integer = ViewerState.IconFolder.Width / 2 - si.Width / 2 + 1 : Dim iy As Integer = ViewerState.IconFolder.Height - si.Height - 1

        Dim poyb As New SolidBrush(Color.Black)
        Dim poyw As New SolidBrush(Color.White)

        ' Drawing the text in black offset one pixel left, right, up and down, then in white on
        ' top, gives IconFile an outlined label.
        gfx.DrawString(s1, fnt, poyb, ix - 1, iy - 0)
        gfx.DrawString(s1, fnt, poyb, ix + 1, iy - 0)
        gfx.DrawString(s1, fnt, poyb, ix - 0, iy - 1)
        gfx.DrawString(s1, fnt, poyb, ix - 0, iy + 1)
        gfx.DrawString(s1, fnt, poyw, ix, iy)

        gfx.Dispose()
        ' IconFolder gets the same text in white only, with no outline.
        gfx = Graphics.FromImage(ViewerState.IconFolder)
        gfx.DrawString(s1, fnt, poyw, ix, iy)
        gfx.Dispose() : fnt.Dispose() : poyb.Dispose() : poyw.Dispose()

        '============================================================================
        '=============================================================================
        Dim cm As New System.Drawing.Imaging.ColorMatrix()
        Dim ia As New System.Drawing.Imaging.ImageAttributes()

        ' Every RGB output channel becomes 0.33*(R+G+B), giving grey, and Matrix33 scales alpha by
        ' 0.8; an opaque red pixel (255,0,0,255) becomes (84,84,84,204).
        Dim lll As Single = 0.33
        cm.Matrix33 = 0.8
        cm.Matrix00 = lll
        cm.Matrix01 = lll
        cm.Matrix02 = lll
        cm.Matrix10 = lll
        cm.Matrix11 = lll
        cm.Matrix12 = lll
        cm.Matrix20 = lll
        cm.Matrix21 = lll
        cm.Matrix22 = lll

        ia.SetColorMatrix(cm)

        ' IconPrevious and IconNext are greyed, partly transparent copies of the two rotate icons,
        ' sized from IconRotateLeft and drawn through the matrix above.
        Dim aaa, bbb As Integer
        aaa = ViewerState.IconRotateLeft.Width : bbb = ViewerState.IconRotateLeft.Height
        ViewerState.IconPrevious = New Bitmap(aaa, bbb)
        ViewerState.IconNext = New Bitmap(aaa, bbb)
        Dim rectg As New Rectangle(0, 0, aaa, bbb)
        Dim graph As Graphics = Graphics.FromImage(ViewerState.IconPrevious)
        graph.DrawImage(ViewerState.IconRotateLeft, rectg, 0, 0, aaa, bbb, GraphicsUnit.Pixel, ia)
        graph.Dispose()
        graph = Graphics.FromImage(ViewerState.IconNext)
        graph.DrawImage(ViewerState.IconRotateRight, rectg, 0, 0, aaa, bbb, GraphicsUnit.Pixel, ia)
        graph.Dispose() : ia.Dispose()
        '============================================================================
        '=============================================================================
        Dim et As Integer = Now.Second * 1000 + Now.Millisecond
        bp.Dispose()
        Exit Sub

ボタン画像作り直し:
        ' Regeneration path: the sheet is deleted, with any delete error ignored, and then rebuilt
        ' and saved.
        bp.Dispose()
        Try
            Kill(ViewerState.LayoutText)
        Catch ex As Exception

        End Try
        CreateIconBitmaps()
        DrawButtonImages()
        SaveButtonImage()
    End Sub

    ''' <summary>
    ''' Writes numbered 400x300 PNG test images into the 試験画像 folder under the application's startup
    ''' path.
    ''' </summary>
    Private Sub GenerateTestImages()
        '===============================================================================
        '試験用====================================================================================

        Dim fld As String = Windows.Forms.Application.StartupPath & "\試験画像"
        Dim st As Integer
        ' Fifteen images, numbered 0 to 14.
        For i = 0 To 0 + 14

            Dim cv As Bitmap = New Bitmap(400, 300)
            Dim gfx = Graphics.FromImage(cv)
            Dim pte As Integer

            Dim ivx As Integer = Rnd() * 100
            pte = Rnd() * 250
            pte = Rnd() * 250
            ' st is never assigned, so the blue component is always 0; red is 0–100 and green
            ' 0–250, and only the second Rnd for green counts.
            Dim bgb As New SolidBrush(Color.FromArgb(255, ivx, pte, st))
            gfx.FillRectangle(bgb, 0, 0, 400, 300)
            bgb.Dispose()

            ivx = Rnd() * 100 + 150
            pte = Rnd() * 250
            pte = Rnd() * 250
            ' Numbers are zero-padded to four digits, so i=7 gives "0007" and the file name
            ' "0007.png".
            Dim ct As String = Microsoft.VisualBasic.Right("0000" & i, 4)
            Dim fnt As New Font(" ", 99, FontStyle.Bold)
            Dim wb As New SolidBrush(Color.FromArgb(255, 255, 255, 255))
            Dim cb As New SolidBrush(Color.FromArgb(255, ivx, pte, st))
            Dim si As SizeF = gfx.MeasureString(ct, fnt)
            ' The number is drawn on a white box, first in white at four one-pixel offsets and
            ' then in a random colour whose red component is 150–250.
            gfx.FillRectangle(System.Drawing.Brushes.White, 0, 0, si.Width, si.Height)
            gfx.DrawString(ct, fnt, wb, 2, 1)
            gfx.DrawString(ct, fnt, wb, 0, 1)
            gfx.DrawString(ct, fnt, wb, 1, 2)
            gfx.DrawString(ct, fnt, wb, 1, 0)
            gfx.DrawString(ct, fnt, cb, 1, 1)

            Dim fl As String = fld & "\" & ct & ".png"
            cv.Save(fl)
            wb.Dispose() : cb.Dispose() : fnt.Dispose() : gfx.Dispose() : cv.Dispose()
        Next
        '===============================================================================
    End Sub

    ''' <summary>
    ''' Hit-tests a press on ViewPicture against icon-sized zones at the right edge of the view and
    ''' records the press point.
    ''' </summary>
    Private Sub HandleButtonMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ViewPicture.MouseDown
        Dim 押した位置X = e.X
        Dim 押した位置y = e.Y

        Static 処理中 As Boolean = False

        ' IsSnapEnabled, IsAntialiased and IsSharpened are cleared on every press, but IsSmoothed
        ' is not.
        ViewerState.IsSnapEnabled = False
        ViewerState.IsAntialiased = False : ViewerState.IsSharpened = False
        ' The strip is two IconNormal widths wide and ends 8 pixels left of ZoomX+PanX; with
        ' ZoomX=0, PanX=800 and a 24-pixel icon it covers x>744, and its outer half covers x>768.
        If 押した位置X > ViewerState.ZoomX + ViewerState.PanX - 8 - ViewerState.IconNormal.Width * 2 Then
            ' The top zone is one IconNormal high; its outer half sets IsSnapEnabled and shuts the
            ' app down with a message, and its inner half sets IsSmoothed.
            If 押した位置y < ViewerState.ZoomY + ViewerState.IconNormal.Height Then
                If 押した位置X > ViewerState.ZoomX + ViewerState.PanX - 8 - ViewerState.IconNormal.Width Then
                    ViewerState.IsSnapEnabled = True
                    ViewerState.NotYetText = "未完成Subから呼び出し"
                    ShutdownApp()
                Else
                    ViewerState.IsSmoothed = True
                End If

            ElseIf 押した位置y > ViewerState.ZoomY + ViewerState.PanY - ViewerState.IconHover.Height Then

                ' The bottom zone is the last IconHover height above ZoomY+PanY.
                ViewerState.IsAntialiased = True
            ElseIf 押した位置y > ViewerState.ZoomY + ViewerState.IconNormal.Height And 押した位置y < ViewerState.ZoomY + ViewerState.PanY - ViewerState.IconHover.Height Then
                ' The band between the top and bottom zones enables sharpening and raises MinAlpha
                ' to AlphaMax.
                ViewerState.IsSharpened = True

                ViewerState.MinAlpha = ViewerState.AlphaMax

            End If

        End If

        ' ScaleX and ScaleY are set to zero and then overwritten with ZoomX and ZoomY; OffsetX and
        ' OffsetY keep the raw press point.
        ViewerState.ScaleX = Me.Left * 0 : ViewerState.ScaleY = Me.Top * 0 : ViewerState.OffsetX = e.X : ViewerState.OffsetY = e.Y
        ViewerState.ScaleX = ViewerState.ZoomX
        ViewerState.ScaleY = ViewerState.ZoomY
        ' GridSpacing and GridOffset store the press position relative to the zoomed origin.
        ViewerState.GridSpacing = e.X - ViewerState.ZoomX
        ViewerState.GridOffset = e.Y - ViewerState.ZoomY
    End Sub

    ''' <summary>
    ''' On a size change this handler only returns early while IsStartupShown is True.
    ''' </summary>
    Private Sub HandleIdleCheck(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If ViewerState.IsStartupShown = True Then Exit Sub
    End Sub

    ''' <summary>
    ''' Returns True as soon as a "/" is found; Nothing or an empty value has length 0 and returns
    ''' False.
    ''' </summary>
    Private Function ContainsSlash(ByVal i1 As Object) As Boolean

        For i = 1 To Len(i1)
            Dim k As String = Mid(i1, i, 1)
            If k = "/" Then Return True

        Next
        Return False
    End Function

    ''' <summary>
    ''' Resamples ban by nearest neighbour so that its shorter side is 48 pixels, and replaces the
    ''' caller's reference with the result.
    ''' </summary>
    Public Sub ShrinkBitmap(ByRef ban As Bitmap)
        Dim bunkatsu1 As Integer = 48
        ' Images with both sides above 48 are left unchanged.
        If ban.Width > bunkatsu1 And ban.Height > bunkatsu1 Then
            Exit Sub
        End If

        Dim w, h, mw, mh As Integer
        If ban.Width >= ban.Height Then
            mh = Int(bunkatsu1 / ban.Width * ban.Height) : mw = bunkatsu1
        Else
            mw = Int(bunkatsu1 / ban.Height * ban.Width) : mh = bunkatsu1
        End If

        ' This second If decides the final size, because it assigns both mw and mh in every case;
        ' for example, 30x20 becomes Int(48/20*30)=72 by 48.
        If ban.Width <= ban.Height Then
            mh = Int(bunkatsu1 / ban.Width * ban.Height) : mw = bunkatsu1
        Else
            mw = Int(bunkatsu1 / ban.Height * ban.Width) : mh = bunkatsu1
        End If


        Dim New_b As New Bitmap(mw, mh)
        Dim Icolor As Color
        For x As Integer = 0 To mw - 1
            For y As Integer = 0 To mh - 1
                ' Source coordinates are scaled back with Int, which floors; for the 72-wide case,
                ' x=71 reads column Int(30/72*71)=29.
                w = Int(ban.Width / mw * x) : If w >= mw Then w = mw - 1
                h = Int(ban.Height / mh * y) : If h >= mh Then h = mh - 1
                Icolor = ban.GetPixel(w, h)
                New_b.SetPixel(x, y, Icolor)
            Next
        Next
        ' The caller's previous bitmap is not disposed here.
        ban = New_b.Clone
        New_b.Dispose()
    End Sub


    ''' <summary>
    ''' Scales ban to fit within CurrentIndex by TotalCount while keeping its aspect ratio, and
    ''' copies the result to IconHelp.
    ''' </summary>
    Public Sub ResizeToTarget(ByRef ban As Bitmap)
        ' Runs first so that CurrentIndex and TotalCount are current before they are used as
        ' bounds.
        UpdateScreenLayout()

        ' When both bounds exceed the image's dimensions, the 48-pixel ShrinkBitmap path is used
        ' instead.
        If ViewerState.CurrentIndex > ban.Width And ViewerState.TotalCount > ban.Height Then
            ShrinkBitmap(ban)
            ViewerState.IconHelp = ban.Clone
            Exit Sub
        End If

        Dim New_b As Bitmap
        Dim w As Integer
        w = ViewerState.CurrentIndex
        Dim mw1, mh1, mw2, mh2 As Integer
        ' The candidate size is computed as a Double and rounded on assignment to Integer.
        If ViewerState.CurrentIndex <= ban.Width Then
            mw1 = ViewerState.CurrentIndex / ban.Width * ban.Width
            mh1 = ViewerState.CurrentIndex / ban.Width * ban.Height
        End If
        If ViewerState.TotalCount <= ban.Height Then
            mw2 = ViewerState.TotalCount / ban.Height * ban.Width
            mh2 = ViewerState.TotalCount / ban.Height * ban.Height
        End If


        Dim mh As Integer

        ' Chooses whichever side limits the fit; 1000x500 within 400x300 gives 2.5 ≥ 1.67, so the
        ' width-bound size 400x200 is used.
        If (ban.Width / ViewerState.CurrentIndex) >= (ban.Height / ViewerState.TotalCount) Then
            w = mw1 : mh = mh1

        Else
            w = mw2 : mh = mh2
        End If

        New_b = New Bitmap(w, mh)
        Dim gra As Graphics
        gra = Graphics.FromImage(New_b)
        ' DrawImage stretches the whole source into the new size with interpolation.
        gra.DrawImage(ban, 0, 0, New_b.Width, New_b.Height)
        gra.Dispose()
        ban = New_b.Clone
        New_b.Dispose()
        ViewerState.IconHelp = ban.Clone

    End Sub

    ''' <summary>
    ''' Finds the first ":\" and moves the text from its drive letter onward to the front; "abc
    ''' C:\x" becomes "C:\x abc ".
    ''' </summary>
    Private Sub MoveDriveToFront(ByRef ts As String, ByRef found As Boolean)
        Dim j As Integer
        Dim k As String
        j = -1
        ' Scanning starts at position 2 so that a drive letter can sit before the colon, and runs
        ' to Len-1 so the last two characters are still checked.
        For i = 2 To Len(ts) - 1
            k = Mid(ts, i, 2)
            If k = ":\" Then
                j = i - 1
                ' Setting i past the loop's limit stops the scan at the first match.
                i = 10000
            End If
        Next
        ' With no match, ts is left unchanged and found is False.
        If j = -1 Then found = False : Exit Sub
        Dim q As String = Mid(ts, 1, j - 1)
        Dim r As String = Mid(ts, j, Len(ts) - j + 1)
        found = True
        ' A drive at the very start yields an empty q, so the only change is a trailing space.
        ts = r & " " & q
    End Sub
    ''' <summary>
    ''' Removes half-width and full-width leading spaces in place, one character at a time.
    ''' </summary>
    Private Sub TrimLeadingSpaces(ByRef k As Object)

        Do
            Dim m As String = Mid(k, 1, 1)
            ' An empty value, or one reduced to empty, yields an empty first character and ends
            ' the loop.
            If Not (m = " " Or m = "　") Then Exit Do
            k = Mid(k, 2, Len(k) - 1)

        Loop

    End Sub

End Class
