' Handles the canvas-size combo box, several toggle and action buttons, and the pixel operations
' that rebuild EditedImage from _baseImage: masking an ellipse, mirroring horizontally, and fading
' alpha from the center outward. Each pixel operation locks the bitmaps, copies Width*Height
' pixels into Integer arrays with Marshal.Copy, treating each Integer as one 32-bit ARGB pixel,
' rewrites EditedImage's array from the source array, and copies it back before unlocking. Both
' bitmaps must therefore match in size and use 4-byte pixels with rows that are exactly Width*4
' bytes. Several handlers advance a guided step sequence by checking MenuSelection and a per-menu
' step counter, then calling AdvanceStep and RefreshGuide.
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Partial Public Class MainForm
	Inherits Form

	'自己宣言変数


	Private Sub OnSizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionComboBox2.SelectedIndexChanged
		' Static locals keep their values between calls, so the handler does nothing on its first
		' run and reacts only from the second change onward.
		Static _isFirstRunCached As Boolean = True
		' True only while this handler sets SelectedIndex back itself, so the change event that
		' this raises returns at once.
		Static _isRestoringSize As Boolean = False

		Dim i1 As Integer
		Dim s0, s2 As String
		Dim r1, r2, i2 As Integer


		If _isFirstRunCached = True Then
			_isFirstRunCached = False
			Exit Sub
		End If
		If _isRestoringSize = True Then Exit Sub

		i1 = OptionComboBox2.SelectedIndex
		s2 = OptionComboBox2.SelectedItem

		' The " サイズ指定" item skips both the same-index and index-0 checks. It has no "×", so it
		' reaches the prompt-for-size path below.
		If s2 = " サイズ指定" Then
		ElseIf i1 = _lastSizeIndex Then
			Exit Sub
		ElseIf i1 = 0 Then
			' Index 0 is accepted silently only when _isFullClearAllowed is set; otherwise the
			' selection reverts to the last accepted index.
			If _isFullClearAllowed = True Then
				_lastSizeIndex = 0
				Exit Sub
			Else
				' Resetting SelectedIndex raises this handler again. That nested call leaves at
				' the _isRestoringSize check, so no dialog appears twice.
				_isRestoringSize = True
				OptionComboBox2.SelectedIndex = _lastSizeIndex
				_isRestoringSize = False
				Exit Sub
			End If
		End If

		' Finds the first "×" in the item text. i2 ends as the number of characters before it, or
		' 0 when there is none, and setting i to Len(s2) ends the loop after the first match.
		i2 = 0
		For i = 1 To Len(s2)
			s0 = Mid(s2, i, 1)
			If s0 = "×" Then
				i2 = i - 1
				i = Len(s2)
			End If
		Next i

		ActionButton6.Focus()


		' Items without "×" let the user type a size through PromptImageSize, but only after
		' confirming that the whole image is cleared.
		If i2 = 0 Then
			If (MsgBox("全体の画像をクリアしてから、サイズを入力して変更しますか？", MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
				OptionComboBox1.SelectedIndex = 0
				PromptImageSize(sender, e)
				_lastSizeIndex = i1
			Else
				OptionComboBox2.SelectedIndex = _lastSizeIndex
				Exit Sub
			End If
		Else
			' Splits around the "×". For "640×480", i2 = 3, so r1 = Val("640") = 640 and r2 =
			' Val(Mid(s2, 5, 4)) = 480.
			r1 = Val(Mid(s2, 1, i2))
			r2 = Val(Mid(s2, i2 + 2, Len(s2) - i2))
			If (MsgBox("全体の画像をクリアして " & r1 & " × " & r2 & "ピクセルのサイズに変更しますか？", MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
				OptionComboBox1.SelectedIndex = 0
				_imageWidth = r1
				_imageHeight = r2
				_lastSizeIndex = i1
				CreateCanvas()
				PreviewPictureBox.Image = _previewBitmap
			Else
				_isRestoringSize = True
				OptionComboBox2.SelectedIndex = _lastSizeIndex
				_isRestoringSize = False
				Exit Sub
			End If
		End If

		' Yes means white and No means transparent. CreateCanvas runs again after _fillTransparent
		' is set, even when the size path above already built a canvas, so the result uses the
		' chosen fill.
		If (MsgBox("画面全体を白で埋める        (はい)" & vbCrLf & _
				   "画面全体を透明色で埋める  (いいえ)", MsgBoxStyle.YesNo)) = MsgBoxResult.No Then
			_fillTransparent = True
			CreateCanvas()
		Else
			_fillTransparent = False
			CreateCanvas()
		End If


		' Clears the undo history before saving a snapshot, so the new blank canvas becomes the
		' first entry.
		_historyIndex = 0
		_historyLimit = 0
		SaveUndoSnapshot()
		PreviewPictureBox.Image = _previewBitmap
		UpdatePreview()

		InfoLabel1.Text = "全体画像サイズ  ( " & _imageWidth & " × " & _imageHeight & " )" & " ピクセル"
		_currentSource = "初期状態"

		BaseFileName = "貼付後CG"
		' Moves the guide on only at the first step of menu 3 (ContrastLevel 0) or menu 6
		' (EditStep 0). Otherwise it jumps to a111 at the end of the sub.
		Select Case MenuSelection
			Case 3
				If ContrastLevel <> 0 Then GoTo a111
				AdvanceStep()
				RefreshGuide()
			Case 6
				If EditStep <> 0 Then GoTo a111
				AdvanceStep()
				RefreshGuide()
		End Select
a111:
	End Sub


	Private Sub OnFrameClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton9.Click
		' Each click flips the flag; a yellow button marks it as on, and Refresh repaints the
		' preview so the change shows at once.
		_isFrameOn = Not _isFrameOn

		If _isFrameOn = True Then
			ActionButton9.BackColor = Color.Yellow
		Else
			ActionButton9.BackColor = Control.DefaultBackColor
		End If
		PreviewPictureBox.Refresh()

		Select Case MenuSelection
			Case 3
				' In menu 3, turning the frame on or off counts as the guide's step when
				' ContrastLevel is 2.
				If ContrastLevel = 2 Then
					AdvanceStep()
					RefreshGuide()
				End If
		End Select
	End Sub


	Private Sub OnPreviewOriginalClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton10.Click
		' _isFlipped is True only while this handler runs. DoEvents lets pending window messages,
		' including the repaint of the new image, be handled while it is set.
		_isFlipped = True
		ActionButton10.Enabled = False
		' Shows a clone, so later drawing on _previewBitmap does not change _backupImage.
		_previewBitmap = CType(_backupImage.Clone(), Bitmap)
		PreviewPictureBox.Image = _previewBitmap
		Application.DoEvents()
		_isFlipped = False


	End Sub

	Private Sub OnGridClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton11.Click

		_isGridOn = Not _isGridOn
		If _isGridOn = True Then
			ActionButton11.BackColor = Color.Yellow
			' Plays the exclamation sound only when the grid is switched on and no paste is in
			' progress.
			If _isPasting = False Then
				My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
			End If
		Else
			ActionButton11.BackColor = Control.DefaultBackColor
		End If
		PreviewPictureBox.Refresh()

	End Sub


	Private Sub OnAlphaScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueScrollBar1.Scroll
		_alphaValue = ValueScrollBar1.Value
		' Shows the slider value as a percentage of 255, truncated. For example, 128 / 255 * 100 =
		' 50.19, which is shown as 50%.
		InfoLabel4.Text = "透明度 " & Int(_alphaValue / 255 * 100) & "%"
		PreviewPictureBox.Refresh()
		_alphaChanged = True
	End Sub

	Private Sub OnToggleOneClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton12.Click

		' The button does nothing while _isLoaded is True.
		If _isLoaded = True Then Exit Sub

		' Plays the sound only when switching from the off state.
		If IsHighlighted = False Then
			My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
		End If

		IsHighlighted = True
		If IsHighlighted = True Then
			' Highlights ActionButton12 and returns ActionButton16 and ClickLabel1 to the default
			' color, the reverse of what OnToggleTwoClick shows.
			ActionButton12.BackColor = Color.Yellow
			ActionButton16.BackColor = Control.DefaultBackColor
			ClickLabel1.BackColor = Control.DefaultBackColor
		Else
			ActionButton12.BackColor = Control.DefaultBackColor
			ActionButton16.BackColor = Color.Yellow
			ClickLabel1.BackColor = Color.Yellow
		End If

	End Sub

	Private Sub OnFlipHorizontalClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFourteen.Click

		' FlipHorizontal changes both EditedImage and _baseImage, so later masks and resets start
		' from the mirrored picture.
		FlipHorizontal()
		PreviewPictureBox.Refresh()

	End Sub

	Private Sub OnEllipseFillClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFifteen.Click

		' Makes the inside of the ellipse transparent and keeps the outside.
		MaskByEllipseFillInverse()
		PreviewPictureBox.Refresh()

	End Sub

	Private Sub OnEllipseMaskClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton13.Click

		MaskByEllipseFill()
		PreviewPictureBox.Refresh()

		Select Case MenuSelection
			Case 6
				' In menu 6, the ellipse mask is the guide's action at EditStep 5.
				If EditStep = 5 Then
					AdvanceStep()
					RefreshGuide()
				End If
		End Select

	End Sub

	''' <summary>
	''' Makes every pixel on or outside the ellipse inscribed in the image fully transparent, and
	''' copies pixels inside it unchanged from _baseImage. _baseImage is only read.
	''' </summary>
	Private Sub MaskOutsideEllipse()

		Dim intX, intY As Integer
		Dim ptrW, ptrB As IntPtr
		' These are Short, so an image dimension above 32767 raises an overflow when assigned
		' here.
		Dim width, height, w2, h2 As Short
		Dim bmpHandleW As System.Drawing.Imaging.BitmapData
		Dim bmpHandleB As System.Drawing.Imaging.BitmapData
		Dim rgn As Single
		Dim RTR As Integer


		Dim Bmpa As System.Drawing.Rectangle
		Bmpa = New Rectangle(0, 0, EditedImage.Width, EditedImage.Height)
		bmpHandleW = EditedImage.LockBits(Bmpa, ImageLockMode.ReadWrite, EditedImage.PixelFormat)
		ptrW = bmpHandleW.Scan0()
		bmpHandleB = _baseImage.LockBits(Bmpa, ImageLockMode.ReadWrite, _baseImage.PixelFormat)
		ptrB = bmpHandleB.Scan0()


		Dim size As Integer
		size = EditedImage.Width * EditedImage.Height
		Dim arrW(size - 1) As Integer
		Dim arrB(size - 1) As Integer
		Marshal.Copy(ptrW, arrW, 0, size)
		Marshal.Copy(ptrB, arrB, 0, size)

		width = EditedImage.Width
		height = EditedImage.Height
		w2 = width / 2
		h2 = height / 2

		For intX = 0 To width - 1
			For intY = 0 To height - 1
				' Normalized elliptical distance: dividing by width² and multiplying by 4 divides
				' by (width/2)², so the ellipse edge is rgn = 1. With width 200 and height 100,
				' pixel (0, 50) gives 1 and is masked, while (100, 50) gives 0 and is kept.
				rgn = Math.Sqrt(Math.Pow(intX - width / 2, 2) / Math.Pow(width, 2) * 4 + Math.Pow(intY - height / 2, 2) / Math.Pow(height, 2) * 4)
				' Row-major index: the pixel at column x of row y is at x + y*width.
				RTR = intX + intY * width
				If rgn >= 1 Then
					' And &HFFFFFF keeps the RGB bytes and zeroes the alpha byte, so the pixel
					' keeps its color but becomes fully transparent.
					arrW(RTR) = arrB(RTR) And &HFFFFFF
				Else
					arrW(RTR) = arrB(RTR)
				End If
			Next
		Next
		Marshal.Copy(arrW, 0, ptrW, size)
		Marshal.Copy(arrW, 0, ptrW, size)
		' Both bitmaps must be unlocked before anything else draws or reads them.
		EditedImage.UnlockBits(bmpHandleW)
		_baseImage.UnlockBits(bmpHandleB)

	End Sub
	''' <summary>
	''' Produces the same outside-ellipse mask as MaskOutsideEllipse, from the same formula and the
	''' same two bitmaps.
	''' </summary>
	Private Sub MaskOutsideEllipseSecond()


		Dim intX, intY As Integer
		Dim ptrW, ptrB As IntPtr
		Dim width, height, w2, h2 As Short
		Dim bmpHandleW As System.Drawing.Imaging.BitmapData
		Dim bmpHandleB As System.Drawing.Imaging.BitmapData
		Dim rgn As Single
		Dim RTR As Integer


		Dim Bmpa As System.Drawing.Rectangle
		Bmpa = New Rectangle(0, 0, EditedImage.Width, EditedImage.Height)
		bmpHandleW = EditedImage.LockBits(Bmpa, ImageLockMode.ReadWrite, EditedImage.PixelFormat)
		ptrW = bmpHandleW.Scan0()
		bmpHandleB = _baseImage.LockBits(Bmpa, ImageLockMode.ReadWrite, _baseImage.PixelFormat)
		ptrB = bmpHandleB.Scan0()


		Dim size As Integer
		size = EditedImage.Width * EditedImage.Height
		Dim arrW(size - 1) As Integer
		Dim arrB(size - 1) As Integer
		Marshal.Copy(ptrW, arrW, 0, size)
		Marshal.Copy(ptrB, arrB, 0, size)

		width = EditedImage.Width
		height = EditedImage.Height
		w2 = width / 2
		h2 = height / 2

		For intX = 0 To width - 1
			For intY = 0 To height - 1
				rgn = Math.Sqrt(Math.Pow(intX - width / 2, 2) / Math.Pow(width, 2) * 4 + Math.Pow(intY - height / 2, 2) / Math.Pow(height, 2) * 4)
				RTR = intX + intY * width
				If rgn >= 1 Then
					arrW(RTR) = arrB(RTR) And &HFFFFFF
				Else
					arrW(RTR) = arrB(RTR)
				End If
			Next
		Next
		Marshal.Copy(arrW, 0, ptrW, size)
		Marshal.Copy(arrW, 0, ptrW, size)
		EditedImage.UnlockBits(bmpHandleW)
		_baseImage.UnlockBits(bmpHandleB)


	End Sub


	Private Sub MaskByEllipseFillInverse()

		Dim intX, intY, RTL As Integer
		Dim ptrW, ptrB, ptrM As IntPtr
		Dim width, height, w2, h2 As Short
		Dim arrW, arrB, arrM As Integer()
		Dim bmpHandleW, bmpHandleB, bmpHandleM As System.Drawing.Imaging.BitmapData
		Dim mBmp As Bitmap
		Dim gW As Graphics

		' The ellipse is drawn into a scratch bitmap of the same size. Pixels it covers become
		' non-zero red, and the loop below treats a zero mask pixel as outside the ellipse.
		mBmp = New Bitmap(EditedImage.Width, EditedImage.Height)

		gW = Graphics.FromImage(mBmp)
		gW.FillEllipse(Brushes.Red, 0, 0, EditedImage.Width, EditedImage.Height)

		Dim bmpa As System.Drawing.Rectangle
		bmpa = New Rectangle(0, 0, EditedImage.Width, EditedImage.Height)
		bmpHandleW = EditedImage.LockBits(bmpa, ImageLockMode.ReadWrite, EditedImage.PixelFormat)
		ptrW = bmpHandleW.Scan0()
		bmpHandleB = _baseImage.LockBits(bmpa, ImageLockMode.ReadWrite, _baseImage.PixelFormat)
		ptrB = bmpHandleB.Scan0()
		bmpHandleM = mBmp.LockBits(bmpa, ImageLockMode.ReadWrite, mBmp.PixelFormat)
		ptrM = bmpHandleM.Scan0()

		Dim size As Integer
		'画像データを一次元配列にコピー
		size = EditedImage.Width * EditedImage.Height
		ReDim arrW(size - 1), arrB(size - 1), arrM(size - 1)
		Marshal.Copy(ptrW, arrW, 0, size)
		Marshal.Copy(ptrB, arrB, 0, size)
		Marshal.Copy(ptrM, arrM, 0, size)

		width = EditedImage.Width
		height = EditedImage.Height
		w2 = width / 2
		h2 = height / 2

		For intX = 0 To width - 1
			For intY = 0 To height - 1

				RTL = intX + intY * width
				' A non-zero mask pixel lies inside the ellipse, so it is the inside that becomes
				' transparent here.
				If arrM(RTL) <> 0 Then
					arrW(RTL) = arrB(RTL) And &HFFFFFF
				Else
					arrW(RTL) = arrB(RTL)
				End If

			Next
		Next

		'一次元配列を画像に戻す
		Marshal.Copy(arrW, 0, ptrW, size)
		Marshal.Copy(arrW, 0, ptrW, size)
		EditedImage.UnlockBits(bmpHandleW)
		_baseImage.UnlockBits(bmpHandleB)
		mBmp.UnlockBits(bmpHandleM)
		' The Graphics and the mask bitmap are released only after the mask has been unlocked.
		gW.Dispose()
		mBmp.Dispose()

		arrW = New Integer(1) {}
		arrB = New Integer(1) {}
		arrM = New Integer(1) {}

	End Sub




	''' <summary>
	''' Keeps pixels inside the drawn ellipse and makes the rest transparent. The boundary follows
	''' how GDI+ fills the ellipse rather than the rgn formula used by MaskOutsideEllipse.
	''' </summary>
	Private Sub MaskByEllipseFill()

		Dim intX, intY, RTL As Integer
		Dim ptrW, ptrB, ptrM As IntPtr

		'使用する変数の宣言
		Dim width, height, w2, h2 As Short
		Dim warray1W, warray1B, warray2 As Integer()
		Dim bmpHandleW, bmpHandleB, bmpHandleM As System.Drawing.Imaging.BitmapData
		Dim mBmp As Bitmap
		Dim gW As Graphics

		mBmp = New Bitmap(EditedImage.Width, EditedImage.Height)

		gW = Graphics.FromImage(mBmp)
		gW.FillEllipse(Brushes.Red, 0, 0, EditedImage.Width, EditedImage.Height)


		'BitmapDataオブジェクトを使って、ビットマップをロックする
		Dim BmpaR As System.Drawing.Rectangle
		BmpaR = New Rectangle(0, 0, EditedImage.Width, EditedImage.Height)
		bmpHandleW = EditedImage.LockBits(BmpaR, ImageLockMode.ReadWrite, EditedImage.PixelFormat)
		ptrW = bmpHandleW.Scan0()
		bmpHandleB = _baseImage.LockBits(BmpaR, ImageLockMode.ReadWrite, _baseImage.PixelFormat)
		ptrB = bmpHandleB.Scan0()
		bmpHandleM = mBmp.LockBits(BmpaR, ImageLockMode.ReadWrite, mBmp.PixelFormat)
		ptrM = bmpHandleM.Scan0()

		Dim size As Integer
		'画像データを一次元配列にコピー
		size = EditedImage.Width * EditedImage.Height
		ReDim warray1W(size - 1), warray1B(size - 1), warray2(size - 1)
		Marshal.Copy(ptrW, warray1W, 0, size)
		Marshal.Copy(ptrB, warray1B, 0, size)
		Marshal.Copy(ptrM, warray2, 0, size)

		width = EditedImage.Width
		height = EditedImage.Height
		w2 = width / 2
		h2 = height / 2

		For intY = 0 To height - 1
			For intX = 0 To width - 1
				RTL = intX + intY * width
				' A zero mask pixel lies outside the ellipse, so its alpha is cleared; inside
				' pixels are copied from _baseImage as they are.
				If warray2(RTL) = 0 Then
					warray1W(RTL) = warray1B(RTL) And &HFFFFFF
				Else
					warray1W(RTL) = warray1B(RTL)
				End If
			Next
		Next

		'一次元配列を画像に戻す
		Marshal.Copy(warray1W, 0, ptrW, size)
		EditedImage.UnlockBits(bmpHandleW)
		_baseImage.UnlockBits(bmpHandleB)
		mBmp.UnlockBits(bmpHandleM)
		gW.Dispose()
		mBmp.Dispose()

		warray1W = New Integer(1) {}
		warray1B = New Integer(1) {}
		warray2 = New Integer(1) {}

	End Sub
	''' <summary>
	''' The inverse of MaskOutsideEllipse by formula: pixels with rgn &lt;= 1 become transparent.
	''' Pixels exactly on the edge (rgn = 1) are cleared by both methods.
	''' </summary>
	Private Sub MaskInsideEllipse()

		Dim intX, intY As Integer
		Dim ptrW, ptrB As IntPtr
		Dim width, height, w2, h2 As Short
		Dim bmpHandleW As System.Drawing.Imaging.BitmapData
		Dim bmpHandleB As System.Drawing.Imaging.BitmapData
		Dim rgn As Single
		Dim RTR As Integer


		Dim Bmpa As System.Drawing.Rectangle
		Bmpa = New Rectangle(0, 0, EditedImage.Width, EditedImage.Height)
		bmpHandleW = EditedImage.LockBits(Bmpa, ImageLockMode.ReadWrite, EditedImage.PixelFormat)
		ptrW = bmpHandleW.Scan0()
		bmpHandleB = _baseImage.LockBits(Bmpa, ImageLockMode.ReadWrite, _baseImage.PixelFormat)
		ptrB = bmpHandleB.Scan0()


		Dim size As Integer
		size = EditedImage.Width * EditedImage.Height
		Dim arrW(size - 1) As Integer
		Dim arrB(size - 1) As Integer
		Marshal.Copy(ptrW, arrW, 0, size)
		Marshal.Copy(ptrB, arrB, 0, size)

		width = EditedImage.Width
		height = EditedImage.Height
		w2 = width / 2
		h2 = height / 2

		For intX = 0 To width - 1
			For intY = 0 To height - 1
				rgn = Math.Sqrt(Math.Pow(intX - width / 2, 2) / Math.Pow(width, 2) * 4 + Math.Pow(intY - height / 2, 2) / Math.Pow(height, 2) * 4)
				RTR = intX + intY * width
				' Using <= means pixels exactly on the ellipse edge are cleared too.
				If rgn <= 1 Then
					arrW(RTR) = arrB(RTR) And &HFFFFFF
				Else
					arrW(RTR) = arrB(RTR)
				End If
			Next
		Next
		Marshal.Copy(arrW, 0, ptrW, size)
		Marshal.Copy(arrW, 0, ptrW, size)
		EditedImage.UnlockBits(bmpHandleW)
		_baseImage.UnlockBits(bmpHandleB)

	End Sub
	''' <summary>
	''' Mirrors each row of _baseImage into EditedImage. It reads from a separate source array, so
	''' no pixel is overwritten before it has been read, and any mask already in EditedImage is
	''' replaced.
	''' </summary>
	Private Sub FlipHorizontal()

		Dim intX, intY, RTR, RTL As Integer
		Dim ptrW, ptrB As IntPtr
		'使用する変数の宣言
		Dim width, height, w2, h2 As Short
		Dim arrW, arrB As Integer()
		Dim bmpHandleW, bmpHandleB As System.Drawing.Imaging.BitmapData

		'BitmapDataオブジェクトを使って、ビットマップをロックする
		Dim BmpaL As System.Drawing.Rectangle
		BmpaL = New Rectangle(0, 0, EditedImage.Width, EditedImage.Height)
		bmpHandleW = EditedImage.LockBits(BmpaL, ImageLockMode.ReadWrite, EditedImage.PixelFormat)
		ptrW = bmpHandleW.Scan0()
		bmpHandleB = _baseImage.LockBits(BmpaL, ImageLockMode.ReadWrite, _baseImage.PixelFormat)
		ptrB = bmpHandleB.Scan0()


		Dim size As Integer
		'画像データを一次元配列にコピー
		size = EditedImage.Width * EditedImage.Height
		ReDim arrW(size - 1), arrB(size - 1)
		Marshal.Copy(ptrW, arrW, 0, size)
		Marshal.Copy(ptrB, arrB, 0, size)

		width = EditedImage.Width
		height = EditedImage.Height
		w2 = width / 2
		h2 = height / 2


		For intX = 0 To width - 1
			For intY = 0 To height - 1
				RTL = intX + intY * width
				' The source pixel is in the same row at the mirrored column. With width 4, x = 0
				' takes column 3 and x = 3 takes column 0.
				RTR = width - 1 - intX + intY * width
				arrW(RTL) = arrB(RTR)
			Next
		Next

		'一次元配列を画像に戻す
		Marshal.Copy(arrW, 0, ptrW, size)
		Marshal.Copy(arrW, 0, ptrW, size)
		EditedImage.UnlockBits(bmpHandleW)
		_baseImage.UnlockBits(bmpHandleB)

		' Copies the mirrored result back into _baseImage, so a second flip restores the original
		' orientation and later masks work on the flipped picture.
		_baseImage = CType(EditedImage.Clone(), Bitmap)

	End Sub

	Private Sub OnResetClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton14.Click, ButtonFour.Click

		' Discards masks and blends by copying _baseImage again, and puts the transparency slider
		' back to 255 (100%). Two buttons share this handler.
		EditedImage = CType(_baseImage.Clone(), Bitmap)
		_alphaValue = 255
		InfoLabel4.Text = "透明度 100%"
		ValueScrollBar1.Value = 255
		PreviewPictureBox.Refresh()

	End Sub

	Private Sub OnCommitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton15.Click, ButtonThree.Click

		' Guide steps advance only for menu 5 at BlurLevel 4 and menu 7 at ToolState 6; the blend
		' below runs in every case.
		If MenuSelection = 5 Then
			Select Case BlurLevel
				Case 4
					AdvanceStep()
					RefreshGuide()
					ResetControls()
			End Select
		ElseIf MenuSelection = 7 Then
			Select Case ToolState
				Case 6
					AdvanceStep()
					RefreshGuide()
					ResetControls()
			End Select
		End If
		ApplyBlendEffect()

	End Sub
	''' <summary>
	''' Rebuilds EditedImage from _baseImage, so any earlier mask is replaced. Alpha is lowered
	''' along the normalized ellipse distance, from _blendStart at the center to _blendEnd at the
	''' edge.
	''' </summary>
	Private Sub ApplyBlendEffect()

		EditedImage = CType(_baseImage.Clone(), Bitmap)

		Dim intX, intY, RTL As Integer
		Dim ptrW, ptrB As IntPtr
		Dim width, height, w2, h2 As Short
		Dim prc As Single
		Dim bmpHandleW, bmpHandleB As System.Drawing.Imaging.BitmapData

		Dim sourceCopy As Bitmap
		sourceCopy = CType(EditedImage.Clone(), Bitmap)

		If _colorPickerOn = True Then
			' With _colorPickerOn, the whole source copy is painted with _backgroundColor, so the
			' fade is applied to that color instead of the picture.
			Using g1 As Graphics = Graphics.FromImage(sourceCopy), br As New SolidBrush(_backgroundColor)
				g1.FillRectangle(br, 0, 0, EditedImage.Width, EditedImage.Height)
			End Using
		End If

		Dim r As Integer, alpha As Long, R1 As Long, A1 As Integer

		If _isSymmetric = True Then
			r = 0
		Else
			prc = 1
			r = _blendStart - prc * (_blendStart - _blendEnd)
		End If

		Dim Bmpa As System.Drawing.Rectangle
		Bmpa = New Rectangle(0, 0, EditedImage.Width, EditedImage.Height)
		bmpHandleW = EditedImage.LockBits(Bmpa, ImageLockMode.ReadWrite, EditedImage.PixelFormat)
		ptrW = bmpHandleW.Scan0()
		bmpHandleB = sourceCopy.LockBits(Bmpa, ImageLockMode.ReadWrite, sourceCopy.PixelFormat)
		ptrB = bmpHandleB.Scan0()

		Dim size As Integer
		size = EditedImage.Width * EditedImage.Height
		Dim arrW2(size - 1), arrB2(size - 1) As Integer
		Marshal.Copy(ptrW, arrW2, 0, size)
		Marshal.Copy(ptrB, arrB2, 0, size)

		width = EditedImage.Width
		height = EditedImage.Height
		w2 = width / 2
		h2 = height / 2


		For intX = 0 To width - 1
			For intY = 0 To height - 1
				' prc is 0 at the center and 1 on the ellipse edge. Beyond the edge it is clamped
				' to 1, and in symmetric mode such pixels become fully transparent instead.
				prc = Math.Sqrt(Math.Pow(intX - width / 2, 2) / Math.Pow(width, 2) * 4 + Math.Pow(intY - height / 2, 2) / Math.Pow(height, 2) * 4)
				RTL = intX + intY * width

				If prc >= 1 Then
					prc = 1
					If _isSymmetric = True Then
						arrW2(RTL) = arrB2(RTL) And &HFFFFFF
						Continue For
					End If
				End If

				' Linear target alpha. With _blendStart 255, _blendEnd 0 and prc 0.5, the result
				' is 127.5, which becomes 128 when stored in the Long.
				alpha = _blendStart - prc * (_blendStart - _blendEnd)
				R1 = arrB2(RTL)
				' R1 is the pixel sign-extended to Long. Masking with &H7F000000 takes the low 7
				' bits of the alpha byte, and a negative R1 means the top bit was set, so 128 is
				' added. For &H80FF0000 this gives 0 + 128 = 128.
				A1 = (R1 And &H7F000000L) / &H1000000
				If R1 < 0 Then
					A1 = A1 + 128
				End If

				' Alpha is only ever lowered; a pixel that is already at or below the target is
				' copied unchanged.
				If A1 > alpha Then
					' A non-negative R1 means A1 is at most 127, so the target alpha is below 127
					' and the shifted value still fits in an Integer.
					If R1 >= 0 Then
						R1 = R1 And &HFFFFFFL Or alpha * &H1000000L
					ElseIf alpha >= 128 Then
						' For a target of 128 or more, only its low 7 bits are shifted in, and the
						' high bits are set so the Long is negative and fits the Integer. A target
						' of 200 becomes &H48000000 Or &HFFFFFFFF80000000, which stores alpha byte
						' &HC8 = 200.
						R1 = R1 And &HFFFFFFL Or (alpha And &H7FL) * &H1000000L Or &HFFFFFFFF80000000L
					Else
						R1 = R1 And &HFFFFFFL Or (alpha And &H7FL) * &H1000000L
					End If
					arrW2(RTL) = R1
				Else
					arrW2(RTL) = R1
				End If
			Next
		Next

		Marshal.Copy(arrW2, 0, ptrW, size)
		Marshal.Copy(arrW2, 0, ptrW, size)
		EditedImage.UnlockBits(bmpHandleW)
		sourceCopy.UnlockBits(bmpHandleB)
		PreviewPictureBox.Refresh()
		sourceCopy.Dispose()

		arrW2 = New Integer(1) {}
		arrB2 = New Integer(1) {}

		' Records that a blend has been applied to EditedImage.
		_hasBlended = True
	End Sub


	Private Sub OnToggleTwoClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActionButton16.Click

		' Plays the sound only when switching from the on state while no paste is in progress.
		If _isPasting = False AndAlso IsHighlighted = True Then
			My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
		End If
		IsHighlighted = False
		If IsHighlighted = True Then
			ActionButton12.BackColor = Color.Yellow
			ActionButton16.BackColor = Control.DefaultBackColor
			ClickLabel1.BackColor = Control.DefaultBackColor
		Else
			ActionButton12.BackColor = Control.DefaultBackColor
			ActionButton16.BackColor = Color.Yellow
			ClickLabel1.BackColor = Color.Yellow
			' _isHighlighted is a separate member from IsHighlighted. When it is True, ClickLabel1
			' shows light green instead of yellow.
			If _isHighlighted = True Then
				ClickLabel1.BackColor = Color.LightGreen
			End If
		End If
	End Sub

	Private Sub OnRotationResetClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton17.Click
		' Resets the angle and ActionButton12's caption together, so the caption matches the angle
		' that UpdatePreview uses.
		_rotationAngle = 0
		ActionButton12.Text = "回転 0°"
		PreviewPictureBox.Refresh()
		UpdatePreview()
	End Sub


	Private Sub OnBlinkTimerTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
		ToggleBlink()
		' Each tick sets the interval to 500 ms, so from the second tick onward the blinking runs
		' every half second whatever the starting interval was.
		RefreshTimer.Interval = 500
	End Sub


	''' <summary>
	''' A static phase alternates the seven labels between red and blue on each call. While
	''' _blinkCount is positive, LabelEleven's text also blinks and the count drops by one per call;
	''' for example, a count of 4 blinks three times and restores the default color on the fourth
	''' call.
	''' </summary>
	Public Sub ToggleBlink()
		Static _isRedPhase As Boolean

		_isRedPhase = Not _isRedPhase

		If _isRedPhase Then
			InfoLabel5.BackColor = Color.Red
			InfoLabel7.BackColor = Color.Red
			LabelTwelve.BackColor = Color.Red
			LabelThirteen.BackColor = Color.Red
			LabelFourteen.BackColor = Color.Red
			LabelFifteen.BackColor = Color.Red
			LabelSixteen.BackColor = Color.Red
		Else
			InfoLabel5.BackColor = Color.Blue
			InfoLabel7.BackColor = Color.Blue
			LabelTwelve.BackColor = Color.Blue
			LabelThirteen.BackColor = Color.Blue
			LabelFourteen.BackColor = Color.Blue
			LabelFifteen.BackColor = Color.Blue
			LabelSixteen.BackColor = Color.Blue
		End If

		If _blinkCount > 0 Then
			_blinkCount = _blinkCount - 1
			If _isRedPhase Then
				LabelEleven.ForeColor = Color.Red
			Else
				LabelEleven.ForeColor = Color.Blue
			End If
			If _blinkCount = 0 Then
				LabelEleven.ForeColor = Control.DefaultForeColor
			End If
		End If

	End Sub




End Class
