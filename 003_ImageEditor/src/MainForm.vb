Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ' No control of these names exists: ApplyHalfRatioPreset, ApplyWideRatioPreset and
    ' PromptImageSize stay callable (PromptImageSize is called by the size box).
    Friend WithEvents BT_500 As System.Windows.Forms.Button
    Friend WithEvents BT_1000 As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The finish button of the text dialog, handed on by the dialog when it opens.
    ''' </summary>
    Friend WithEvents FinishTextButton As System.Windows.Forms.Button

    ''' <summary>
    ''' A file given on the command line (the viewer's 半透明貼付 menu, a drop on the shortcut) is
    ''' loaded at once as background and overlay, without the questions. Other arguments are ignored.
    ''' </summary>
    Private Sub Form_Load_Default(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If My.Application.CommandLineArgs.Count = 0 Then Exit Sub
        Dim filePath As String = My.Application.CommandLineArgs(0)
        Dim ext As String = System.IO.Path.GetExtension(filePath).ToLower
        If ImageFilterPattern.ToLower.Split(";"c).Contains("*" & ext) = False Then Exit Sub
        If System.IO.File.Exists(filePath) = False Then Exit Sub
        _autoLoadPath = filePath
        _isAutoLoad = True
        _skipLoadQuestion = True
        OpenFullImage(sender, e)
        OpenImage(sender, e)
    End Sub

    Private Sub Initial_Add_Color()
        ' The 加算 swatch and the three colour-row swatches show the start matrix.
        UpdateColorLabels()
    End Sub

    Private Sub max_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The blur takes its centre (maximum) and edge alphas from their bars.
        _blendStart = ScrollBarEight.Value
        _blendEnd = ScrollBarSeven.Value
    End Sub

    Private Sub Set_CGLayer_Enabled()
        ' The overlay layer is painted from the start, not only once the mouse has entered the box.
        IsPanelActive = True
        PreviewPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the overlay's size and centre in background pixels, and its angle, in the 素材 label.
    ''' </summary>
    Private Sub J_Length_Temp()
        Dim x1, y1, x2, y2, cx, cy As Single
        MapToScreen(_centerX - _halfWidth, _centerY - _halfHeight, x1, y1)
        MapToScreen(_centerX + _halfWidth, _centerY + _halfHeight, x2, y2)
        MapToScreen(_centerX, _centerY, cx, cy)
        InfoLabel6.Text = "素材 ( " & Int(Math.Abs(x2 - x1)) & " × " & Int(Math.Abs(y2 - y1)) & " ) 中心 ( " & Int(cx) & " , " & Int(cy) & " ) " & Format(_rotationAngle, "0.0") & "°"
    End Sub

    Private Sub UpdateTextPosition()
        J_Length_Temp()
    End Sub

    ''' <summary>
    ''' In the coarse mode (粗, light green) a dragged point moves in 5-pixel steps, as the angle
    ''' moves in 5 degree steps.
    ''' </summary>
    Private Sub Real_MouseXY(ByRef x As Single, ByRef y As Single)
        If _isHighlighted = True Then
            x = Int(x / 5) * 5
            y = Int(y / 5) * 5
        End If
    End Sub

    Private Sub OnCoarseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClickLabel1.Click
        _isHighlighted = Not _isHighlighted
        OnToggleTwoClick(sender, e)
        If MenuSelection = 6 AndAlso EditStep = 2 Then
            AdvanceStep()
            RefreshGuide()
        End If
    End Sub

    ''' <summary>
    ''' The marked area of the background is taken again for the current canvas and box, then the
    ''' box is drawn.
    ''' </summary>
    Private Sub UpdatePreview()
        MapToImage(0, 0, AnchorX, AnchorY)
        MapToImage(_previewBitmap.Width, _previewBitmap.Height, ScaledOffsetX, ScaledOffsetY)
        J_Length_Temp()
        PreviewPictureBox.Refresh()
    End Sub

    Private Sub RedrawAll()
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Crops the overlay again from the image it was loaded from (SavedSnapshot), through the crop
    ''' dialog, which leaves the crop in _cachedImage and its place in the limits.
    ''' </summary>
    Private Sub OnRecropClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton20.Click
        Dim dialog As New CropDialog
        _cachedImage = CType(EditedImage.Clone, Bitmap)
        dialog.SourceImage = CType(SavedSnapshot.Clone, Bitmap)
        dialog.ShowDialog()
        dialog.Dispose()
        EditedImage = CType(_cachedImage.Clone, Bitmap)
        _baseImage = CType(EditedImage.Clone, Bitmap)
        KeepOverlaySize()
        J_Length_Temp()
        PreviewPictureBox.Refresh()
        If MenuSelection = 5 AndAlso BlurLevel = 2 Then
            AdvanceStep()
            RefreshGuide()
        ElseIf MenuSelection = 6 AndAlso EditStep = 3 Then
            AdvanceStep()
            RefreshGuide()
        End If
    End Sub

    ''' <summary>
    ''' After a crop the overlay keeps its place and its size: the new image is fitted from the
    ''' overlay's corner, as a scaling drag fits it, since after a move the last press point is the
    ''' centre itself.
    ''' </summary>
    Private Sub KeepOverlaySize()
        Dim reach As Single = If(_fitToWindow, 1, ScaleFactor)
        _quarterWidth = _centerX + _halfWidth * reach
        _quarterHeight = _centerY + _halfHeight * reach
        UpdateHalfExtents()
    End Sub

    Private Sub OnSquareClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton23.Click
        CropToSquare()
        KeepOverlaySize()
        J_Length_Temp()
        PreviewPictureBox.Refresh()
        If MenuSelection = 6 AndAlso EditStep = 4 Then
            AdvanceStep()
            RefreshGuide()
        End If
    End Sub

    ''' <summary>
    ''' The guide of MenuSelection 7, by ToolState: part of the background keeps its colours while
    ''' the rest is recoloured. Same pattern as ShowColorGuide.
    ''' </summary>
    Public Sub ShowToolGuide()
        Dim px = 6
        Dim py = 6
        Select Case ToolState
            Case 0
                ShowFrame(InfoLabel5, ActionButton6, px, py)
                LabelEleven.Text = "'全体読込'ボタンをクリックして背景の元となる全体画像を読み込みます"
            Case 1
                MainTabControl.SelectedIndex = 4
                ShowFrame(LabelFourteen, ButtonSix, px, py)
                LabelEleven.Text = "'全体'タブの'書き込み画像に全体画像を'ボタンをクリックして書き込み画像に全体画像をコピーします"
            Case 2
                MainTabControl.SelectedIndex = 3
                ShowFrame(LabelFifteen, LabelSeven, px, py)
                LabelEleven.Text = "'色合'タブの'色合い比較'をクリックして'色合い調整'画面を開きます"
            Case 3
                LabelEleven.Text = "'色合い調整'画面で色合いを変更してから画面を閉じます"
            Case 4
                MainTabControl.SelectedIndex = 4
                ShowFrame(LabelFourteen, ButtonFive, px, py)
                LabelEleven.Text = "'全体'タブの'全体画像の色合い変更'ボタンをクリックして全体画像の色を変更します"
            Case 5
                MainTabControl.SelectedIndex = 3
                ShowFrame(LabelFifteen, LabelSix, px, py)
                LabelEleven.Text = "'色合'タブの'色ﾘｾｯﾄ'をクリックして書き込み画像の色合いを元に戻します"
            Case 6
                MainTabControl.SelectedIndex = 1
                ShowFrame(LabelThirteen, ActionButton15, px, py)
                LabelEleven.Text = "'切り抜き'タブの'ぼかし'ボタンをクリックして書き込む画像をぼかします"
            Case 7
                MainTabControl.SelectedIndex = 4
                ShowFrame(LabelFourteen, ButtonSeven, px, py)
                LabelEleven.Text = "'全体'タブの'切り抜き位置に移動'ボタンをクリックして書き込む画像を元の位置に重ねます"
            Case 8
                ShowFrame(InfoLabel5, ActionButton4, px, py)
                LabelEleven.Text = "'書き込み'ボタンをクリックして全体画像に書き込みます"
            Case 9
                ShowFrame(InfoLabel5, ActionButton7, px, py)
                LabelEleven.Text = "'全体保存'ボタンをクリックして全体画像を名前を付けて保存します"
            Case 10
                InfoLabel5.Visible = True
                InfoLabel5.Top = 0
                InfoLabel5.Left = 0
                InfoLabel5.Width = 1
                InfoLabel5.Height = 1
                LabelEleven.Text = "一通りの処理は終了しました"
        End Select
    End Sub

    Private Sub ShowFrame(ByVal frame As Label, ByVal target As Control, ByVal px As Integer, ByVal py As Integer)
        frame.Visible = True
        frame.Top = target.Top - py
        frame.Left = target.Left - px
        frame.Width = target.Width + px * 2
        frame.Height = target.Height + py * 2
    End Sub

End Class
