' Crops a region of a captured screen image and saves it, and also starts the capture that
' produces that image. StartCapture grabs the screen into three separate bitmaps, saves the full
' capture under a dated name and sets IsSuspended, which makes the crop handlers use the raw
' selection coordinates. CropAndSave crops both ImageHover and ImageDisabled and writes them to
' AppDataFolder. It also stores the two crop rectangles in the _clipboard fields, which
' PushHistory then appends to the parallel _histogram arrays. LoadImages reads those two files
' back, SaveCroppedImage writes a desktop copy and a numbered folder copy, and AdjustSelection
' keeps the selection's mapped span at 96 or more.
Option Strict Off
Imports System.Drawing.Imaging
Imports System.Threading

Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Crops ImageHover and then ImageDisabled to the current selection. Each crop gets its own
    ''' rectangle, mapped through CalculateCropRegion against that image's size. If either crop
    ''' cannot succeed within 50 attempts, control jumps to exi, which closes the viewers and
    ''' cancels the capture. On success, both rectangles are recorded, both images are saved, and
    ''' the selection and layout are readjusted.
    ''' </summary>
    Private Sub CropAndSave() Handles K切り抜きToolStripMenuItem.Click
        ' Set before any work is done, and this method does not clear it on either the success
        ' path or the failure path.
        _isClipboardLocked = True


        Dim sb As SolidBrush = New SolidBrush(Color.FromArgb(200, 0, 0, 0))
        Dim px As Int32 = 12

        Dim ox, oy, tx, ty As Int32
        Dim x1, y1 As Int32
        ' The selection corners are shifted by the negated SearchHits and SearchStart before being
        ' mapped. The same x1 and y1 offsets are reused for the second image below.
        x1 = -ViewerState.SearchHits
        y1 = -ViewerState.SearchStart
        ' These two calls map the top-left and bottom-right selection corners into ox,oy and
        ' tx,ty, bounded by the size of ImageHover.
        ViewerState.ThumbnailInstance.CalculateCropRegion(px, True, ox, oy, SelectionLeft + x1, SelectionTop + y1, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height)
        ViewerState.ThumbnailInstance.CalculateCropRegion(px, True, tx, ty, SelectionRight + x1, SelectionBottom + y1, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height)

        ' While IsSuspended is set (StartCapture sets it), the mapping is skipped and the
        ' selection coordinates are used as pixel coordinates directly.
        If IsSuspended = True Then
            ox = SelectionLeft
            oy = SelectionTop
            tx = SelectionRight
            ty = SelectionBottom
        End If

        Dim g As Graphics = Graphics.FromImage(ViewerState.ImageHover)

        Dim cropRect As New Rectangle(ox, oy, tx - ox, ty - oy)

        Dim cnt As Int32 = 50

lp1:
        Try

            ' Width and height get +1 because tx and ty are treated as inclusive. For example,
            ' ox=10 and tx=19 give a width of 10.
            cropRect = New Rectangle(ox, oy, tx - ox + 1, ty - oy + 1)

            ' Bitmap.Clone throws when the rectangle does not fit inside the bitmap. The catch
            ' block then shrinks the rectangle and retries. ImageHover is replaced by the cropped
            ' copy only when the clone succeeds.
            ViewerState.ImageHover = ViewerState.ImageHover.Clone(cropRect, PixelFormat.Format32bppArgb)

        Catch ex As Exception
            ' Each failure pulls the right and bottom edges in by one pixel, but never down to the
            ' left or top edge. For example, with ox=10 and tx=11, tx drops to 10, equals ox, and
            ' is put back to 11, so the width stays 2.
            tx = tx - 1
            If ox = tx Then
                tx = tx + 1
            End If
            ty = ty - 1
            If ty = oy Then
                ty = ty + 1
            End If

            ' cnt starts at 50 and loses one per failure, so the 50th failed attempt makes it 0
            ' and sends control to exi.
            cnt = cnt - 1
            If cnt <= 0 Then
                GoTo exi
            End If
            GoTo lp1
        End Try
        GoTo ok

' This failure path is reached from either crop loop. If the second loop fails, ImageHover has
' already been cropped and HasCropped is already set.
exi:
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.SecondViewerInstance.Hide()
        Me.TopMost = False
        Me.Focus()
        Me.Refresh()
        ' Re-enables the capture button before the error is shown and the capture is cancelled.
        App.Settings.Core.Imaging2.CanvasController.CaptureButton.Enabled = True
        ViewerState.ShowError("切り抜きでトラブルが発生したので強制終了します")
        CancelCapture()
        Exit Sub

ok:
        ' Stores the ImageHover crop rectangle. PushHistory copies these four fields into the
        ' luma, edge, hue and saturation arrays.
        _clipboardStamp = ox
        _clipboardFormat = oy
        _clipboardFlags = tx
        _clipboardMode = ty

        HasCropped = True

        ' The second image is mapped separately because ImageDisabled may differ in size from
        ' ImageHover.
        ViewerState.ThumbnailInstance.CalculateCropRegion(px, True, ox, oy, SelectionLeft + x1, SelectionTop + y1, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - px * 2 * 0, ViewerState.ImageDisabled.Height - px * 2 * 0)
        ViewerState.ThumbnailInstance.CalculateCropRegion(px, True, tx, ty, SelectionRight + x1, SelectionBottom + y1, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - px * 2 * 0, ViewerState.ImageDisabled.Height - px * 2 * 0)

        ' IsSuspended is cleared only after the second mapping, so both crops in one call use the
        ' raw selection. Clearing it earlier would send the second crop through
        ' CalculateCropRegion.
        If IsSuspended = True Then
            ox = SelectionLeft
            oy = SelectionTop
            tx = SelectionRight
            ty = SelectionBottom
            IsSuspended = False
        End If

        g = System.Drawing.Graphics.FromImage(ViewerState.ImageDisabled)

        cnt = 50

lp2:
        Try
            ' Uses the same inclusive rectangle and the same shrink-and-retry rule as the first
            ' loop, with a fresh count of 50.
            cropRect = New Rectangle(ox, oy, tx - ox + 1, ty - oy + 1)

            ViewerState.ImageDisabled = ViewerState.ImageDisabled.Clone(cropRect, PixelFormat.Format32bppArgb)

        Catch ex As Exception
            tx = tx - 1
            If ox = tx Then
                tx = tx + 1
            End If
            ty = ty - 1
            If ty = oy Then
                ty = ty + 1
            End If

            cnt = cnt - 1
            If cnt <= 0 Then
                GoTo exi
            End If
            GoTo lp2
        End Try

        App.Settings.Core.Imaging2.CanvasController.RefreshSize()

        Dim nm As String
        Dim fn As String

        nm = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        nm = nm & "\Galrero\DragDrop"

        ' Both crops are written to AppDataFolder under fixed names, replacing whatever the
        ' previous crop saved there. LoadImages reads these same two names.
        nm = ViewerState.AppDataFolder

        If System.IO.Directory.Exists(nm) = False Then
            System.IO.Directory.CreateDirectory(nm)
        End If

        fn = nm & "\Viewer画像CG切り抜き.png"


        ViewerState.ImageHover.Save(fn)
        fn = nm & "\Viewer画像元型CG切り抜き.png"

        ViewerState.ImageDisabled.Save(fn)

        ' fn now names the ImageDisabled file, so LabelWeight gets that file's size in bytes.
        ViewerState.LabelWeight = FileLen(fn)

        App.Settings.Core.Imaging2.CanvasController.RefreshThumbnails()


        ' Stores the ImageDisabled crop rectangle, which PushHistory copies into the red, green,
        ' blue and alpha arrays. It must be set before PushHistory runs at the next step.
        _clipboardCount = ox
        _clipboardIndex = oy
        _clipboardLimit = tx
        _clipboardSize = ty

        RefreshLayerView()

        PushHistory()
        ' AdjustSelection sets ViewWidth2 and ViewHeight2, which the size test below reads.
        AdjustSelection()

        ' Switches the tool state when AdjustSelection found no usable size or when the cropped
        ' image is small. For example, 100x140 qualifies, while 104x120 does not, because neither
        ' side is 100 or less.
        If ViewWidth2 <= 0 Or ViewHeight2 <= 0 Or (ViewerState.ImageDisabled.Width <= 104 And ViewerState.ImageDisabled.Height <= 140 And (ViewerState.ImageDisabled.Width <= 100 Or ViewerState.ImageDisabled.Height <= 100)) Then
            App.Settings.Core.Imaging2.CanvasController.SetToolState(1)
            ViewerState.IsGridRotated = False
        End If


        ViewerState.LayoutColumns = ViewerState.ImageDisabled.Width
        ViewerState.LayoutRows = ViewerState.ImageDisabled.Height

        ' A selection spanning the full range from 0 to CurrentIndex and from 0 to TotalCount
        ' resets zoom to 0 and pan to that full range.
        If SelectionLeft = 0 And SelectionRight = ViewerState.CurrentIndex And SelectionTop = 0 And SelectionBottom = ViewerState.TotalCount Then
            ViewerState.ZoomX = 0
            ViewerState.ZoomY = 0
            ViewerState.PanX = ViewerState.CurrentIndex
            ViewerState.PanY = ViewerState.TotalCount
        End If

        RedrawViewer()
        ' The one-second sleep blocks the calling thread before the menu layout is applied. When
        ' IsGridRotated is still set, HasSelection is set instead.
        If ViewerState.IsGridRotated = False Then

            System.Threading.Thread.Sleep(1000)
            ApplyMenuLayout()
            ActiveOperations = 0
        End If
        If ViewerState.IsGridRotated = True Then
            HasSelection = True
        End If
        ViewerState.IsGridHidden = True

    End Sub

    ''' <summary>
    ''' Computes ViewWidth2 and ViewHeight2 as the smallest widths and heights whose mapped span
    ''' stays at 96 or more. It then centres the selection on the zoom area and shrinks it to 0.9 of
    ''' the pan size. If the shrunk selection maps to 96 or less on either axis, each side is
    ''' widened again until it exceeds that limit.
    ''' </summary>
    Private Sub AdjustSelection()


        Dim x As Int32 = 12


        Dim w As Int32 = -ViewerState.DragStartX
        Dim h As Int32 = -ViewerState.DragStartY
        Dim xx, yy, xxx, yyy As Int32
        ' Steps the candidate width down from DragStartX. Each candidate whose mapped span is
        ' still at least 96 becomes w. Setting y to 0 ends the loop after the first candidate that
        ' falls below 96. For example, if 151 still spans 96 but 150 does not, w ends at 151. If
        ' the first candidate already fails, w keeps its starting value of -DragStartX.
        For y As Int32 = ViewerState.DragStartX To 0 Step -1

            Dim sx As Int32 = ViewerState.MouseX
            Dim p As Int32 = ViewerState.MouseX + y
            Dim sy As Int32 = ViewerState.MouseY
            Dim ay As Int32 = ViewerState.MouseY + ViewerState.DragStartY - 1


            ' The corners actually passed to CalculateCropRegion are based on SelectStartX and
            ' SelectStartY. The MouseX and MouseY values just above are overwritten.
            sx = ViewerState.SelectStartX
            p = ViewerState.SelectStartX + y
            sy = ViewerState.SelectStartY
            ay = ViewerState.SelectStartY + ViewerState.DragEndY - 1


            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xx, yy, sx, sy, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)
            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xxx, yyy, p, ay, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)

            If xxx - xx < 96 Then
                y = 0
            Else
                w = y
            End If

        Next

        ' Applies the same descending search to the height. It uses the full ImageDisabled width
        ' for the right corner and records the result in h.
        For y As Int32 = ViewerState.DragStartY To 0 Step -1

            Dim sx As Int32 = ViewerState.MouseX
            Dim p As Int32 = ViewerState.MouseX + ViewerState.ImageDisabled.Width - 1
            Dim sy As Int32 = ViewerState.MouseY
            Dim ay As Int32 = ViewerState.MouseY + y


            sx = ViewerState.SelectStartX
            p = ViewerState.SelectStartX + ViewerState.ImageDisabled.Width - 1
            sy = ViewerState.SelectStartY
            ay = ViewerState.SelectStartY + y

            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xx, yy, sx, sy, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)
            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xxx, yyy, p, ay, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)

            If yyy - yy < 96 Then
                y = 0
            Else
                h = y
            End If

        Next

        ViewWidth2 = w
        ViewHeight2 = h

        ' A width or height that is not positive leaves the selection untouched.
        If w <= 0 Or h <= 0 Then Exit Sub

        RefreshLayerView()

        ViewerState.ZoomX = ViewerState.SelectStartX
        ViewerState.ZoomY = ViewerState.SelectStartY
        ViewerState.PanX = ViewerState.DragEndX
        ViewerState.PanY = ViewerState.DragEndY


        Dim j As Int32


        Dim d As Single = 0.9


        ' For a full-range selection, only the centre is recomputed and the shrink below is
        ' skipped.
        If SelectionLeft = 0 And SelectionRight = ViewerState.CurrentIndex And SelectionTop = 0 And SelectionBottom = ViewerState.TotalCount Then
            d = 1
            Dim cx As Int32 = ViewerState.ZoomX + ViewerState.PanX / 2
            Dim cy As Int32 = ViewerState.ZoomY + ViewerState.PanY / 2

            SelectionCenterX = CInt((SelectionLeft + SelectionRight) / 2)
            SelectionCenterY = CInt((SelectionTop + SelectionBottom) / 2)
            Exit Sub
        End If

        ' Example: ZoomX=100 and PanX=400 give center_x=300. The 0.9 shrink then sets
        ' SelectionLeft to 120 and SelectionRight to 480.
        Dim center_x As Int32 = ViewerState.ZoomX + ViewerState.PanX / 2
        Dim center_y As Int32 = ViewerState.ZoomY + ViewerState.PanY / 2

        SelectionLeft = center_x - ViewerState.PanX * d / 2
        SelectionRight = center_x + ViewerState.PanX * d / 2

        SelectionTop = center_y - ViewerState.PanY * d / 2
        SelectionBottom = center_y + ViewerState.PanY * d / 2
        SelectionCenterX = CInt((SelectionLeft + SelectionRight) / 2)
        SelectionCenterY = CInt((SelectionTop + SelectionBottom) / 2)

        '縮小時に切り抜き範囲が重なる場合は縮小無し
        ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xx, yy, SelectionLeft, SelectionTop, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)
        ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xxx, yyy, SelectionRight, SelectionBottom, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)

        ' The shrunk selection is kept only when both mapped spans exceed 96.
        If xxx - xx > 96 And yyy - yy > 96 Then Exit Sub


        ' j runs from 90% of DragStartX up to DragStartX. Because j*d/d/2 equals j/2, the
        ' selection is j wide around center_x. Setting j to DragStartX stops the widening as soon
        ' as the span reaches 96.
        For j = CInt(ViewerState.DragStartX * d) To ViewerState.DragStartX
            SelectionLeft = center_x - (j * d / d / 2)

            SelectionRight = center_x + (j * d / d / 2)


            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xx, yy, SelectionLeft, SelectionTop, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)
            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xxx, yyy, SelectionRight, SelectionBottom, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)

            If xxx - xx < 96 Then
            Else
                j = ViewerState.DragStartX
            End If

        Next

        ' Widens the height the same way, around center_y.
        For j = CInt(ViewerState.DragStartY * d) To ViewerState.DragStartY
            SelectionTop = center_y - (j * d / d / 2)

            SelectionBottom = center_y + (j * d / d / 2)

            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xx, yy, SelectionLeft, SelectionTop, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)
            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, xxx, yyy, SelectionRight, SelectionBottom, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)

            If yyy - yy < 96 Then
            Else
                j = ViewerState.DragStartY
            End If

        Next


        SelectionCenterX = CInt((SelectionLeft + SelectionRight) / 2)
        SelectionCenterY = CInt((SelectionTop + SelectionBottom) / 2)
    End Sub


    ''' <summary>
    ''' Crops ImageDisabled to the selection, or crops ImageHover instead when IsCursorTrapped is
    ''' set. The result is saved twice: once to the desktop under a fixed name, and once to a
    ''' subfolder of SaveFolder under a name that does not collide with an existing file.
    ''' </summary>
    Private Sub SaveCroppedImage() Handles K切り抜いて保存ToolStripMenuItem.Click
        Dim x As Int32 = 12

        Dim ox, oy, tx, ty As Int32
        Dim x1, y1 As Int32
        x1 = -ViewerState.SearchHits
        y1 = -ViewerState.SearchStart
        ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, ox, oy, SelectionLeft + x1, SelectionTop + y1, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)
        ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, tx, ty, SelectionRight + x1, SelectionBottom + y1, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageDisabled.Width - x * 2 * 0, ViewerState.ImageDisabled.Height - x * 2 * 0)

        If IsSuspended = True Then
            ox = SelectionLeft
            oy = SelectionTop
            tx = SelectionRight
            ty = SelectionBottom
        End If

        Dim myBitmap As Bitmap  'ビットマップ作成

        ' Declares the same inclusive-corner rectangle and 50-attempt counter that CropAndSave
        ' uses for its crops.
        Dim cropRect As New Rectangle(ox, oy, tx - ox, ty - oy)
        Dim cnt As Int32 = 50
lp1:
        Try

            cropRect = New Rectangle(ox, oy, tx - ox + 1, ty - oy + 1)

            myBitmap = ViewerState.ImageDisabled.Clone(cropRect, PixelFormat.Format32bppArgb)

        Catch ex As Exception
            ' This uses the same shrink rule and attempt counter as CropAndSave. After 50 failures
            ' nothing is saved, an alert sounds and cropping goes on.
            tx = tx - 1
            If ox = tx Then
                tx = tx + 1
            End If
            ty = ty - 1
            If ty = oy Then
                ty = ty + 1
            End If

            cnt = cnt - 1
            If cnt <= 0 Then
                App.Settings.Core.Imaging2.CanvasController.ReportResult(1)
                Exit Sub
            End If
            GoTo lp1
        End Try

        ' This path remaps the corners against ImageHover's size. Its rectangle has no +1 on width
        ' and height, and its clone has no retry.
        If ViewerState.IsCursorTrapped = True Then
            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, ox, oy, SelectionLeft + x1, SelectionTop + y1, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageHover.Width - x * 2 * 0, ViewerState.ImageHover.Height - x * 2 * 0)
            ViewerState.ThumbnailInstance.CalculateCropRegion(x, True, tx, ty, SelectionRight + x1, SelectionBottom + y1, ViewerState.FilterMode, ViewerState.FilterLevel, ViewerState.ImageHover.Width - x * 2 * 0, ViewerState.ImageHover.Height - x * 2 * 0)

            cropRect = New Rectangle(ox, oy, tx - ox, ty - oy)
            myBitmap = ViewerState.ImageHover.Clone(cropRect, PixelFormat.Format32bppArgb)
        End If


        '// グラフィック作成
        Dim g As Graphics = Graphics.FromImage(myBitmap)

        Dim folder As String
        folder = ViewerState.SaveFolder & "\切り抜き"

        If System.IO.Directory.Exists(folder) = False Then
            System.IO.Directory.CreateDirectory(folder)
        End If

        Dim nf As String
        Dim nf2 As String


        Dim filee As String
        Dim filee2 As String

        Dim uw As Int32 = 1
        Dim bk As String

        bk = ""
lp2:
        ' Only the folder copy is checked for collisions, because the desktop name carries no
        ' counter. For example, if the first name exists, bk becomes "(2)" and the check runs
        ' again.
        filee = StripNumberedSuffix(ViewerState.DefaultImageName) & "_切抜.png"
        filee2 = StripNumberedSuffix(ViewerState.DefaultImageName) & "_切抜" & bk & ".png"

        nf = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & filee
        nf2 = folder & "\" & filee2

        If System.IO.File.Exists(nf2) = True Then
            uw = uw + 1
            bk = "(" & uw.ToString & ")"
            GoTo lp2
        End If

        App.Settings.Core.Imaging2.CanvasController.SaveBitmap(myBitmap, nf)

        App.Settings.Core.Imaging2.CanvasController.SaveBitmap(myBitmap, nf2)

        ' Records the folder and the numbered file path, counts one more save, and ends crop mode.
        ViewerState.GridLabelA = folder
        ViewerState.GridLabelB = nf2
        ViewerState.GridOriginX += 1
        IsCropStarted = False
        App.Settings.Core.Imaging2.CanvasController.SetToolState(0)
    End Sub

    ''' <summary>
    ''' Appends the current pair of crop rectangles to the parallel _histogram arrays at the next
    ''' PreviousZoom index. All eight arrays are grown together, based only on _histogramLuma's
    ''' length, so they must be kept the same length.
    ''' </summary>
    Private Sub PushHistory()


        PreviousZoom += 1

        ' Grows the arrays when the new index has no spare slot after it. For example, with
        ' PreviousZoom=5 and a length of 6, 5<=5 holds, so each array is resized to an upper bound
        ' of 7.
        If _histogramLuma.Length - 1 <= PreviousZoom Then
            Dim bh As Int32

            bh = PreviousZoom + 2
            ReDim Preserve _histogramRed(bh)
            ReDim Preserve _histogramGreen(bh)
            ReDim Preserve _histogramBlue(bh)
            ReDim Preserve _histogramAlpha(bh)
            ReDim Preserve _histogramLuma(bh)
            ReDim Preserve _histogramEdge(bh)
            ReDim Preserve _histogramHue(bh)
            ReDim Preserve _histogramSaturation(bh)


        End If

        _histogramRed(PreviousZoom) = _clipboardCount
        _histogramGreen(PreviousZoom) = _clipboardIndex
        _histogramBlue(PreviousZoom) = _clipboardLimit
        _histogramAlpha(PreviousZoom) = _clipboardSize
        _histogramLuma(PreviousZoom) = _clipboardStamp
        _histogramEdge(PreviousZoom) = _clipboardFormat
        _histogramHue(PreviousZoom) = _clipboardFlags
        _histogramSaturation(PreviousZoom) = _clipboardMode
    End Sub

    ''' <summary>
    ''' Reloads the two crops that CropAndSave saved, but only once PushHistory has recorded at
    ''' least one entry. Each loaded bitmap is drawn into a new bitmap of the same size, and the
    ''' loaded one is then disposed, so the viewer images do not depend on it.
    ''' </summary>
    Private Sub LoadImages()
        If PreviousZoom >= 1 Then

            Dim myBitmap As Bitmap
            Dim folder As String
            folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            folder = folder & "\Galrero\DragDrop"


            Dim g As Graphics


            folder = ViewerState.AppDataFolder
            Dim fn As String
            fn = folder & "\Viewer画像CG切り抜き.png"
            myBitmap = ViewerState.LoadBitmap(fn)

            ViewerState.ImageHover = New Bitmap(myBitmap.Width, myBitmap.Height)

            g = Graphics.FromImage(ViewerState.ImageHover)
            g.DrawImage(myBitmap, 0, 0, myBitmap.Width, myBitmap.Height)
            myBitmap.Dispose()


            fn = folder & "\Viewer画像元型CG切り抜き.png"
            myBitmap = ViewerState.LoadBitmap(fn)

            ViewerState.ImageDisabled = New Bitmap(myBitmap.Width, myBitmap.Height)

            g = Graphics.FromImage(ViewerState.ImageDisabled)
            g.DrawImage(myBitmap, 0, 0, myBitmap.Width, myBitmap.Height)
            myBitmap.Dispose()

            RefreshLayerView()


            ViewerState.ZoomX = ViewerState.SelectStartX
            ViewerState.ZoomY = ViewerState.SelectStartY
            ViewerState.PanX = ViewerState.DragEndX
            ViewerState.PanY = ViewerState.DragEndY

            ' Redraws, pauses half a second, then refreshes the layer view and applies the zoom
            ' and pan values a second time.
            RedrawViewer()

            System.Threading.Thread.Sleep(500)


            RefreshLayerView()

            ViewerState.ZoomX = ViewerState.SelectStartX
            ViewerState.ZoomY = ViewerState.SelectStartY
            ViewerState.PanX = ViewerState.DragEndX
            ViewerState.PanY = ViewerState.DragEndY


        End If
    End Sub

    ''' <summary>
    ''' Resets the context menu before starting the capture.
    ''' </summary>
    Public Sub OnStartClick(ByVal sender As Object, ByVal e As EventArgs) Handles CaptureMenuItem.Click

        ResetContextMenu()
        StartCapture()


    End Sub

    ''' <summary>
    ''' Hides the viewer, grabs the whole screen, and saves it as a new PNG in a subfolder of
    ''' SaveFolder. It then sets up zoom, pan and layers, and finally calls StartCrop. IsSuspended
    ''' is set here, so the next crop uses the raw selection coordinates.
    ''' </summary>
    Public Sub StartCapture()


        ' ClickCount is saved here before later steps reset it to 0.
        _histogramScale = ViewerState.ClickCount

        IsLoadingComplete = True

        ViewerState.HistoryCursor = 0
        Dim px As Int32 = ViewerState.FilterMode / 2 + ViewerState.SearchHits
        Dim py As Int32 = ViewerState.FilterLevel / 2 + ViewerState.SearchStart

        If ViewerState.IsActionQueued = True Then

            ViewerState.IsActionQueued = False
            ViewerState.ViewerWindowInstance.FloatingPanel.Hide()
            ViewerState.TimerInstance.Hide()
        End If


        IsSuspended = True

        ViewerState.IsAlwaysOnTop = True
        ViewerState.WatcherInstance.StopWatching()
        ViewerState.WatcherInstance.Hide()
        ViewerState.ColumnWidth = 1

        ViewerState.ViewerWindowInstance.MenuItem233.Checked = True

        ColorTables.IsPaletteDirty = True
        IsCropStarted = True
        IsActive = True

        ViewerState.IsRowSelect = False

        ViewerPicture.ContextMenuStrip = ViewerContextMenu

        ViewerState.IsLegacyMode = False


        MenuItem293.Checked = False

        MenuItem55.Checked = True

        ViewerState.IsTopMostView = MenuItem55.Checked


        ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMostView
        ViewerState.ViewerWindowInstance.TopMost = True
        ViewerState.AlphaMax = 255
        ViewerState.RedMax = ViewerState.AlphaMax

        ViewerState.ViewerWindowInstance.Hide()

        ' The pause comes between hiding the viewer and grabbing the screen, so the hide has time
        ' to take effect first.
        Threading.Thread.Sleep(300)
        LayerContextMenu.Hide()
        ToolbarPanel.Hide()
        ' Each image receives its own clone, so later cropping of ImageHover or ImageDisabled does
        ' not alter the other two.
        ViewerState.ImageDisabled = GetScreenImage().Clone

        ViewerState.ImageHover = ViewerState.ImageDisabled.Clone
        ViewerState.IconHelp = ViewerState.ImageDisabled.Clone

        ' Example: SelectedIndex=1600 gives PanX=200. With SearchEnd=1920, ZoomX becomes
        ' 960-100=860, which centres the pan width within SearchEnd.
        ViewerState.PanX = ViewerState.SelectedIndex / 8
        ViewerState.PanY = ViewerState.PreviousIndex / 8
        ViewerState.ZoomX = ViewerState.SearchEnd / 2 - ViewerState.PanX / 2
        ViewerState.ZoomY = ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2

        ' IsLoadingComplete stays False only for the first redraw, before the viewer window is
        ' shown.
        IsLoadingComplete = False
        RedrawViewer()

        ViewerState.ViewerWindowInstance.Show()
        RedrawViewer()

        IsLoadingComplete = True


        ViewerState.ClickCount = 0
        Dim ido As String
        ido = ViewerState.SaveFolder & "\変更"
        If System.IO.Directory.Exists(ido) = False Then
            System.IO.Directory.CreateDirectory(ido)
        End If

        ' The capture folder is emptied only when neither IsPasteUndone nor IsPasteSelected is
        ' set. The viewer is hidden and IsDeleting is set while the folder is cleaned.
        If ViewerState.IsPasteUndone = True Then


        ElseIf ViewerState.IsPasteSelected = True Then

        Else

            IsDeleting = True
            ViewerState.ViewerWindowInstance.Hide()


            CleanPictureFolder(ido)

            IsDeleting = False
            ViewerState.ViewerWindowInstance.Show()
        End If


        Dim nm As String
        Dim fu As Int32


        ' Builds a six-digit prefix from the two-digit year, month and day.
        nm = Microsoft.VisualBasic.Right("00" & Year(Now), 2) & Microsoft.VisualBasic.Right("00" & Now.Month, 2) & Microsoft.VisualBasic.Right("00" & Now.Day, 2)

        fu = -1
lp2:
        ' Tries suffixes 00, 01 and so on until it finds a file name that does not exist in the
        ' folder.
        fu = fu + 1
        ViewerState.DefaultImageName = nm & "画面キャプチャ" & Microsoft.VisualBasic.Right("00" & fu.ToString, 2) & ".png"
        If System.IO.File.Exists(ido & "\" & ViewerState.DefaultImageName) = True Then
            GoTo lp2
        End If
        ido = ido & "\" & ViewerState.DefaultImageName

        ' FilePath and ExportFolder both hold the full file path. DefaultImageName keeps only the
        ' name without its extension, which SaveCroppedImage later reuses.
        ViewerState.FilePath = ido

        ViewerState.DefaultImageName = System.IO.Path.GetFileNameWithoutExtension(ido)

        ViewerState.ExportFolder = ido

        ViewerState.CanvasInstance.LoadFile(ViewerState.ExportFolder)
        ViewerState.ViewerWindowInstance.Show()

        ViewerState.ClickCount = 0

        RunLayerSwitch()

        RefreshLayerView()


        ViewerState.ZoomX = ViewerState.SelectStartX
        ViewerState.ZoomY = ViewerState.SelectStartY
        ViewerState.PanX = ViewerState.DragEndX
        ViewerState.PanY = ViewerState.DragEndY

        ' Writes the full, uncropped screen capture to the chosen path as PNG.
        ViewerState.ImageDisabled.Save(ViewerState.ExportFolder, ImageFormat.Png)

        ViewerState.FilterName = ViewerState.DefaultImageName
        ViewerState.LabelWeight = FileLen(ViewerState.ExportFolder)

        App.Settings.Core.Imaging2.CanvasController.RefreshThumbnails()


        ViewerState.LayoutColumns = ViewerState.ImageHover.Width
        ViewerState.LayoutRows = ViewerState.ImageHover.Height


        ViewerState.LabelWeight = FileLen(ViewerState.ExportFolder)

        App.Settings.Core.Imaging2.CanvasController.RefreshSize()

        ViewerState.AlphaMax = 255
        ViewerState.RedMax = ViewerState.AlphaMax
        ViewerState.ClickCount = 0

        RunLayerSwitch()

        RefreshLayerView()


        ViewerState.ZoomX = ViewerState.SelectStartX
        ViewerState.ZoomY = ViewerState.SelectStartY
        ViewerState.PanX = ViewerState.DragEndX
        ViewerState.PanY = ViewerState.DragEndY
        ViewerState.ViewerWindowInstance.Show()

        StartCrop()

    End Sub


    ''' <summary>
    ''' Returns a bitmap of rc's size holding the screen pixels that start at rc's top-left corner.
    ''' </summary>
    Private Function CaptureScreen(ByVal rc As System.Drawing.Rectangle) As Image
        Dim bgi As Bitmap
        bgi = New Bitmap(rc.Width, rc.Height)
        Dim img As Graphics = Graphics.FromImage(bgi)
        img.CopyFromScreen(rc.X, rc.Y, 0, 0, rc.Size)
        Return bgi
    End Function


    Public Function CreateEmptyImage() As Image

    End Function


End Class
