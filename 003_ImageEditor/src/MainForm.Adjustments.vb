' Colour-matrix adjustments, preview rendering and editing-tool handlers for the main form. The
' shared _colorMatrix holds a colour offset row and a 3x3 RGB block. UpdateColorLabels paints
' swatch labels from it, SyncAdjustmentDialog copies it onto the adjustment dialog's bars and
' opens that dialog modally, and RenderFilteredImage and ApplyFilterToSource draw an image through
' the same matrix with an alpha scale taken from _alphaValue. Other handlers rebuild the working
' bitmaps, crop limits and the centre and half-extent fields that place the preview and text, pick
' colours and open the text editor. Many handlers end by testing MenuSelection against a per-menu
' counter and call AdvanceStep and RefreshGuide when that counter holds a given value.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles four matrix rows in turn: the offset row 4, then rows 0, 1 and 2. Each row's three
    ''' entries are scaled by 255 into Integers, which rounds half to even, so 0.5 becomes 128. They
    ''' form the swatch background, and each channel shifted by 128 gives the text colour.
    ''' Color.FromArgb throws for a component outside 0..255, so every shown entry must lie between
    ''' 0 and 1.
    ''' </summary>
    Public Sub UpdateColorLabels()
        Dim ampR, ampG, ampB As Integer, nowC, nowC2 As Color
        Dim ampR2, ampG2, ampB2 As Integer
        'フォント色
        ampR = _colorMatrix.Matrix40 * 255
        ampG = _colorMatrix.Matrix41 * 255
        ampB = _colorMatrix.Matrix42 * 255
        ' Adding 128 and wrapping puts the text half the range away in each channel so it
        ' contrasts with the background. For example, 200 becomes 72 and 30 becomes 158.
        ampR2 = (ampR + 128) Mod 256
        ampG2 = (ampG + 128) Mod 256
        ampB2 = (ampB + 128) Mod 256
        nowC = Color.FromArgb(ampR, ampG, ampB)
        nowC2 = Color.FromArgb(ampR2, ampG2, ampB2)
        ' With all three at 0 the shifted colour would be grey (128,128,128) on black, so white is
        ' used instead.
        If ampR + ampG + ampB = 0 Then nowC2 = Color.White
        ClickLabel2.BackColor = nowC
        ClickLabel2.ForeColor = nowC2
        ' The dialog's labels are only kept in step while _applyingChanges is set, which
        ' SyncAdjustmentDialog does just before showing the dialog.
        If _applyingChanges = True Then   '拡張編集モードの時
            Viewer.Services.AppState.Workspace.AdjustmentDialog.OffsetColorLabel.BackColor = nowC
            Viewer.Services.AppState.Workspace.AdjustmentDialog.OffsetColorLabel.ForeColor = nowC2
        End If
        '2
        ampR = _colorMatrix.Matrix00 * 255
        ampG = _colorMatrix.Matrix01 * 255
        ampB = _colorMatrix.Matrix02 * 255
        ampR2 = (ampR + 128) Mod 256
        ampG2 = (ampG + 128) Mod 256
        ampB2 = (ampB + 128) Mod 256
        nowC = Color.FromArgb(ampR, ampG, ampB)
        nowC2 = Color.FromArgb(ampR2, ampG2, ampB2)
        ' Multiplying by 0 drops red from the test, so white text is chosen whenever green and
        ' blue are 0, whatever red is. For example, row 1,0,0 gives a red swatch with white text
        ' instead of (127,128,128).
        If ampR * 0 + ampG + ampB = 0 Then nowC2 = Color.White
        ClickLabel4.BackColor = nowC
        ClickLabel4.ForeColor = nowC2
        If _applyingChanges = True Then   '拡張編集モードの時
            Viewer.Services.AppState.Workspace.AdjustmentDialog.RedColorLabel.BackColor = nowC
            Viewer.Services.AppState.Workspace.AdjustmentDialog.RedColorLabel.ForeColor = nowC2
        End If
        '3
        ampR = _colorMatrix.Matrix10 * 255
        ampG = _colorMatrix.Matrix11 * 255
        ampB = _colorMatrix.Matrix12 * 255
        ampR2 = (ampR + 128) Mod 256
        ampG2 = (ampG + 128) Mod 256
        ampB2 = (ampB + 128) Mod 256
        nowC = Color.FromArgb(ampR, ampG, ampB)
        nowC2 = Color.FromArgb(ampR2, ampG2, ampB2)
        ' Here the green term is dropped, so only red and blue decide the white text.
        If ampR + ampG * 0 + ampB = 0 Then nowC2 = Color.White
        ClickLabel3.BackColor = nowC
        ClickLabel3.ForeColor = nowC2
        If _applyingChanges = True Then   '拡張編集モードの時
            Viewer.Services.AppState.Workspace.AdjustmentDialog.GreenColorLabel.BackColor = nowC
            Viewer.Services.AppState.Workspace.AdjustmentDialog.GreenColorLabel.ForeColor = nowC2
        End If
        '4
        ampR = _colorMatrix.Matrix20 * 255
        ampG = _colorMatrix.Matrix21 * 255
        ampB = _colorMatrix.Matrix22 * 255
        ampR2 = (ampR + 128) Mod 256
        ampG2 = (ampG + 128) Mod 256
        ampB2 = (ampB + 128) Mod 256
        nowC = Color.FromArgb(ampR, ampG, ampB)
        nowC2 = Color.FromArgb(ampR2, ampG2, ampB2)
        ' Here the blue term is dropped, so only red and green decide the white text.
        If ampR + ampG + ampB * 0 = 0 Then nowC2 = Color.White
        LabelTwo.BackColor = nowC
        LabelTwo.ForeColor = nowC2
        If _applyingChanges = True Then   '拡張編集モードの時
            Viewer.Services.AppState.Workspace.AdjustmentDialog.BlueColorLabel.BackColor = nowC
            Viewer.Services.AppState.Workspace.AdjustmentDialog.BlueColorLabel.ForeColor = nowC2
        End If
        ' The filtered image is rebuilt only in dialog mode, so swatch updates made from the main
        ' form alone don't rerender.
        If _applyingChanges = True Then   '拡張編集モードの時
            RenderFilteredImage()
        End If
    End Sub

    Private Sub OnApplyClicked(ByVal sender As Object, ByVal e As EventArgs) Handles LabelSeven.Click
        ' The handler does nothing while _applyingChanges is True.
        If _applyingChanges = True Then Exit Sub
        ' For menu 7 the guide step advances before the dialog opens. For menus 4, 5 and 6 the
        ' check waits until the dialog has closed.
        If MenuSelection = 7 Then
            If ToolState = 2 Then
                AdvanceStep()
                RefreshGuide()
            End If
        End If
        ' RefreshTimer is stopped for the whole modal dialog and restarted once
        ' SyncAdjustmentDialog returns.
        RefreshTimer.Enabled = False
        Dim form8 As New ApplyProgressDialog
        SyncAdjustmentDialog()
        form8.Dispose()
        RefreshTimer.Enabled = True
        PreviewPictureBox.Refresh()
        ' These checks run after ShowDialog returns, so the step only advances once the user has
        ' closed the adjustment dialog.
        If MenuSelection = 4 Then
            If SharpenLevel = 2 Then
                AdvanceStep()
                RefreshGuide()
            End If
        ElseIf MenuSelection = 5 Then
            If BlurLevel = 3 Then
                AdvanceStep()
                RefreshGuide()
            End If
        ElseIf MenuSelection = 6 Then
            If EditStep = 6 Then
                AdvanceStep()
                RefreshGuide()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renders the preview first, then loads each dialog bar with its matrix entry times 100, so
    ''' 0.75 becomes 75. The order of the bar names matches the matrix rows used by
    ''' UpdateColorLabels.
    ''' </summary>
    Private Sub SyncAdjustmentDialog()
        RenderFilteredImage()
        Viewer.Services.AppState.Workspace.AdjustmentDialog.OffsetRBar.Value = _colorMatrix.Matrix40 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.OffsetGBar.Value = _colorMatrix.Matrix41 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.OffsetBBar.Value = _colorMatrix.Matrix42 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.RedRBar.Value = _colorMatrix.Matrix00 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.RedGBar.Value = _colorMatrix.Matrix01 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.RedBBar.Value = _colorMatrix.Matrix02 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.GreenRBar.Value = _colorMatrix.Matrix10 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.GreenGBar.Value = _colorMatrix.Matrix11 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.GreenBBar.Value = _colorMatrix.Matrix12 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.BlueRBar.Value = _colorMatrix.Matrix20 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.BlueGBar.Value = _colorMatrix.Matrix21 * 100
        Viewer.Services.AppState.Workspace.AdjustmentDialog.BlueBBar.Value = _colorMatrix.Matrix22 * 100
        ' The flag is set only after all bars are loaded. Anything running during those loads
        ' therefore still sees the previous value, while UpdateColorLabels calls made during the
        ' dialog mirror swatches and rerender.
        _applyingChanges = True
        ' ShowDialog blocks here until the dialog closes, and control then returns to
        ' OnApplyClicked.
        Viewer.Services.AppState.Workspace.AdjustmentDialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Draws EditedImage into a new bitmap of the same size through a ColorMatrix copied from
    ''' _colorMatrix. The alpha scale is _alphaValue/255, so 128 gives about 0.502 opacity.
    ''' </summary>
    Private Sub RenderFilteredImage()
        ' The previous bitmap is held so it can be disposed only after _filteredImage points at
        ' the replacement.
        Dim oldFiltered As Image = _filteredImage
        _filteredImage = New Bitmap(EditedImage.Width, EditedImage.Height)
        Dim g As Graphics = Graphics.FromImage(_filteredImage)
        ' A new ColorMatrix starts as the identity. Only the offsets, the RGB block and the alpha
        ' scale are overwritten, so the colour channels don't feed alpha and alpha doesn't feed
        ' colour.
        Dim cm As New Imaging.ColorMatrix
        cm.Matrix40 = _colorMatrix.Matrix40
        cm.Matrix41 = _colorMatrix.Matrix41
        cm.Matrix42 = _colorMatrix.Matrix42
        cm.Matrix00 = _colorMatrix.Matrix00
        cm.Matrix01 = _colorMatrix.Matrix01
        cm.Matrix02 = _colorMatrix.Matrix02
        cm.Matrix10 = _colorMatrix.Matrix10
        cm.Matrix11 = _colorMatrix.Matrix11
        cm.Matrix12 = _colorMatrix.Matrix12
        cm.Matrix20 = _colorMatrix.Matrix20
        cm.Matrix21 = _colorMatrix.Matrix21
        cm.Matrix22 = _colorMatrix.Matrix22
        cm.Matrix33 = _alphaValue / 255
        Dim attr As New Imaging.ImageAttributes()
        attr.SetColorMatrix(cm)
        Dim x1, y1, x2, y2 As Single
        Dim width, height As Integer
        Dim destRect As Rectangle
        width = EditedImage.Width
        height = EditedImage.Height
        destRect = New Rectangle(0, 0, width, height)
        x1 = _centerX * 0 - _halfWidth
        y1 = _centerY * 0 - _halfHeight
        x2 = _halfWidth * 2
        y2 = _halfHeight * 2
        destRect = New Rectangle(0, 0, width, height)
        ' The source and destination rectangles are both the full image size, so only colour and
        ' alpha change, with no scaling or shift.
        g.DrawImage(EditedImage, destRect, 0, 0, width, height, GraphicsUnit.Pixel, attr)
        g.Dispose()
        attr.Dispose()
        Viewer.Services.AppState.Workspace.AdjustmentDialog.PreviewPictureBox.Image = EditedImage
        ' Nothing happens on the first call, when there is no earlier bitmap.
        If oldFiltered IsNot Nothing Then oldFiltered.Dispose()
        Viewer.Services.AppState.Workspace.AdjustmentDialog.RefreshPreview()
    End Sub

    ''' <summary>
    ''' Starts from the midpoint of PreviewPictureBox (a 400x300 box gives 200,150) and passes it
    ''' with the crop origin to MapToScreen. It then copies the quarter fields into the centre
    ''' before moving the text and repainting.
    ''' </summary>
    Private Sub OnRecenterClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOne.Click                '100（260210）
        _quarterWidth = PreviewPictureBox.Width / 2
        _quarterHeight = PreviewPictureBox.Height / 2
        MapToScreen(_quarterWidth, _quarterHeight, _cropLeft, _cropTop)
        _centerX = _quarterWidth
        _centerY = _quarterHeight
        UpdateTextPosition()
        PreviewPictureBox.Refresh()
    End Sub

    Private Sub OnFitImageToCanvas(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTwo.Click
        ' Rotation is reset and the centre restored first, so the fit below starts from an
        ' unrotated, centred state.
        OnRotationResetClick(sender, e)
        OnRecenterClick(sender, e)
        Dim bx, by2 As Single, savedIsLoaded, savedFitToWindow As Boolean
        Dim imgRatio, boxRatio As Single
        bx = _previewBitmap.Width / PreviewPictureBox.Width
        by2 = _previewBitmap.Height / PreviewPictureBox.Height
        imgRatio = _previewBitmap.Width / _previewBitmap.Height
        boxRatio = PreviewPictureBox.Width / PreviewPictureBox.Height
        ' When the image is at least as wide as the box, the width fills the box. _quarterHeight
        ' is then the box centre plus half the scaled image height. For a 400x300 box and an
        ' 800x400 image (ratio 2) this gives 150 + 100 = 250. Either branch leaves the quarter
        ' fields at the bottom-right corner of the image fitted and centred in the box.
        If imgRatio >= boxRatio Then
            _quarterWidth = PreviewPictureBox.Width
            _quarterHeight = PreviewPictureBox.Height / 2 * 1 + 1 / imgRatio * PreviewPictureBox.Width / 2
            _quarterWidth = PreviewPictureBox.Width
            _quarterHeight = PreviewPictureBox.Height / 2 * 1 + 1 / imgRatio * PreviewPictureBox.Width / 2
        Else
            ' For a taller image the height fills the box. For a 300-high, 400-wide box and a
            ' ratio of 0.5, _quarterWidth is 200 + 75 = 275.
            _quarterHeight = PreviewPictureBox.Height
            _quarterWidth = PreviewPictureBox.Width / 2 * 1 + 1 * imgRatio * PreviewPictureBox.Height / 2
        End If
        ' _isLoaded and _fitToWindow are forced only for UpdateHalfExtents, the repaint and the
        ' text move, then restored, so the caller's modes survive.
        savedIsLoaded = _isLoaded
        savedFitToWindow = _fitToWindow
        _isLoaded = False
        _fitToWindow = True                 '左セット
        UpdateHalfExtents()
        PreviewPictureBox.Refresh()             '下2行右回転用
        UpdateTextPosition()                      '文字移動
        _isLoaded = savedIsLoaded
        _fitToWindow = savedFitToWindow
    End Sub

    ''' <summary>
    ''' Scrolling only records the value and clears _hasBlended. The commit waits until the pointer
    ''' leaves the bar, so one drag gives one OnCommitClick.
    ''' </summary>
    Private Sub OnBrightnessScrolled(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles ScrollBarEight.Scroll         '160
        _hasBlended = False
        _blendStart = ScrollBarEight.Value
    End Sub

    ''' <summary>
    ''' The same applies to the end value: it is recorded here and committed on MouseLeave.
    ''' </summary>
    Private Sub OnContrastScrolled(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles ScrollBarSeven.Scroll         '160
        _hasBlended = False
        _blendEnd = ScrollBarSeven.Value
    End Sub

    Private Sub OnBrightnessChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ScrollBarEight.MouseLeave         '160
        ' After any scroll this flag is False, so leaving the bar commits. While it is True,
        ' leaving does nothing.
        If _hasBlended = True Then Exit Sub
        OnCommitClick(sender, e)
    End Sub

    Private Sub OnContrastChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ScrollBarSeven.MouseLeave         '160
        ' This mirrors the brightness bar: the commit happens only when _hasBlended is False.
        If _hasBlended = True Then Exit Sub
        OnCommitClick(sender, e)
    End Sub

    ''' <summary>
    ''' The clear button rebuilds EditedImage, SavedSnapshot, WorkingCopy, _cachedImage and
    ''' _baseImage as separate clones of _previewBitmap. It then sets the crop limits to the whole
    ''' image, recentres and resets rotation.
    ''' </summary>
    Private Sub InitializeWorkingImages(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSix.Click 'クリアボタン
        ' This flag makes the RunRotationAnimation call below skip its spin. That method clears
        ' the flag again.
        _isEraseMode = True
        EditedImage = CType(_previewBitmap.Clone, Bitmap)
        SavedSnapshot = CType(EditedImage.Clone, Bitmap)
        WorkingCopy = CType(EditedImage.Clone, Bitmap)
        ' The limits are inclusive pixel indices, so a 640x480 image gives 0..639 and 0..479.
        RightLimitX = Int(EditedImage.Width) - 1
        BottomLimitY = Int(EditedImage.Height) - 1
        LeftLimitX = Int(EditedImage.Width) * 0
        SelectionTop = Int(EditedImage.Height) * 0
        _cachedImage = CType(EditedImage.Clone, Bitmap)
        EditedImage = CType(_cachedImage.Clone, Bitmap)
        _baseImage = CType(EditedImage.Clone, Bitmap)
        _centerX = PreviewPictureBox.Width / 2
        _centerY = PreviewPictureBox.Height / 2
        UpdateHalfExtents()
        UpdateTextPosition()
        _rotationAngle = 0
        ' With the "000.0" format an angle of 0 shows as "回転 000.0°".
        ActionButton12.Text = "回転 " & Format(_rotationAngle, "000.0") & "°"
        UpdateTextPosition()
        ' The ButtonSeven handler is reused here to recompute centre and half extents from the
        ' limits just set.
        RunRotationAnimation(sender, e)
        ButtonSeven.Enabled = True
        ' With this False, OpenTextEditor asks for confirmation before erasing the drawing the
        ' next time it runs.
        _canEditText = False
        ButtonEleven.Enabled = False
        ButtonTwelve.Enabled = False
        ButtonEleven.BackColor = DefaultBackColor
        ButtonEleven.ForeColor = DefaultForeColor
        ButtonTwelve.BackColor = DefaultBackColor
        ButtonTwelve.ForeColor = DefaultForeColor
        _currentTitle = _defaultText
        Viewer.Services.AppState.AppSoundPlayer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
        ' Guide checks: SharpenLevel 1 on menu 4, BlurLevel 1 on menu 5 and ToolState 1 on menu 7
        ' each move the guide on.
        If MenuSelection = 4 Then                                          '50upd2La
            If SharpenLevel = 1 Then
                AdvanceStep()
                RefreshGuide()
            End If
        ElseIf MenuSelection = 5 Then
            If BlurLevel = 1 Then
                AdvanceStep()
                RefreshGuide()
            End If
        ElseIf MenuSelection = 7 Then
            If ToolState = 1 Then
                AdvanceStep()
                RefreshGuide()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws _previewBitmap back onto itself through the current matrix and alpha scale, so the
    ''' adjustment becomes part of the source image.
    ''' </summary>
    Private Sub ApplyFilterToSource(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFive.Click 'ふちなし設定変更ボタン
        Dim g As Graphics = Graphics.FromImage(_previewBitmap)
        Dim cm As New Imaging.ColorMatrix
        cm.Matrix40 = _colorMatrix.Matrix40
        cm.Matrix41 = _colorMatrix.Matrix41
        cm.Matrix42 = _colorMatrix.Matrix42
        cm.Matrix00 = _colorMatrix.Matrix00
        cm.Matrix01 = _colorMatrix.Matrix01
        cm.Matrix02 = _colorMatrix.Matrix02
        cm.Matrix10 = _colorMatrix.Matrix10
        cm.Matrix11 = _colorMatrix.Matrix11
        cm.Matrix12 = _colorMatrix.Matrix12
        cm.Matrix20 = _colorMatrix.Matrix20
        cm.Matrix21 = _colorMatrix.Matrix21
        cm.Matrix22 = _colorMatrix.Matrix22
        cm.Matrix33 = _alphaValue / 255
        Dim attr As New Imaging.ImageAttributes()
        attr.SetColorMatrix(cm)
        Dim width, height As Integer
        Dim destRect As Rectangle
        width = _previewBitmap.Width
        height = _previewBitmap.Height
        destRect = New Rectangle(0, 0, width, height)
        g.DrawImage(_previewBitmap, destRect, 0, 0, width, height, GraphicsUnit.Pixel, attr)
        g.ResetTransform()
        g.Dispose()
        attr.Dispose()
        ' The snapshot is taken after the draw, so it holds the adjusted pixels.
        SaveUndoSnapshot()
        UpdateTextPosition()
        PreviewPictureBox.Refresh()

        Viewer.Services.AppState.AppSoundPlayer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
        If MenuSelection = 4 Then                                          '50upd2La
            If SharpenLevel = 3 Then
                AdvanceStep()
                RefreshGuide()
            End If
        ElseIf MenuSelection = 7 Then
            If ToolState = 4 Then
                AdvanceStep()
                RefreshGuide()
            End If
        End If
        ' The pending flag is cleared last, after the sound and the guide checks.
        _filterPending = False
    End Sub

    ''' <summary>
    ''' Maps the crop rectangle's top-left and centre through MapToImage. The mapped centre becomes
    ''' the text centre, and the distance from the corner to the centre becomes the half extents.
    ''' </summary>
    Private Sub RunRotationAnimation(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSeven.Click 'クリア後画像をサイズ合わせて描画ボタン
        Dim cx, cy As Single
        Dim lux, luy As Single
        lux = LeftLimitX
        luy = SelectionTop
        ' One is added because the right and bottom limits are inclusive. Limits 0..639 and 0..479
        ' give a centre of 320,240.
        cx = (RightLimitX + LeftLimitX + 1) / 2
        cy = (BottomLimitY + SelectionTop + 1) / 2
        Dim tlx, tly As Single
        MapToImage(lux, luy, tlx, tly)
        Dim gx, gy As Single
        MapToImage(cx, cy, gx, gy)
        _centerX = gx
        _centerY = gy
        _halfWidth = gx - tlx + 0
        _halfHeight = gy - tly + 0
        _quarterWidth = gx
        _quarterHeight = gy
        _rotationAngle = 0
        ActionButton12.Text = "回転 " & Format(_rotationAngle, "000.0") & "°"
        UpdateTextPosition()
        PreviewPictureBox.Refresh()
        _hasSelection = True
        Viewer.Services.AppState.AppSoundPlayer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
        ' When not called from the clear button, the text spins through 360, 300 ... 0, which is
        ' seven frames. DoEvents lets each repaint show, but it also dispatches other queued
        ' events, so other handlers can run mid-spin.
        If _isEraseMode = False Then                                                                                  ' 0で呼ばれたとき以外は、クリアボタン押下時と同じ
            For jc As Integer = 360 To 0 Step -60
                _rotationAngle = jc
                PreviewPictureBox.Refresh()
                System.Windows.Forms.Application.DoEvents()
            Next
        End If
        ' The flag is cleared so that only the clear button's own call skips the animation.
        _isEraseMode = False
        ' Guide checks: BlurLevel 5 on menu 5 and ToolState 7 on menu 7.
        If MenuSelection = 5 Then                                          '50upd2La
            If BlurLevel = 5 Then
                AdvanceStep()
                RefreshGuide()
            End If
        ElseIf MenuSelection = 7 Then
            If ToolState = 7 Then
                AdvanceStep()
                RefreshGuide()
            End If
        End If
    End Sub

    Private Sub ToggleMarkerA(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonEight.Click 'フォント大小色変更ボタン
        ' Toggles the mode and shows it by colouring the button yellow while on, then commits
        ' straight away.
        _isSymmetric = Not _isSymmetric
        If _isSymmetric = True Then
            ButtonEight.BackColor = Color.Yellow
        Else
            ButtonEight.BackColor = DefaultBackColor
        End If
        OnCommitClick(sender, e)
    End Sub

    Private Sub ToggleColorPicker(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNine.Click 'フォント背景色変更ボタン
        ' Turning the mode on opens the colour dialog. Cancelling keeps the old _backgroundColor
        ' but leaves the mode on. The commit runs in every case.
        _colorPickerOn = Not _colorPickerOn
        If _colorPickerOn = True Then
            ButtonNine.BackColor = Color.Yellow
            If ColorDialogOne.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                _backgroundColor = ColorDialogOne.Color
            End If
        Else
            ButtonNine.BackColor = DefaultBackColor
        End If
        OnCommitClick(sender, e)
    End Sub

    Private Sub OpenTextEditor(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTen.Click 'フォント編集描画ボタン  クリア後消去
        ' The empty branch skips the question once text has been edited. Otherwise the user must
        ' confirm erasing the drawing, and No leaves everything unchanged.
        If _canEditText = True Then
        ElseIf MsgBox("書き込み画面を消去して文字を編集しますか？",
        MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        If MenuSelection = 2 Then
            If _textStep = 1 Then
                AdvanceStep()
                RefreshGuide()
            End If
        End If
        _isModified = False
        ' The timer is paused while the modal TextEditDialog is open.
        RefreshTimer.Enabled = False
        Dim form As New TextEditDialog                                       'フォームの作成
        form.ShowDialog()
        _canEditText = True                                               '一度文字入力を行ったことを表す
        ButtonEleven.Enabled = True
        ButtonTwelve.Enabled = True
        form.Dispose()
        ' After the editor closes, the snapshots are retaken from the new EditedImage. The limits
        ' are rounded down to a multiple of 4, so a width of 643 gives 639.
        SavedSnapshot = CType(EditedImage.Clone, Bitmap)
        WorkingCopy = CType(EditedImage.Clone, Bitmap)
        _baseImage = CType(EditedImage.Clone, Bitmap)
        RightLimitX = Int(EditedImage.Width / 4) * 4 - 1
        BottomLimitY = Int(EditedImage.Height / 4) * 4 - 1
        LeftLimitX = Int(EditedImage.Width / 4) * 0
        SelectionTop = Int(EditedImage.Height / 4) * 0
        ' _halfWidth reduces to a quarter of the box width, because the image width cancels (800
        ' gives 200). _halfHeight keeps the image aspect, so an 800 box with a 640x480 image gives
        ' 150.
        _halfWidth = PreviewPictureBox.Width / 4 * 1 * EditedImage.Width / EditedImage.Width          '移動できる量
        _halfHeight = PreviewPictureBox.Width / 4 * 1 * EditedImage.Height / EditedImage.Width         '高さも1/4にする
        ' Two quarters of the box is its midpoint, and the quarter fields start there too.
        _centerX = PreviewPictureBox.Width / 4 * 2
        _centerY = PreviewPictureBox.Height / 4 * 2
        _quarterWidth = _centerX
        _quarterHeight = _centerY
        ButtonEleven.BackColor = _primaryColor
        Dim r, g, b As Integer, nowC As Color
        ' Each channel is shifted by 192 and wrapped to give a readable button caption, so 255
        ' becomes 191 and 0 becomes 192.
        r = (_primaryColor.R + 128 + 64) Mod 256
        g = (_primaryColor.G + 128 + 64) Mod 256
        b = (_primaryColor.B + 128 + 64) Mod 256
        nowC = Color.FromArgb(r, g, b)
        ButtonEleven.ForeColor = nowC
        ButtonTwelve.BackColor = _gridColor
        r = (_gridColor.R + 128 + 64) Mod 256
        g = (_gridColor.G + 128 + 64) Mod 256
        b = (_gridColor.B + 128 + 64) Mod 256
        nowC = Color.FromArgb(r, g, b)
        ButtonTwelve.ForeColor = nowC
        ' ButtonSeven stays disabled until InitializeWorkingImages enables it again.
        ButtonSeven.Enabled = False
        _currentTitle = _defaultText
        PreviewPictureBox.Refresh()
        RefreshTimer.Enabled = True
    End Sub

    Private Sub OnPrimaryColorClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonEleven.Click 'フォント大小色変更　大
        Dim r, g, b As Integer, nowC As Color
        Dim photoBtnC As Color
        ' Cancelling leaves the colour, the text and the crop state untouched.
        If ColorDialogOne.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        photoBtnC = ColorDialogOne.Color
        _primaryColor = ColorDialogOne.Color
        _isModified = True
        ' _pasteLabel is loaded into TextInputForm before RenderText, so the text is redrawn in
        ' the new colour.
        Viewer.Services.AppState.Workspace.TextInputForm.InstructionTextBox.Text = _pasteLabel                           '260210
        Viewer.Services.AppState.Workspace.TextInputForm.RenderText()                                     'フォント編集でのみ使用
        ButtonEleven.BackColor = photoBtnC
        r = (_primaryColor.R + 128 + 64) Mod 256
        g = (_primaryColor.G + 128 + 64) Mod 256
        b = (_primaryColor.B + 128 + 64) Mod 256
        nowC = Color.FromArgb(r, g, b)
        ButtonEleven.ForeColor = nowC
        ' The empty Then branch does nothing when the limits already cover the full 4-aligned
        ' image. Otherwise it warns and restores the full limits and the centred placement. Here
        ' the half height is a quarter of the box height rather than derived from the image aspect
        ' as in OpenTextEditor.
        If RightLimitX = Int(EditedImage.Width / 4) * 4 - 1 And BottomLimitY = Int(EditedImage.Height / 4) * 4 - 1 And LeftLimitX = Int(EditedImage.Width / 4) * 0 And SelectionTop = Int(EditedImage.Height / 4) * 0 Then
        Else
            MsgBox("切り抜いた画像を元の大きさに戻します")
            RightLimitX = Int(EditedImage.Width / 4) * 4 - 1
            BottomLimitY = Int(EditedImage.Height / 4) * 4 - 1
            LeftLimitX = Int(EditedImage.Width / 4) * 0
            SelectionTop = Int(EditedImage.Height / 4) * 0
            _halfWidth = PreviewPictureBox.Width / 4 * 1          '移動できる量
            _halfHeight = PreviewPictureBox.Height / 4 * 1         '高さも1/4にする
            _centerX = PreviewPictureBox.Width / 4 * 2
            _centerY = PreviewPictureBox.Height / 4 * 2
            _quarterWidth = _centerX
            _quarterHeight = _centerY
        End If
        PreviewPictureBox.Refresh()
        ' The snapshots are retaken after any reset, so they match the current EditedImage.
        SavedSnapshot = CType(EditedImage.Clone, Bitmap)
        WorkingCopy = CType(EditedImage.Clone, Bitmap)
    End Sub

    Private Sub OnSecondaryColorClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTwelve.Click 'フォント大小色変更　小
        Dim r, g, b As Integer, nowC As Color
        Dim photoBtnC As Color
        If ColorDialogOne.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        photoBtnC = ColorDialogOne.Color
        ' This works like the primary colour, but it stores _gridColor and doesn't reload the
        ' instruction text before RenderText.
        _gridColor = ColorDialogOne.Color
        _isModified = True
        Viewer.Services.AppState.Workspace.TextInputForm.RenderText()                                  'フォント編集でのみ使用
        ButtonTwelve.BackColor = photoBtnC
        r = (_gridColor.R + 128 + 64) Mod 256
        g = (_gridColor.G + 128 + 64) Mod 256
        b = (_gridColor.B + 128 + 64) Mod 256
        nowC = Color.FromArgb(r, g, b)
        ButtonTwelve.ForeColor = nowC
        ' The same full-image test and reset as for the primary colour applies here.
        If RightLimitX = Int(EditedImage.Width / 4) * 4 - 1 And BottomLimitY = Int(EditedImage.Height / 4) * 4 - 1 And LeftLimitX = Int(EditedImage.Width / 4) * 0 And SelectionTop = Int(EditedImage.Height / 4) * 0 Then
        Else
            MsgBox("切り抜いた画像を元の大きさに戻します")
            RightLimitX = Int(EditedImage.Width / 4) * 4 - 1
            BottomLimitY = Int(EditedImage.Height / 4) * 4 - 1
            LeftLimitX = Int(EditedImage.Width / 4) * 0
            SelectionTop = Int(EditedImage.Height / 4) * 0
            _halfWidth = PreviewPictureBox.Width / 4 * 1
            _halfHeight = PreviewPictureBox.Height / 4 * 1
            _centerX = PreviewPictureBox.Width / 4 * 2
            _centerY = PreviewPictureBox.Height / 4 * 2
            _quarterWidth = _centerX
            _quarterHeight = _centerY
        End If
        PreviewPictureBox.Refresh()
        SavedSnapshot = CType(EditedImage.Clone, Bitmap)
        WorkingCopy = CType(EditedImage.Clone, Bitmap)
    End Sub

    Private Sub OnFinishTextClick(ByVal sender As Object, ByVal e As EventArgs) Handles FinishTextButton.Click 'フォント編集終了ボタン
        ' The guide step advances on every click, with no menu or counter check.
        AdvanceStep()
        RefreshGuide()
    End Sub
    Private Sub OnAlphaScrollLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ValueScrollBar1.MouseLeave    'ファイル位置描画  起動中
        ' Only on menu 1, once _alphaChanged has been set, does leaving the bar move ActiveTool
        ' from 4 to 5. Any other ActiveTool value is unaffected.
        If MenuSelection = 1 Then
            If _alphaChanged = True Then
                If ActiveTool = 4 Then
                    ActiveTool = 5
                    ShowCurrentStep()
                End If
            End If
        End If
    End Sub

    Private Sub OnNavigationClick(ByVal sender As Object, ByVal e As EventArgs) Handles LabelSeventeen.Click    'ナビゲーション移動ボタン
        ' Answering No keeps the current guide and counters.
        If MsgBox("ナビゲーションを変更しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        InfoLabel5.Visible = False
        InfoLabel7.Visible = False
        LabelTwelve.Visible = False
        LabelThirteen.Visible = False
        LabelFourteen.Visible = False
        LabelFifteen.Visible = False
        LabelSixteen.Visible = False
        ' The navigation dialog is skipped under auto-load. When shown, its EndButton is disabled
        ' so the dialog can't be ended from there.
        If _isAutoLoad = False Then
            Dim form2 As New NavigationDialog
            form2.EndButton.Enabled = False
            form2.ShowDialog()
            form2.Dispose()
        End If
        ' Every step counter is zeroed so the chosen guide restarts from its first step.
        ActionCount = 0
        _textStep = 0
        ContrastLevel = 0
        SharpenLevel = 0
        BlurLevel = 0
        EditStep = 0
        ToolState = 0
        ' Menu 1 resets its tool and shows the current step, and menu 0 shows the paused state.
        ' Any other menu refreshes the guide.
        Select Case MenuSelection
            Case 1
                ActiveTool = 0
                ShowCurrentStep()
            Case 0
                ShowNavigationPaused()
            Case Else
                RefreshGuide()
        End Select
        _blinkCount = 20
        _alphaChanged = False
    End Sub

    ''' <summary>
    ''' Restores the blend range to start 255 and end 0, the colour picker to off and the alpha to
    ''' full. The label then reads "透明度 100%". An alpha of 128 would read 50%, because Int truncates
    ''' 50.19. ScrollBar.Value throws outside Minimum..Maximum, so both bars and ValueScrollBar1
    ''' must accept 0..255.
    ''' </summary>
    Sub ResetControls()
        _blendStart = 255
        _blendEnd = 0
        ScrollBarEight.Value = _blendStart
        ScrollBarSeven.Value = _blendEnd
        _colorPickerOn = False
        ButtonNine.BackColor = DefaultBackColor
        _alphaValue = 255
        ValueScrollBar1.Value = _alphaValue
        InfoLabel4.Text = "透明度 " & Int(_alphaValue / 255 * 100) & "%"
    End Sub

    ''' <summary>
    ''' Measures "■" at 80 points on a scratch bitmap and sets FontScale to a fixed reference width
    ''' divided by the measured width. The screen-width factor is clamped to at least 1 (1920/1280
    ''' gives 1.5, and 1024 gives 1). Only FontScale leaves the method.
    ''' </summary>
    Private Sub ComputeFontScale()
        Dim blpb, blpa, blpe, blpf As Single
        Dim nowX
        nowX = Viewer.Services.AppState.AppSoundPlayer.Screen.Bounds.Width
        Dim bm As New Bitmap(96, 96)
        Dim g As Graphics = Graphics.FromImage(bm)
        ' MeasureString returns a SizeF, but it is held as Object, so .Width below is resolved
        ' late-bound.
        Dim rectF As Object = g.MeasureString("■", New Font(" ", 80))
        blpb = 156.3542
        blpa = 156.3542
        blpe = rectF.Width
        FontScale = blpa / blpe
        blpe = System.Windows.Forms.Control.DefaultFont.Size * FontScale
        blpf = nowX / 1280
        If blpf <= 1 Then blpf = 1
        blpe = System.Windows.Forms.Control.DefaultFont.Size * FontScale * blpf
    End Sub

    ''' <summary>
    ''' "-" means "leave unchanged", but only when both values of a pair are "-". A lone "-" goes
    ''' through Val and becomes 0. Numbers are scaled by ScaleFactor, so "120" at 1.5 gives 180.
    ''' </summary>
    Sub ApplyControlLayout(ByVal target As Object, ByVal leftText As String, ByVal topText As String, ByVal widthText As String, ByVal heightText As String, ByVal fontText1 As String, ByVal fontText2 As String, ByVal fontText3 As String)
        ' _sizeLabel resizes the form's client area instead of a control and then returns.
        If target.Equals(_sizeLabel) Then
            If widthText = "-" And heightText = "-" Then
            Else
                Dim clientWidth, clientHeight As Integer
                clientWidth = Val(widthText) * ScaleFactor
                clientHeight = Val(heightText) * ScaleFactor
                Me.ClientSize = New Size(clientWidth, clientHeight)
            End If
            Me.Refresh()
            Exit Sub
        ElseIf target.Equals(_debugLabel) Then
            Call CreateFont(fontText1, fontText2, fontText3, True)
            Exit Sub
        End If
        ' The target is an Object, so Location, Size and font are set late-bound and must exist on
        ' it at run time.
        With target
            If leftText = "-" And topText = "-" Then
            Else
                Dim scaledLeft, scaledTop As Integer
                scaledLeft = Val(leftText) * ScaleFactor
                scaledTop = Val(topText) * ScaleFactor
                .Location = New Point(scaledLeft, scaledTop)
            End If
            If widthText = "-" And heightText = "-" Then
            Else
                Dim scaledWidth, scaledHeight As Integer
                scaledWidth = Val(widthText) * ScaleFactor
                scaledHeight = Val(heightText) * ScaleFactor
                .Size = New Point(scaledWidth, scaledHeight)
            End If
            If fontText1 = "-" And fontText2 = "-" And fontText3 = "-" Then
            Else
                .font = CreateFont(fontText1, fontText2, fontText3, False)
            End If
        End With
    End Sub
End Class
