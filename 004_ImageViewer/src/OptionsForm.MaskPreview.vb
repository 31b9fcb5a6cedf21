' Builds and runs the mask-preview part of the options form. The form shows a 5×4 grid of pattern
' thumbnails, where the bottom two rows are inverted copies of the top two; hovering highlights a
' cell and releasing the mouse applies that pattern to ViewerState.ImageHover. It also paints a
' preview of that image over an optional checkerboard, handles the opacity scrollbars, and hides
' this form to hand control to the viewer window or other forms. Hover handlers write
' _currentIndex and _imageCount (column and row), which the paint and click handlers read.
' Handlers that change the mask follow the same sequence: RedrawViewer, RefreshView, then set
' ColorTables.IsPaletteDirty. PositionWindow writes DisplayWidth and DisplayHeight, which the
' auto-hide timer uses to snap the form back.
Imports System.Drawing.Imaging
Imports System.IO

Partial Public Class OptionsForm
    Inherits Form

    Private Sub ReturnToMain(sender As Object, e As EventArgs) Handles BackToMainCheck.CheckedChanged
        Me.Hide()
        ViewerState.IsCursorCaptured = True
        ViewerState.LoaderInstance.Show()
        Me.Close()
    End Sub

    Private Sub OnOptionOneClick(sender As Object, e As EventArgs) Handles OptionCheckBox28.CheckedChanged
        If OptionCheckBox28.Checked = False Then Exit Sub
        ViewerState.ViewerWindowInstance.OptionOneHandler(sender, e)
        OptionCheckBox28.Checked = False
    End Sub

    Private Sub OnOptionTwoClick(sender As Object, e As EventArgs) Handles OptionCheckBox36.CheckedChanged
        ' Same one-shot pattern as above. Here the form is also hidden before the viewer's handler
        ' runs and closed afterwards.
        If OptionCheckBox36.Checked = False Then Exit Sub
        Me.Hide()
        ViewerState.ViewerWindowInstance.OptionTwoHandler(sender, e)
        OptionCheckBox36.Checked = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws cg000–cg009 from AppDataFolder into the top two rows of a 5-column, 4-row grid. It
    ''' then writes an inverted copy of the top half into the bottom half, so rows 2–3 correspond to
    ''' click indices 10–19. Example: a 200×160 box gives 40×32 cells, and i=7 lands at column 2,
    ''' row 1, which is (80,32).
    ''' </summary>
    Private Sub BuildMaskGrid()
        Dim unit As Integer, fillH As Integer, fillW As Integer, cellW As Integer, cellH As Integer
        Dim firstW As Integer = CInt(Int(PreviewPictureBox.Width / 5))
        unit = firstW
        cellW = CInt(Int(PreviewPictureBox.Width / 5))
        cellH = CInt(Int(PreviewPictureBox.Height / 4))
        ' The previous bitmap is disposed before replacement because this method runs again after
        ' each mask reset.
        If _cachedBitmap IsNot Nothing Then _cachedBitmap.Dispose()
        _cachedBitmap = New Bitmap(PreviewPictureBox.Width, PreviewPictureBox.Height)
        Dim folder As String
        Dim gr As Graphics = Graphics.FromImage(_cachedBitmap)
        folder = ViewerState.AppDataFolder
        For i As Integer = 0 To 9
            Dim col As Integer, row As Integer
            Dim imagePath As String = folder & "\cg00" & i.ToString() & ".png"
            col = i Mod 5
            row = CInt(Int(i / 5))
            ' A missing or unreadable image is swallowed. Its cell stays blank and the remaining
            ' images are still drawn.
            Try
                Dim img As Bitmap = CType(Image.FromFile(imagePath), Bitmap)
                Dim x As Integer = col * cellW
                Dim y As Integer = row * cellH
                gr.DrawImage(img, x, y, cellW, cellH)
                img.Dispose()
            Catch ex As Exception
            End Try
        Next
        gr.Dispose()
        fillW = unit * 5
        fillH = unit * 2
        ' The copy region is the full width and half the height; the unit-based values above are
        ' replaced here.
        fillW = PreviewPictureBox.Width
        fillH = CInt(Int(PreviewPictureBox.Height / 2))
        For x As Integer = 0 To fillW - 1
            ' Math.Min keeps y + fillH inside the bitmap for odd heights. Example: height 161
            ' gives fillH 80, so rows 0–79 are copied to 80–159 and row 160 is left untouched.
            For y As Integer = 0 To Math.Min(fillH, _cachedBitmap.Height - fillH) - 1
                Dim c As Color = _cachedBitmap.GetPixel(x, y)
                ' Only the red channel is read, and the result is gray at 255 − R. For example,
                ' R=200 becomes gray 55.
                Dim v As Integer = 255 - c.R
                c = Color.FromArgb(255, v, v, v)
                _cachedBitmap.SetPixel(x, y + fillH, c)
            Next
        Next
        Dim oldImage As Image = PreviewPictureBox.Image
        ' The box receives a clone so _cachedBitmap stays owned here. The old image is disposed
        ' only after the swap, so the box never shows a disposed image.
        PreviewPictureBox.Image = CType(_cachedBitmap.Clone(), Image)
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    Private Sub OnPreviewMouseUp(sender As Object, e As MouseEventArgs) Handles PreviewPictureBox.MouseDown
    End Sub

    ''' <summary>
    ''' Refresh makes OnPreviewPaint draw or remove the cell highlight.
    ''' </summary>
    Private Sub OnPreviewMouseEnter(sender As Object, e As EventArgs) Handles PreviewPictureBox.MouseEnter
        _isHovering = True
        PreviewPictureBox.Refresh()
    End Sub

    Private Sub OnPreviewMouseLeave(sender As Object, e As EventArgs) Handles PreviewPictureBox.MouseLeave
        _isHovering = False
        PreviewPictureBox.Refresh()
    End Sub

    Private Sub OnPreviewMouseMove(sender As Object, e As MouseEventArgs) Handles PreviewPictureBox.MouseMove
        Dim col As Integer = e.X
        Dim row As Integer = e.Y
        ' Maps the pointer to a grid cell. With width 200, X=130 gives 130/200*5 = 3.25, which
        ' becomes column 3.
        col = CInt(Int(col / PreviewPictureBox.Width * 5))
        row = CInt(Int(row / PreviewPictureBox.Height * 4))
        ' While the mouse is captured, points outside the box give values below 0 or at least 5.
        ' These are dropped so the stored indices stay inside the grid.
        If col < 0 Or col >= 5 Then Exit Sub
        If row < 0 Or row >= 4 Then Exit Sub
        ' Repaints only when the cell changes, not on every mouse move.
        If _currentIndex <> col Or _imageCount <> row Then
            _currentIndex = col
            _imageCount = row
            PreviewPictureBox.Refresh()
        End If
    End Sub

    Private Sub OnPreviewMouseClick(sender As Object, e As MouseEventArgs) Handles PreviewPictureBox.MouseUp
        Dim inverted As Boolean
        ' Combines column and row into 0–19. Values 10 and above are bottom-row inverted copies,
        ' so they map back to 0–9 with inverted set. Example: column 3, row 2 gives 13, which
        ' means pattern 3, inverted.
        Dim index As Integer = _currentIndex + _imageCount * 5
        inverted = False
        If index >= 10 Then
            index = index - 10
            inverted = True
        End If
        App.Settings.Core.Imaging2.CanvasController.ApplyMaskPattern(ViewerState.ImageHover, index, inverted)
        IconPictureBox.Image = CType(ViewerState.ImageHover.Clone(), Image)
        App.Settings.Core.Imaging2.CanvasController.RedrawViewer()
        ViewerState.ViewerWindowInstance.RefreshView()
        ColorTables.IsPaletteDirty = True
        ' Stores the pattern and its inversion so OnRefreshClick can reapply it after an opacity
        ' change. OnUndoClick clears these.
        ViewerState.ActionIndex = index
        ViewerState.IsActionUndoable = inverted
        ViewerState.IsActionRecorded = True
    End Sub

    Private Sub OnPreviewPaint(sender As Object, e As PaintEventArgs) Handles PreviewPictureBox.Paint
        Dim brush As SolidBrush
        Dim w As Integer, h As Integer, x As Integer, y As Integer
        ' The white wash is drawn over the grid image before the highlight, so the highlight stays
        ' at full strength.
        If ViewerState.IsFadeEnabled Then
            Dim fadeBrush As New SolidBrush(Color.FromArgb(200, 255, 255, 255))
            e.Graphics.FillRectangle(fadeBrush, 0, 0, PreviewPictureBox.Width, PreviewPictureBox.Height)
            fadeBrush.Dispose()
        End If
        If _isHovering = False Then Exit Sub
        ' Uses the same fifth-width and quarter-height cells as BuildMaskGrid, so the highlight
        ' lines up with the thumbnail under it.
        x = CInt(Int(PreviewPictureBox.Width / 5 * _currentIndex))
        y = CInt(Int(PreviewPictureBox.Height / 4 * _imageCount))
        ' One pixel is taken off so the outline stays inside its cell.
        w = CInt(Int(PreviewPictureBox.Width / 5) - 1)
        h = CInt(Int(PreviewPictureBox.Height / 4) - 1)
        brush = New SolidBrush(Color.FromArgb(50, 255, 0, 0))
        e.Graphics.FillRectangle(brush, x, y, w, h)
        brush.Dispose()
        ' Each rectangle is inset one more pixel and shrunk by two, giving a nested gray, black,
        ' white, white frame.
        e.Graphics.DrawRectangle(Pens.Gray, x, y, w, h)
        e.Graphics.DrawRectangle(Pens.Black, x + 1, y + 1, w - 2, h - 2)
        e.Graphics.DrawRectangle(Pens.White, x + 2, y + 2, w - 4, h - 4)
        e.Graphics.DrawRectangle(Pens.White, x + 3, y + 3, w - 6, h - 6)
    End Sub

    ''' <summary>
    ''' Draws a one-pixel black frame just outside each picture box. The coordinates come from the
    ''' boxes' Left and Top, so the frames line up only while the boxes share OutlinePanel's
    ''' coordinate space.
    ''' </summary>
    Private Sub OnOutlinePaint(sender As Object, e As PaintEventArgs) Handles OutlinePanel.Paint
        Dim pen As Pen
        Dim x As Integer = PreviewPictureBox.Left
        Dim w As Integer
        Dim y As Integer = PreviewPictureBox.Top
        w = PreviewPictureBox.Width
        Dim h As Integer = PreviewPictureBox.Height
        pen = New Pen(Color.Black)
        e.Graphics.DrawRectangle(pen, x - 1, y - 1, w + 1, h + 1)
        x = IconPictureBox.Left
        y = IconPictureBox.Top
        w = IconPictureBox.Width
        h = IconPictureBox.Height
        e.Graphics.DrawRectangle(pen, x - 1, y - 1, w + 1, h + 1)
        pen.Dispose()
    End Sub

    Private Sub OnEmptyPaint(sender As Object, e As PaintEventArgs) Handles BlankPanel.Paint
    End Sub

    Private Sub OnResetMaskClick(sender As Object, e As EventArgs) Handles ResetMaskButton.Click
        ' TopMost is cleared and both windows are hidden so the modal MaskDialog is not covered.
        ' Both windows are shown again once it returns.
        ViewerState.IsTopMost = False
        ViewerState.ViewerWindowInstance.TopMost = False
        Me.Hide()
        ViewerState.ViewerWindowInstance.Hide()
        Dim dialog As MaskDialog = New MaskDialog()
        dialog.ShowDialog()
        Me.Show()
        ViewerState.ViewerWindowInstance.Show()
        ' The grid is rebuilt from the image files before the combined mask file is removed.
        BuildMaskGrid()
        Dim maskPath As String
        Dim folder As String = ViewerState.AppDataFolder
        maskPath = folder & "\MaskAllPos.png"
        ' File.Delete does not throw when the file is absent. The 1×1 bitmap is a placeholder
        ' until ReloadMask runs.
        File.Delete(maskPath)
        ViewerState.ViewerWindowInstance.MaskBitmap = New Bitmap(1, 1)
        ViewerState.ViewerWindowInstance.ReloadMask()
        ' The mask is rebuilt only while the border is visible.
        If ViewerState.IsBorderVisible Then
            ViewerState.ViewerWindowInstance.RebuildMask()
        End If
    End Sub

    ''' <summary>
    ''' Tracks which half of OkButton the pointer is over. The left half (X up to half the width)
    ''' clears _isMoving and the right half sets it. OnInitialMaskClick reads this flag to pick the
    ''' confirmation text and the default mask kind.
    ''' </summary>
    Private Sub OnMouseDownSide(sender As Object, e As MouseEventArgs) Handles OkButton.MouseMove
        Dim x As Integer = e.X
        If x <= OkButton.Width / 2 Then
            _isMoving = False
        Else
            _isMoving = True
        End If
    End Sub

    Private Sub OnInitialMaskClick(sender As Object, e As EventArgs) Handles OkButton.Click
        ViewerState.IsTopMost = False
        ViewerState.ViewerWindowInstance.TopMost = False
        Dim generator As MaskImageGenerator
        Dim message As String = "現在の型マスクを削除して初期マスクに戻しますか"
        If _isMoving Then
            message = "現在の型マスクを削除して球技状マスクに戻しますか"
        End If
        ' Answering No returns before any file or mask changes; only the TopMost flags have been
        ' altered by then.
        If ViewerState.ConfirmBox(message, MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        generator = New MaskImageGenerator()
        ' Regenerates the default masks before the grid is rebuilt, so the grid shows the new
        ' images.
        generator.CreateDefaultMask(_isMoving)
        BuildMaskGrid()
        Dim maskPath As String
        Dim folder As String = ViewerState.AppDataFolder
        maskPath = folder & "\MaskAllPos.png"
        File.Delete(maskPath)
        ViewerState.ViewerWindowInstance.MaskBitmap = New Bitmap(1, 1)
        ViewerState.ViewerWindowInstance.ReloadMask()
        ' The recorded action is cleared so a later scrollbar release does not reapply an old
        ' pattern on top of the fresh mask.
        ViewerState.IsActionRecorded = False
        ViewerState.ViewerWindowInstance.RebuildMask()
        IconPictureBox.Image = CType(ViewerState.ImageHover.Clone(), Image)
        App.Settings.Core.Imaging2.CanvasController.RedrawViewer()
        ViewerState.ViewerWindowInstance.RefreshView()
        ColorTables.IsPaletteDirty = True
    End Sub

    Private Sub OnUndoClick(sender As Object, e As EventArgs) Handles UndoButton.Click
        ' Setting ActionIndex to -1 is the "no pattern" marker that OnRefreshClick tests. The mask
        ' is then rebuilt and redrawn through the same sequence used after applying a pattern.
        ViewerState.IsActionRecorded = False
        ViewerState.ActionIndex = -1
        ViewerState.ViewerWindowInstance.RebuildMask()
        IconPictureBox.Image = CType(ViewerState.ImageHover.Clone(), Image)
        App.Settings.Core.Imaging2.CanvasController.RedrawViewer()
        ViewerState.ViewerWindowInstance.RefreshView()
        ColorTables.IsPaletteDirty = True
    End Sub

    ''' <summary>
    ''' Runs when the pointer leaves either opacity scrollbar, which is after a drag. If a pattern
    ''' was recorded, it is reapplied with its inversion flag so the new opacity values take effect.
    ''' The views are then redrawn, focus returns to ViewPicture, and settings are saved.
    ''' </summary>
    Private Sub OnRefreshClick(sender As Object, e As EventArgs) Handles MinOpacityScroll.MouseLeave, OverallOpacityScroll.MouseLeave
        If ViewerState.ActionIndex <> -1 Then
            ' Both branches pass the stored flag; False re-applies the plain pattern and True the
            ' inverted one.
            If ViewerState.IsActionUndoable = False Then
                App.Settings.Core.Imaging2.CanvasController.ApplyMaskPattern(ViewerState.ImageHover, ViewerState.ActionIndex, False)
            Else
                App.Settings.Core.Imaging2.CanvasController.ApplyMaskPattern(ViewerState.ImageHover, ViewerState.ActionIndex, True)
            End If
            IconPictureBox.Refresh()
        End If
        IconPictureBox.Refresh()
        App.Settings.Core.Imaging2.CanvasController.RedrawViewer()
        ViewerState.ViewerWindowInstance.RefreshView()
        ColorTables.IsPaletteDirty = True
        ViewerState.ViewerWindowInstance.Refresh()
        ViewerState.ViewerWindowInstance.ViewPicture.Focus()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
    End Sub

    Private Sub OnOpacityScroll(sender As Object, e As ScrollEventArgs) Handles MinOpacityScroll.Scroll
        ViewerState.ActionCount = MinOpacityScroll.Value
        Dim percent As Single
        Static lastValue As Integer = ViewerState.ActionCount
        If lastValue <> ViewerState.ActionCount Then
            lastValue = ViewerState.ActionCount
            App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        End If
        ' Example: 128/255*100 = 50.19, so the label shows 50%.
        percent = CSng(Int(ViewerState.ActionCount / 255 * 100))
        HintLabel11.Text = "最低透明度 " & CStr(percent) & "%"
        ' Clamps ActionCount to 0–255. This happens after the save and the label update above have
        ' used the unclamped value.
        If ViewerState.ActionCount < 0 Then
            ViewerState.ActionCount = 0
        End If
        If ViewerState.ActionCount > 255 Then
            ViewerState.ActionCount = 255
        End If
    End Sub

    Private Sub OnBackdropEnter(sender As Object, e As EventArgs) Handles IconPictureBox.MouseEnter
        ' While the pointer is over the preview, the checkerboard is suppressed and the image is
        ' drawn on plain white.
        _isBackdropHovered = True
        IconPictureBox.Refresh()
    End Sub

    Private Sub OnBackdropLeave(sender As Object, e As EventArgs) Handles IconPictureBox.MouseLeave
        _isBackdropHovered = False
        IconPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Paints the image preview in layers. First a white fill. If the pointer is not over the box
    ''' and ShowOnTopCheck is checked, the checkerboard goes on next, with washes over the empty
    ''' bands. Then ImageHover is drawn through a color matrix. Finally an optional white overlay is
    ''' added.
    ''' </summary>
    Private Sub OnPreviewPaintImage(sender As Object, e As PaintEventArgs) Handles IconPictureBox.Paint
        Dim boxW As Integer, boxH As Integer, x1 As Integer, x2 As Integer, y1 As Integer, y2 As Integer
        Dim imgW As Integer
        imgW = ViewerState.ImageHover.Width
        Dim imgH As Integer = ViewerState.ImageHover.Height
        boxW = IconPictureBox.Width
        boxH = IconPictureBox.Height
        Dim fadeBrush As SolidBrush
        Dim matrix As ColorMatrix
        Dim attributes As ImageAttributes
        Dim destRect As Rectangle
        Dim overlayBrush As SolidBrush
        ' Called for the image corners (0,0) and (imgW,imgH). Its outputs x1,y1 and x2,y2 are used
        ' below as box coordinates for destRect and for the empty bands.
        App.Settings.Core.Imaging2.CanvasController.ConvertToSourcePoint(0, 0, x1, y1, boxW, boxH, imgW, imgH)
        App.Settings.Core.Imaging2.CanvasController.ConvertToSourcePoint(imgW, imgH, x2, y2, boxW, boxH, imgW, imgH)
        e.Graphics.FillRectangle(Brushes.White, 0, 0, IconPictureBox.Width, IconPictureBox.Height)
        If Not _isBackdropHovered AndAlso ShowOnTopCheck.Checked Then
            e.Graphics.DrawImage(_backdropImage, 0, 0, _backdropImage.Width, _backdropImage.Height)
            fadeBrush = New SolidBrush(Color.FromArgb(150, 255, 255, 255))
            ' A non-zero x1 or y1 means the image does not fill the box. If x1 is 0, the bands are
            ' above and below the image; if y1 is 0, they are left and right. When both are
            ' non-zero, no wash is drawn.
            If x1 <> 0 Or y1 <> 0 Then
                If x1 = 0 Then
                    e.Graphics.FillRectangle(fadeBrush, 0, 0, boxW, y1 - 1)
                    e.Graphics.FillRectangle(fadeBrush, 0, y2 + 1, boxW, boxH)
                ElseIf y1 = 0 Then
                    e.Graphics.FillRectangle(fadeBrush, 0, 0, x1 - 1, boxH)
                    e.Graphics.FillRectangle(fadeBrush, x2 + 1, 0, boxW, boxH)
                End If
            End If
            fadeBrush.Dispose()
        End If
        ' The empty Then branch means the image is drawn only when its width is at most
        ' CurrentIndex or its height is at most TotalCount.
        If ViewerState.ImageHover.Width > ViewerState.CurrentIndex And ViewerState.ImageHover.Height > ViewerState.TotalCount Then
        Else
            ' A new ColorMatrix starts as identity. Only columns 0–3 of each row are copied, so
            ' the fifth column stays identity.
            matrix = New ColorMatrix()
            With ColorTables.ColorTransform
                matrix.Matrix00 = .Matrix00
                matrix.Matrix01 = .Matrix01
                matrix.Matrix02 = .Matrix02
                matrix.Matrix03 = .Matrix03
                matrix.Matrix10 = .Matrix10
                matrix.Matrix11 = .Matrix11
                matrix.Matrix12 = .Matrix12
                matrix.Matrix13 = .Matrix13
                matrix.Matrix20 = .Matrix20
                matrix.Matrix21 = .Matrix21
                matrix.Matrix22 = .Matrix22
                matrix.Matrix23 = .Matrix23
                matrix.Matrix30 = .Matrix30
                matrix.Matrix31 = .Matrix31
                matrix.Matrix32 = .Matrix32
                matrix.Matrix33 = .Matrix33
                matrix.Matrix40 = .Matrix40
                matrix.Matrix41 = .Matrix41
                matrix.Matrix42 = .Matrix42
                matrix.Matrix43 = .Matrix43
            End With
            attributes = New ImageAttributes()
            destRect = New Rectangle(x1, y1, x2 - x1, y2 - y1)
            ' Alpha is scaled by AlphaMax. For example, AlphaMax 128 gives 0.502, about half
            ' opacity.
            matrix.Matrix33 = CSng(ViewerState.AlphaMax / 255)
            ' When the box is disabled, each RGB output becomes 0.33 × (R + G + B), which renders
            ' the image in gray.
            If IconPictureBox.Enabled = False Then
                matrix.Matrix00 = 0.33F
                matrix.Matrix01 = 0.33F
                matrix.Matrix02 = 0.33F
                matrix.Matrix10 = 0.33F
                matrix.Matrix11 = 0.33F
                matrix.Matrix12 = 0.33F
                matrix.Matrix20 = 0.33F
                matrix.Matrix21 = 0.33F
                matrix.Matrix22 = 0.33F
            End If
            attributes.SetColorMatrix(matrix)
            e.Graphics.DrawImage(ViewerState.ImageHover, destRect, 0, 0, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height, GraphicsUnit.Pixel, attributes)
            attributes.Dispose()
        End If
        ' The same white wash as the grid uses, drawn when fade is enabled or a custom cursor is
        ' active.
        If ViewerState.IsFadeEnabled Or ViewerState.IsCursorCustom Then
            overlayBrush = New SolidBrush(Color.FromArgb(200, 255, 255, 255))
            e.Graphics.FillRectangle(overlayBrush, 0, 0, IconPictureBox.Width, IconPictureBox.Height)
            overlayBrush.Dispose()
        End If
    End Sub

    Private Sub SaveModifiedImage(sender As Object, e As EventArgs) Handles SaveImageButton.Click
        Dim number As Integer = 1
        Dim savePath As String, desktopPath As String
        Dim suffix As String = ""
        ' Finds the first suffix where neither the desktop file nor the save-folder file exists.
        ' The first try has no suffix, then "(2)", "(3)" and so on. Example: if the unsuffixed
        ' name exists on the desktop, the "(2)" name is tried next in both places.
        Do
            desktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & ViewerState.ViewerWindowInstance.GetBaseName(ViewerState.DefaultImageName) & "_変更" & suffix & ".png"
            If File.Exists(desktopPath) Then
                number = number + 1
                suffix = "(" & number.ToString() & ")"
            Else
                savePath = ViewerState.SaveFolder & "\変更\" & ViewerState.ViewerWindowInstance.GetBaseName(ViewerState.DefaultImageName) & "_変更" & suffix & ".png"
                If Not File.Exists(savePath) Then
                    Exit Do
                End If
                number = number + 1
                suffix = "(" & number.ToString() & ")"
            End If
        Loop
        ' CreateDirectory does nothing if the folder already exists.
        Directory.CreateDirectory(ViewerState.SaveFolder & "\変更")
        App.Settings.Core.Imaging2.CanvasController.SaveImageWithRetry(ViewerState.ImageHover, savePath)
        App.Settings.Core.Imaging2.CanvasController.SaveImageWithRetry(ViewerState.ImageHover, desktopPath)
        ' The save-folder path is recorded in GridValue and GridSelection is incremented, after
        ' both copies are written.
        ViewerState.GridValue = savePath
        ViewerState.GridSelection = ViewerState.GridSelection + 1
        App.Settings.Core.Imaging2.CanvasController.PlaySoundAlert(0)
    End Sub

    Private Sub OnOpacityChanged(sender As Object, e As ScrollEventArgs) Handles OverallOpacityScroll.Scroll
        ' Clamps the value to 15–255 before storing AlphaMax, so the preview never becomes fully
        ' transparent. Example: a scroll value of 10 gives alpha 15 and a label of 5%.
        ViewerState.MinAlpha = OverallOpacityScroll.Value
        Dim percent As Integer
        Dim alpha As Integer = 0 + ViewerState.MinAlpha
        If alpha < 15 Then
            alpha = 15
        End If
        If alpha > 255 Then
            alpha = 255
        End If
        ViewerState.AlphaMax = alpha
        ViewerState.RedMax = ViewerState.AlphaMax
        percent = CInt(Int(alpha / 255 * 100))
        ' ValueScrollBar mirrors the raw scroll value, not the clamped alpha.
        ValueScrollBar.Value = OverallOpacityScroll.Value
        OverallOpacityLabel.Text = "全体透明度　" & CStr(percent) & "%"
        OverallPercentLabel.Text = CStr(percent) & "%"
    End Sub

    ''' <summary>
    ''' Builds a diagonal checkerboard with a 40-pixel period. A pixel is light gray when both
    ''' diagonal phases are on the same side of 20. Where either phase equals exactly 20, the pixel
    ''' stays white, which forms thin lines. SetPixel runs once per pixel, so the cost grows with
    ''' the box area.
    ''' </summary>
    Private Sub BuildCheckerBackdrop()
        If _backdropImage IsNot Nothing Then _backdropImage.Dispose()
        _backdropImage = New Bitmap(IconPictureBox.Width, IconPictureBox.Height)
        Dim gr As Graphics = Graphics.FromImage(_backdropImage)
        gr.FillRectangle(Brushes.White, 0, 0, _backdropImage.Width, _backdropImage.Height)
        gr.Dispose()
        For x As Integer = 0 To _backdropImage.Width - 1
            For y As Integer = 0 To _backdropImage.Height - 1
                Dim diag1 As Integer = (x + y) Mod 40
                Dim diag2 As Integer = (_backdropImage.Width - x + y + 20) Mod 40
                ' In VB, And binds tighter than Or, so this reads as (both > 20) Or (both < 20).
                If diag2 > 20 And diag1 > 20 Or diag2 < 20 And diag1 < 20 Then
                    _backdropImage.SetPixel(x, y, Color.LightGray)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Repaints the preview so the checkerboard appears or disappears as soon as the box is
    ''' toggled.
    ''' </summary>
    Private Sub OnRefreshTick(sender As Object, e As EventArgs) Handles ShowOnTopCheck.CheckedChanged
        IconPictureBox.Refresh()
    End Sub

    Private Sub OnSaveAndExit(sender As Object, e As EventArgs) Handles SaveAndExitCheck.CheckedChanged

        Me.Hide()
        ' This has no Checked guard, so it runs on either state change.
        ViewerState.ViewerWindowInstance.SaveAndExit(sender, e)
        Me.Close()

    End Sub

    Private Sub OnRecordMouseDownTime(sender As Object, e As MouseEventArgs) Handles Me.MouseMove, ContentPanel1.MouseMove, ContentPanel2.MouseMove, ContentPanel3.MouseMove, ContentPanel4.MouseMove, ContentPanel5.MouseMove, BlankPanel.MouseMove

        ' Records the time of the last pointer movement over the form or its panels. The auto-hide
        ' timer measures idle time from this.
        _lastMouseDownTime = Now

    End Sub

    Private Sub OnAutoHideTick(sender As Object, e As EventArgs) Handles AutoHideTimer.Tick

        ' The timer skips while a drop-down list is open; IsBusy is set in OnMenuEnter.
        If ViewerState.IsBusy = True Then Exit Sub

        Dim nx = Me.Left
        Me.Opacity = 1

        ' If the form has been moved away from where PositionWindow put it, and its left edge is
        ' at or beyond CurrentIndex or it is entirely off the left side, it snaps back to
        ' DisplayWidth and DisplayHeight.
        If nx <> DisplayWidth Then

            If nx >= ViewerState.CurrentIndex Then
                Me.Location = New Point(DisplayWidth, DisplayHeight)
            ElseIf (nx + Me.Width) < 0 Then
                Me.Location = New Point(DisplayWidth, DisplayHeight)
            End If

        End If

        Dim f_time As Integer = 30
        Dim sa = DateDiff(DateInterval.Second, _lastMouseDownTime, Now)

        ' After more than 40 idle seconds, each tick plays alert 1, and at 45 seconds the form
        ' closes. Example: 42 seconds gives the alert only. DateDiff counts second boundaries
        ' crossed.
        If sa > (10 + f_time) Then

            Call App.Settings.Core.Imaging2.CanvasController.PlaySoundAlert(1)

            If sa >= (15 + f_time) Then
                Me.Close()
            End If
        End If

    End Sub

    Private Sub OnDrawCheck(sender As Object, e As EventArgs) Handles ShowBorderCheck.CheckedChanged

        ' Ignores the uncheck that the branches below cause.
        If ShowBorderCheck.Checked = False Then Exit Sub

        ' The viewer is hidden during the questions. It is shown again only when both questions
        ' are declined and it was visible before.
        Dim wasShown As Boolean = ViewerState.ViewerWindowInstance.Visible
        ViewerState.ViewerWindowInstance.Hide()

        If ViewerState.ConfirmBox("画面に落書きしますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            ' The display is reset to the primary screen before drawing starts.
            ViewerState.ClickCount = 0
            ViewerState.ViewerWindowInstance.ResetToPrimaryScreen()
            Me.Hide()
            ViewerState.ViewerWindowInstance.StartDrawing(sender, e)
            ShowBorderCheck.Checked = False
            Me.Close()

        ElseIf ViewerState.ConfirmBox("落書き画像を読み込みますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            Me.Hide()
            ViewerState.ViewerWindowInstance.LoadDrawing(sender, e)
            ShowBorderCheck.Checked = False
            Me.Close()

        Else

            If wasShown Then ViewerState.ViewerWindowInstance.Show()
            ShowBorderCheck.Checked = False
            Exit Sub

        End If

    End Sub

    Private Sub OnExitClick(sender As Object, e As EventArgs) Handles ExitCheck.CheckedChanged
        ' Fires on any check-state change.
        ViewerState.ViewerWindowInstance.ExitApplication()
        Me.Close()
    End Sub

    ''' <summary>
    ''' While the pointer is over the screen list, hover timers on both viewer windows are disabled
    ''' and thumbnail windows fade in. OnDisableLeave and OnLeaveDockArea re-enable the timers and
    ''' hide the thumbnails.
    ''' </summary>
    Private Sub OnDisableEnter(sender As Object, e As EventArgs) Handles PrimaryImageCombo.MouseEnter
        PrimaryImageCombo.Focus()
        ViewerState.ViewerWindowInstance.HoverTimer.Enabled = False
        ViewerState.SecondViewerInstance.HoverTimer.Enabled = False

        App.Settings.Core.Imaging2.CanvasController.FadeInThumbnailWindows()

    End Sub

    Private Sub OnDisableLeave(sender As Object, e As EventArgs) Handles PrimaryImageCombo.MouseLeave
        ViewerState.ViewerWindowInstance.HoverTimer.Enabled = True
        ViewerState.SecondViewerInstance.HoverTimer.Enabled = True
        App.Settings.Core.Imaging2.CanvasController.HideThumbnailWindows()
    End Sub

    Private Sub OnEmptyMouse(sender As Object, e As MouseEventArgs) Handles PrimaryImageCombo.MouseMove
    End Sub

    Private Sub OnLeaveDockArea(sender As Object, e As EventArgs) Handles PrimaryImageCombo.DropDownClosed

        ' If the list closes with the pointer lower than the current screen's area height, the
        ' form docks to the top (_clickCount -1) and is repositioned.
        If Cursor.Position.Y > _currentScreen.Area.Height Then

            _clickCount = -1
            PositionWindow()
        End If

        _isClosing = False

        ViewerState.ViewerWindowInstance.HoverTimer.Enabled = True
        ViewerState.SecondViewerInstance.HoverTimer.Enabled = True
        App.Settings.Core.Imaging2.CanvasController.HideThumbnailWindows()

    End Sub

    Private Sub OnDockEnter(sender As Object, e As MouseEventArgs) Handles PrimaryImageCombo.MouseDown
        _isClosing = True
        App.Settings.Core.Imaging2.CanvasController.HideThumbnailWindows()
    End Sub

    ''' <summary>
    ''' Does nothing unless IsCursorLocked is set. Index 0 selects the primary screen. With two or
    ''' fewer entries in RectPairs, ClickCount becomes 1. Otherwise the selection is clamped to the
    ''' last RectPairs index and the sub-screen is selected.
    ''' </summary>
    Private Sub OnScreenSelected(sender As Object, e As EventArgs) Handles PrimaryImageCombo.SelectedIndexChanged

        If ViewerState.IsCursorLocked = False Then Exit Sub

        App.Settings.Core.Imaging2.CanvasController.HideThumbnailWindows()

        ' Snapshot of RetryCount. The cursor is glided to the form only if the relayout below
        ' changed RetryCount.
        Dim nx As Integer = ViewerState.RetryCount
        Dim sel_id As Integer = PrimaryImageCombo.SelectedIndex

        If sel_id = 0 Then

            '一番目（メイン）ディスプレイの場合

            ViewerState.ClickCount = 0
            ViewerState.ViewerWindowInstance.ResetToPrimaryScreen()
        Else

            If ViewerState.RectPairs.Count <= 2 Then
                ViewerState.ClickCount = 1
            Else
                ViewerState.ClickCount = sel_id
                If ViewerState.ClickCount > ViewerState.RectPairs.Count - 1 Then ViewerState.ClickCount = ViewerState.RectPairs.Count - 1
                ViewerState.HoverCount = ViewerState.ClickCount
                ViewerState.ViewerWindowInstance.SelectSubScreen()
            End If

            ViewerState.ViewerWindowInstance.MoveToScreen()

        End If


        ViewerState.ViewerWindowInstance.HoverTimer.Enabled = True
        ViewerState.SecondViewerInstance.HoverTimer.Enabled = True

        App.Settings.Core.Imaging2.CanvasController.UpdateScreenLayout()

        ' The layout is recomputed, scaled by UpdateScale, recomputed again, and only then is the
        ' window placed.
        InitializeLayout()
        ViewerState.ViewerWindowInstance.UpdateLayout()
        ViewerState.ViewerWindowInstance.UpdateScreens()
        App.Settings.Core.Imaging2.CanvasController.UpdateScreenLayout()
        ViewerState.ViewerWindowInstance.RefreshView()
        ViewerState.ViewerWindowInstance.UpdateThumbnails()
        UpdateScale()
        InitializeLayout()
        PositionWindow()
        If nx = ViewerState.RetryCount Then Exit Sub
        MoveWindowSmoothly()
    End Sub

    Private Sub OnMenuEnter(sender As Object, e As EventArgs) Handles SecondaryImageCombo.DropDown
        ' Setting IsBusy stops OnAutoHideTick while this drop-down is open.
        ViewerState.IsBusy = True
    End Sub

    Private Sub OnMenuLeave(sender As Object, e As EventArgs) Handles SecondaryImageCombo.DropDownClosed
        ViewerState.IsBusy = False
    End Sub

    Private Sub OnMaskSelected(sender As Object, e As EventArgs) Handles SecondaryImageCombo.SelectedIndexChanged

        ' Cleared here as well as in OnMenuLeave, because a selection can close the list.
        ViewerState.IsBusy = False

        If ViewerState.IsCursorLocked = False Then Exit Sub

        Dim n As String = CStr(SecondaryImageCombo.SelectedItem)

        ' Maps the chosen text back to its index. If labels repeat, the last match wins. If
        ' nothing matches, ActionPriority is unchanged.
        For i As Integer = 0 To ViewerState.QualityLabels.Length - 1

            If n = ViewerState.QualityLabels(i) Then
                ViewerState.ActionPriority = i
            End If

        Next

        SecondaryImageCombo.SelectedItem = n
        ViewerState.ViewerWindowInstance.RefreshView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

    End Sub

    Private Sub SyncMaskSelection()

        Dim n As String = ""
        ' ActionPriority must be a valid index into QualityLabels, or this throws.
        n = ViewerState.QualityLabels(ViewerState.ActionPriority)
        SecondaryImageCombo.SelectedItem = n

    End Sub

    Private Sub FillMaskList()

        ' Items are added in QualityLabels order, so list positions match the indices used by
        ' OnMaskSelected.
        SecondaryImageCombo.Items.Clear()
        For i As Integer = 0 To ViewerState.QualityLabels.Length - 1

            SecondaryImageCombo.Items.Add(ViewerState.QualityLabels(i))

        Next

    End Sub

    ''' <summary>
    ''' Writes the shortcut list to a text file on the desktop and opens it with its default
    ''' handler. It then drops TopMost, sets AlphaMax to 100, applies the opacity and closes the
    ''' form. Any exception abandons the remaining steps silently and leaves the form open.
    ''' </summary>
    Private Sub OnExportShortcuts(sender As Object, e As EventArgs) Handles TitleTextBox.Click
        Try
            Dim listPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\Viewerショートカットキー一覧.txt"
            Dim text As String = ""
            text &= "タスクバーをクリックして非透過にすると実行可能"
            text &= vbCrLf & vbCrLf & "※　必ず表示中の画像部分をクリックしてからキーを操作すること"
            text = text & vbCrLf & vbCrLf & TitleTextBox.Text
            File.WriteAllText(listPath, text)
            Process.Start(listPath)
            ViewerState.IsTopMost = False
            ViewerState.ViewerWindowInstance.TopMostMenuItem.Checked = False
            ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMost
            ViewerState.AlphaMax = 100
            ViewerState.ViewerWindowInstance.ApplyOpacity()
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnTransparentCheck(sender As Object, e As EventArgs) Handles AlwaysVisibleCheck.CheckedChanged
        ' Changes are ignored while _isActive is set.
        If _isActive Then Exit Sub
        ViewerState.IsReady = AlwaysVisibleCheck.Checked
        ViewerState.ViewerWindowInstance.UpdateScreens()
        InitializeLayout()
        PositionWindow()
        MoveWindowSmoothly()
    End Sub

    ''' <summary>
    ''' Picks the screens from RectPairs and places the form. A single entry uses index 0 for both
    ''' screens. If RetryCount is 0, the current screen is entry 0; otherwise it is entry
    ''' RetryCount. RectPairs must not be empty.
    ''' </summary>
    Private Sub PositionWindow()
        ViewerState.ViewerWindowInstance.UpdateScreens()
        If ViewerState.RectPairs.Count <= 1 Then
            _leftScreen = ViewerState.RectPairs(0)
            _currentScreen = ViewerState.RectPairs(0)
        ElseIf ViewerState.RetryCount = 0 Then
            _leftScreen = ViewerState.RectPairs(ViewerState.ClickCount)
            _currentScreen = ViewerState.RectPairs(0)
        Else
            _leftScreen = ViewerState.RectPairs(ViewerState.ClickCount)
            _currentScreen = ViewerState.RectPairs(ViewerState.RetryCount)
        End If
        Dim comboOffset As Integer = 0
        ' With three or more entries the screen list is shown, so the form is raised by that
        ' combo's height.
        If ViewerState.RectPairs.Count >= 3 Then
            comboOffset = PrimaryImageCombo.Height
        End If
        ' Centres the form on the current screen, plus the SearchHits and SearchStart offsets.
        ' Example: a 1920×1080 screen at (0,0) with a 400×300 form and zero offsets gives
        ' (760,390).
        Dim x As Integer = CInt(_currentScreen.Area.Width / 2 - Me.Width / 2 + _currentScreen.Origin.X + ViewerState.SearchHits)
        Dim minY As Integer
        Dim y As Integer = CInt(_currentScreen.Area.Height / 2 - Me.Height / 2 + _currentScreen.Origin.Y + ViewerState.SearchStart - comboOffset)
        minY = _currentScreen.Origin.Y
        If y < minY Then
            y = minY
        End If
        ' A negative _clickCount docks the form to the top of the screen, a positive one to the
        ' bottom, and 0 keeps it centred but clamped at the top edge.
        If _clickCount < 0 Then
            y = _currentScreen.Origin.Y
        ElseIf _clickCount > 0 Then
            y = _currentScreen.Area.Height - Me.Height + _currentScreen.Origin.Y + ViewerState.SearchStart
        End If
        ' The auto-hide timer snaps the form back to these coordinates.
        DisplayWidth = x
        DisplayHeight = y
        Me.Location = New Point(x, y)
    End Sub

    Private Sub UpdateScale()
        ' Example: NextIndex 1920 with RepeatCount 1080 gives 1080/800 = 1.35.
        If ViewerState.NextIndex >= ViewerState.RepeatCount Then
            _scaleFactor = CSng(ViewerState.RepeatCount / 800)
        Else
            _scaleFactor = CSng(ViewerState.NextIndex / 1280 * 1.5)
        End If
    End Sub

    ''' <summary>
    ''' Glides the cursor in a straight line to 40,10 inside the form, sleeping 10 ms per step on
    ''' the calling thread. The step count is distance/1000*30: 2000 pixels gives 60 steps, about
    ''' 0.6 s. Short moves round to 0 and are forced to 1. The loop runs steps+1 times, so the last
    ''' point equals the target.
    ''' </summary>
    Public Sub MoveWindowSmoothly()
        Dim steps As Integer
        Dim startX As Integer = Cursor.Position.X
        Dim distance As Integer, targetX As Integer
        Dim startY As Integer = Cursor.Position.Y
        targetX = Location.X + 40
        Dim targetY As Integer = Location.Y + 10
        distance = Math.Abs(targetX - startX)
        steps = 80
        steps = CInt(distance / 1000 * 60 * 0.5)
        If steps = 0 Then
            steps = 1
        End If
        Dim px As Integer, py As Integer
        For i As Integer = 0 To steps
            px = CInt((targetX * i + startX * (steps - i)) / steps)
            py = CInt((targetY * i + startY * (steps - i)) / steps)
            ViewerState.MoveCursorTo(px, py)
            System.Threading.Thread.Sleep(10)
        Next
    End Sub

    Private Sub OnDockToggle(sender As Object, e As MouseEventArgs) Handles DockToggle.MouseDown
        ' The Static flag persists across presses and starts False. The first press docks the form
        ' to the bottom, and later presses alternate between bottom and top.
        Static docked As Boolean = False
        docked = Not docked
        If docked Then
            _clickCount = 1
        Else
            _clickCount = -1
        End If
        PositionWindow()
    End Sub

    Private Sub OnHomeClick(sender As Object, e As EventArgs) Handles HomeCheck.CheckedChanged
        Me.Hide()
        ViewerState.ColorPickerInstance.Show()
        ' The three tool buttons are hidden only while IsCursorLoading is set, before the picker
        ' view is initialised.
        If ViewerState.IsCursorLoading Then
            ViewerState.ColorPickerInstance.ToolButton1.Visible = False
            ViewerState.ColorPickerInstance.ToolButton2.Visible = False
            ViewerState.ColorPickerInstance.ToolButton3.Visible = False
        End If
        ViewerState.ColorPickerInstance.InitializeView()
        Me.Close()
    End Sub

    Private Sub FillScreenList()
        ' The list is rebuilt only with more than two entries in RectPairs; otherwise the existing
        ' items stay. Entry i is labelled i+1, so the combo index equals the RectPairs index that
        ' OnScreenSelected uses.
        If ViewerState.RectPairs.Count <= 2 Then Exit Sub
        PrimaryImageCombo.Items.Clear()
        PrimaryImageCombo.Items.Add("メイン ディスプレイ#1に画像表示")
        For i As Integer = 1 To ViewerState.RectPairs.Count - 1
            PrimaryImageCombo.Items.Add("サブ　ディスプレイ #" & CStr(i + 1) & "に画像表示")
        Next
    End Sub
End Class
