' Crops the base image to a centered square, shows file and executable details in a modal dialog,
' keeps an undo history of numbered PNG files in a temp folder, and drives a GDI+ color matrix
' from twelve scroll bars. CropToSquare replaces both EditedImage and _baseImage with the square
' result. SaveUndoSnapshot writes the numbered files, and StepBack and StepForward reload them
' through LoadUndoSnapshot: _historyIndex counts the files written, and _historyLimit marks the
' one shown. Both info handlers get their path fields from ParseFileInfo. Each color handler
' writes one coefficient of _colorMatrix as scroll position / 100, and the preset and reset
' routines write the coefficients back to the bars as value × 100, so the bars and the matrix stay
' in step.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Drawing.Text

Partial Public Class MainForm
    Inherits Form


#Region "正方形切り抜き"

    ''' <summary>
    ''' Makes a square from the center of the image. The side is the shorter dimension, and the
    ''' longer dimension is trimmed equally at both ends. Pixels are copied as one Integer each, and
    ''' row y starts at index y × width in both buffers.
    ''' </summary>
    Private Sub CropToSquare()
        ' Works on a fresh clone of _baseImage, so the crop starts from the base image rather than
        ' from earlier edits in EditedImage.
        EditedImage = CType(_baseImage.Clone(), Bitmap)
        Dim squareBitmap As Bitmap
        Dim srcHeight As Integer
        Dim ratio As Single
        Dim side As Integer
        Dim srcWidth As Integer = EditedImage.Width
        srcHeight = EditedImage.Height
        Dim cropLeft, cropRight, cropTop, cropBottom As Integer
        If srcWidth < srcHeight Then
            cropLeft = 0
            cropRight = srcWidth
            ' Half of the height surplus goes above the square. CInt rounds the halved value to
            ' even, so 400 tall by 300 wide gives 50, and a surplus of 101 gives 50.5, which
            ' rounds to 50.
            cropTop = CInt(Int(srcHeight - srcWidth) / 2)
            cropBottom = cropTop + cropRight
            side = srcWidth
            ratio = _halfWidth
        Else
            cropTop = 0
            cropBottom = srcHeight
            ' Same centering along the width. A 400 × 300 image gives cropLeft 50, so source
            ' columns 50 to 349 are kept.
            cropLeft = CInt(Int(srcWidth - srcHeight) / 2)
            cropRight = cropLeft + cropBottom
            side = srcHeight
            ratio = _halfHeight
        End If
        ' A Bitmap built from a width and height uses 32-bit ARGB, which matches the
        ' one-Integer-per-pixel copy below.
        squareBitmap = New Bitmap(side, side)
        Dim dstWidth, srcWidthShort, dstHeight, srcHeightShort As Short
        Dim dstData, srcData As Imaging.BitmapData
        Dim dstCount, srcCount, dstIndex, srcIndex As Integer
        Dim dstPtr, srcPtr As IntPtr
        Dim dstRect As New Rectangle(0, 0, squareBitmap.Width, squareBitmap.Height)
        ' Both bitmaps are locked so their pixel memory can be copied into managed arrays with
        ' Marshal.Copy and copied back afterwards.
        dstData = squareBitmap.LockBits(dstRect, Imaging.ImageLockMode.ReadWrite, squareBitmap.PixelFormat)
        dstPtr = dstData.Scan0
        dstCount = squareBitmap.Width * squareBitmap.Height
        Dim srcRect As New Rectangle(0, 0, EditedImage.Width, EditedImage.Height)
        srcData = EditedImage.LockBits(srcRect, Imaging.ImageLockMode.ReadWrite, EditedImage.PixelFormat)
        srcPtr = srcData.Scan0
        srcCount = EditedImage.Width * EditedImage.Height
        Dim dstPixels(dstCount - 1) As Integer
        Dim srcPixels(srcCount - 1) As Integer
        Marshal.Copy(dstPtr, dstPixels, 0, dstCount)
        Marshal.Copy(srcPtr, srcPixels, 0, srcCount)
        ' CShort throws OverflowException when a dimension exceeds 32767 pixels.
        dstWidth = CShort(squareBitmap.Width)
        dstHeight = CShort(squareBitmap.Height)
        srcWidthShort = CShort(EditedImage.Width)
        srcHeightShort = CShort(EditedImage.Height)
        Dim x, y As Integer
        ' The loops cover every x and y of the square, so every destination entry is written. For
        ' a 400 × 300 source, destination (0, 0) reads source index 50, and destination (0, 1)
        ' reads 50 + 400 = 450, the same column one source row down.
        For x = 0 To side - 1
            For y = 0 To side - 1
                dstIndex = x + y * dstWidth
                srcIndex = x + cropLeft + (y + cropTop) * srcWidthShort
                dstPixels(dstIndex) = srcPixels(srcIndex)
            Next
        Next
        ' The square's array must be written back before UnlockBits, or the copied pixels never
        ' reach squareBitmap. The source array goes back unchanged.
        Marshal.Copy(dstPixels, 0, dstPtr, dstCount)
        Marshal.Copy(srcPixels, 0, srcPtr, srcCount)
        squareBitmap.UnlockBits(dstData)
        EditedImage.UnlockBits(srcData)
        ' The working copy becomes a clone of the square, and _baseImage becomes a further clone.
        ' Each field then owns its own bitmap, so squareBitmap can be disposed at the end.
        EditedImage.Dispose()
        EditedImage = CType(squareBitmap.Clone(), Bitmap)
        Dim oldBase As Image = _baseImage
        _baseImage = CType(EditedImage.Clone(), Bitmap)
        ' The previous base is released only after the field already refers to the new one.
        If oldBase IsNot Nothing Then oldBase.Dispose()
        squareBitmap.Dispose()
    End Sub

#End Region


#Region "説明書示"

    '画像詳細表示 文字列受取
    Private Sub ShowFullImageInfo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton24.Click
        ' Reports on _currentSource, using the pixel size of _previewBitmap.
        Dim imgWidth As Integer = _previewBitmap.Width
        Dim imgHeight As Integer = _previewBitmap.Height
        '画像情報
        Dim updated As DateTime
        Dim pth, fln, ext, FlSize As String
        '---パスとファイル名拡張子と作成日時とファイルサイズを返す
        Call ParseFileInfo(_currentSource, fln, pth, ext, updated, FlSize)

        ' ExitConfirmDialog serves here as a plain message window: only its MessageLabel and
        ' caption are set, and it is disposed once ShowDialog returns.
        Dim infoDialog As New ExitConfirmDialog
        infoDialog.MessageLabel.Text = "パス名　　　　　" + pth + vbCrLf + vbCrLf + "ファイル名　　　" _
        + fln + "." + ext + vbCrLf + vbCrLf + "保存形式　　　　" + ext + " 形式" + vbCrLf + vbCrLf + "更新日時　　　　" _
        + CStr(updated) + vbCrLf + vbCrLf + "ファイルサイズ　" _
        + FlSize + " Bytes" + vbCrLf + vbCrLf + "画像サイズ　　　" + CStr(imgWidth) + " × " + CStr(imgHeight) + " ピクセル"

        infoDialog.Text = "全体画像情報"
        infoDialog.ShowDialog()
        infoDialog.Close()
        infoDialog.Dispose()
    End Sub

    '画像詳細表示 文字列受取
    Private Sub ShowMovedImageInfo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton26.Click
        ' This report takes the path from _currentFilePath, the full size from SavedSnapshot and
        ' the cut-out size from the current EditedImage.
        Dim fullWidth As Integer = SavedSnapshot.Width
        Dim fullHeight As Integer = SavedSnapshot.Height
        Dim cropWidth As Integer = EditedImage.Width
        Dim cropHeight As Integer = EditedImage.Height
        '画像情報
        Dim updated As DateTime
        Dim pth, fln, ext, FlSize As String
        '---パスとファイル名拡張子と作成日時とファイルサイズを返す
        Call ParseFileInfo(_currentFilePath, fln, pth, ext, updated, FlSize)

        Dim infoDialog As New ExitConfirmDialog
        infoDialog.MessageLabel.Text = "パス名　　　　　" + pth + vbCrLf + vbCrLf + "ファイル名　　　" _
+ fln + "." + ext + vbCrLf + vbCrLf + "保存形式　　　　" + ext + " 形式" + vbCrLf + vbCrLf + "更新日時　　　　" _
+ CStr(updated) + vbCrLf + vbCrLf + "ファイルサイズ　" _
+ FlSize + " Bytes" + vbCrLf + vbCrLf + "画像サイズ　　　" + CStr(fullWidth) + " × " + CStr(fullHeight) + " ピクセル" + vbCrLf + vbCrLf + "切抜サイズ　　　" + CStr(cropWidth) + " × " + CStr(cropHeight) + " ピクセル"

        infoDialog.Text = "移動画像情報"
        infoDialog.ShowDialog()
        infoDialog.Close()
        infoDialog.Dispose()
    End Sub

    '説明書ファイル、更新日時、容量
    Private Sub ParseFileInfo(ByVal sm As Object, ByRef fileName As Object, ByRef folderPath As Object, ByRef extension As Object, ByRef lastWrite As Object, ByRef fileSize As Object)
        ' Splits a full path into folder, base name and upper-case extension, then reads the last
        ' write time and the byte count from disk. Results go back through the ByRef Object
        ' arguments, which callers pass as String and DateTime variables.
        Dim Fal As Boolean = False

        If System.IO.File.Exists(CStr(sm)) Then
            Fal = True
        End If

        ' A path that does not exist, or that equals _defaultText, yields asterisk placeholders
        ' and the current time, so the dialogs still fill every line.
        If sm = _defaultText Or Fal = False Then
            folderPath = "********" : fileName = "****"
            extension = "***" : lastWrite = Now : fileSize = "****"
            Exit Sub
        End If

        ' Positions are 1-based for Mid$. When no separator or dot is found, ga1 or ga2 stays at
        ' the string length.
        Dim HENSUU As Integer = Len(sm)
        Dim ga1 As Integer = HENSUU
        Dim ga2 As Integer = HENSUU

        ' The scan runs backward from the second-last character, and setting ct = 1 ends the loop
        ' at the first hit, so ga1 is the last path separator.
        For ct = HENSUU - 1 To 1 Step -1
            If Mid$(sm, ct, 1) = System.IO.Path.DirectorySeparatorChar Then
                ga1 = ct
                ct = 1
            End If
        Next
        ' The same backward scan, stopped at the first hit, finds the last dot, which begins the
        ' extension.
        For ct = HENSUU - 1 To 1 Step -1
            If Mid$(sm, ct, 1) = "." Then
                ga2 = ct
                ct = 1
            End If
        Next

        ' For "C:\img\cat.png" (14 characters), ga1 is 7 and ga2 is 11, so folderPath is "C:\img",
        ' fileName is the 3 characters "cat", and extension is "PNG".
        folderPath = Mid$(sm, 1, ga1 - 1)
        fileName = Mid$(sm, ga1 + 1, ga2 - ga1 - 1)
        extension = Mid$(sm, ga2 + 1, HENSUU - ga2).ToUpper
        lastWrite = System.IO.File.GetLastWriteTime(sm)
        ' The "#,#" pattern inserts the culture's group separators, so 1234567 shows as 1,234,567
        ' where commas group digits.
        fileSize = Format(FileLen(sm), "#,#")
        ' A folder or name of 30 characters or more is shortened to its first 13 and last 12
        ' characters joined by a wave dash, 26 characters in all.
        If Len(folderPath) >= 30 Then folderPath = Microsoft.VisualBasic.Left(folderPath, 13) + "～" + Microsoft.VisualBasic.Right(folderPath, 12)
        If Len(fileName) >= 30 Then fileName = Microsoft.VisualBasic.Left(fileName, 13) + "～" + Microsoft.VisualBasic.Right(fileName, 12)
    End Sub

#End Region


#Region "バージョン情報表示"

    ''' <summary>
    ''' Version fields come from the running executable's version resource, while the size and the
    ''' date are read from the file itself.
    ''' </summary>
    Private Sub ShowVersionInfo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton25.Click


        Dim ppx As String = Application.ExecutablePath

        Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(ppx)
        Dim CompanyName As String = myFVI.CompanyName          '会社名
        Dim FileVersion As String = myFVI.FileVersion          'ファイルバージョン
        Dim Comments As String = myFVI.Comments                'コメント
        Dim FileDescription As String = myFVI.FileDescription  '説明
        Dim LegalCopyright As String = myFVI.LegalCopyright    '著作権情報
        Dim LegalTrademarks As String = myFVI.LegalTrademarks  '商標
        Dim ProductName As String = myFVI.ProductName          '名前
        Dim ProductVersion As String = myFVI.ProductVersion    'バージョン
        Dim Language As String = myFVI.Language                '言語
        Dim FlSize = FileLen(ppx)
        Dim appname As String = Application.CompanyName
        Dim priname As String = Application.ProductName
        Dim pd1ctversion As String = Application.ProductVersion
        ' The date shown in the dialog is the executable's last write time.
        Dim DD = System.IO.File.GetLastWriteTime(ppx)

        '最後のフォルダー抽出
        Dim len1 = Len(ppx)
        Dim ga1 As Integer = len1
        Dim ga2 As Integer = len1
        ' Same backward scan as in ParseFileInfo: ga1 ends on the last path separator.
        For ct = len1 - 1 To 1 Step -1
            If Mid$(ppx, ct, 1) = System.IO.Path.DirectorySeparatorChar Then
                ga1 = ct
                ct = 1
            End If
        Next
        ' Keeps only the text after that separator, which is the executable's file name.
        ppx = Mid$(ppx, ga1 + 1, len1 - ga1)

        Dim versionDialog As New ExitConfirmDialog

        versionDialog.MessageLabel.Text = "ファイル名　　　" & ppx & vbCrLf & vbCrLf & _
            "会社名　　　　　" & CompanyName & vbCrLf & vbCrLf & _
                     "バージョン　　　" & FileVersion & vbCrLf & vbCrLf & _
                     "コメント　　　　" & Comments & vbCrLf & vbCrLf & _
                     "説明　　　　　　" & FileDescription & vbCrLf & vbCrLf & _
                     "著作権　　　　　" & LegalCopyright & vbCrLf & vbCrLf & _
                     "作成日時　　　　" & DD & vbCrLf & vbCrLf & _
                     "ファイルサイズ　" & Format(FlSize, "#,#") & " Bytes"
        versionDialog.Text = "バージョン情報"
        versionDialog.ShowDialog()
        versionDialog.Close()
        versionDialog.Dispose()

    End Sub

#End Region

#Region "多重起動判定用"

    '多重起動用
    Private Sub CleanupTempFolder()
        ' When the folder is missing, it is created and a snapshot is saved into it before the
        ' warning, so the 仮 pattern below matches at least one file in that case.
        If Directory.Exists(_tempFolder) = False Then
            ' アプリケーション用テンポラリフォルダがない場合新規作成
            Directory.CreateDirectory(_tempFolder)
            Call SaveUndoSnapshot()
            MsgBox("二重起動は誤動作の原因になるので避けて下さい")
        End If
        '二重起動防止
        '多重起動すると、仮ファイルが消えるので止める。
        Dim tempPattern As String = _tempFolder & "\仮*.*"
        ' Kill removes every file matching the 仮 wildcard. Directory.Delete without the recursive
        ' flag succeeds only on an empty folder, so the Kill must come first, and any other file
        ' left inside makes the delete fail.
        Kill(tempPattern)
        Directory.Delete(_tempFolder)
    End Sub

#End Region


#Region "アンドゥ"

    ''' <summary>
    ''' Appends the current preview as the next numbered PNG and makes it the shown position. For
    ''' example, index 7 writes 仮0007.png.
    ''' </summary>
    Private Sub SaveUndoSnapshot()
        _historyIndex = _historyIndex + 1
        Dim tempFile As String = _tempFolder & "\仮" & Format(_historyIndex, "0000") & ".png"
        '仮ファイルに今の画像をアンドゥ用の仮ファイルとしてコピー
        _previewBitmap.Save(tempFile, Imaging.ImageFormat.Png)
        ' Saving always jumps to the newest file. Files above a position reached by StepBack are
        ' not removed; the new file simply takes the next higher number, so they stay reachable.
        _historyLimit = _historyIndex
        ' Both labels read position/total, for example 戻る3/5 after two steps back from five saves.
        ActionButton10.Text = "戻る" + _historyLimit.ToString + "/" + _historyIndex.ToString
        InfoLabel8.Text = "戻る " + _historyLimit.ToString + "/" + _historyIndex.ToString
    End Sub

    ''' <summary>
    ''' Does nothing at the newest file. Otherwise it moves up one and reloads, so 3/5 becomes 4/5
    ''' and loads 仮0004.png.
    ''' </summary>
    Private Sub StepForward(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton27.Click
        If _historyLimit >= _historyIndex Then Exit Sub
        _historyLimit = _historyLimit + 1
        ActionButton10.Text = "戻る" + _historyLimit.ToString + "/" + _historyIndex.ToString
        Call LoadUndoSnapshot()
        InfoLabel8.Text = "戻る " + _historyLimit.ToString + "/" + _historyIndex.ToString
    End Sub

    Private Sub StepBack(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActionButton28.Click
        ' Position 1 is the oldest snapshot, so stepping back stops there. From 3/5 it becomes 2/5
        ' and reloads 仮0002.png.
        If _historyLimit <= 1 Then Exit Sub
        _historyLimit = _historyLimit - 1
        ActionButton10.Text = "戻る" + _historyLimit.ToString + "/" + _historyIndex.ToString
        Call LoadUndoSnapshot()
        InfoLabel8.Text = "戻る " + _historyLimit.ToString + "/" + _historyIndex.ToString
    End Sub


    Private Sub LoadUndoSnapshot()
        ' _isFlipped is True only for the duration of the reload.
        _isFlipped = True
        Dim tempFile As String = _tempFolder & "\仮" & Format(_historyLimit, "0000") & ".png"
        Dim loaded As Bitmap
        Dim gr As System.Drawing.Graphics
        'アンドゥ
        loaded = Image.FromFile(tempFile)
        Dim oldPreview As Image = _previewBitmap
        ' Image.FromFile keeps the file locked until the image is disposed. Drawing into a fresh
        ' bitmap and disposing the loaded image at once frees the temp file for later deletion.
        _previewBitmap = New Bitmap(loaded.Width, loaded.Height)
        gr = Graphics.FromImage(_previewBitmap)
        gr.DrawImage(loaded, 0, 0, loaded.Width, loaded.Height)
        gr.Dispose()
        loaded.Dispose()
        PreviewPictureBox.Image = _previewBitmap
        ' The old preview is disposed only after the PictureBox shows the new bitmap, so it is
        ' never painted after disposal.
        If oldPreview IsNot Nothing Then oldPreview.Dispose()
        'タスクバーをクリックされた時画面を表示
        Application.DoEvents()
        _isFlipped = False
    End Sub

#End Region

#Region "色調調整用スクロールバー　フォーム　アクション"

    'フォーム　アクション
    Private Sub OnOffsetRedScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueScrollBar4.Scroll
        ' Row 4 of a GDI+ ColorMatrix is added to each channel in 0–1 units. A position of 50 adds
        ' 0.5 to red, about half of full intensity.
        _colorMatrix.Matrix40 = ValueScrollBar4.Value / 100
        ' Refresh repaints the preview at once instead of waiting for a queued paint.
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnOffsetGreenScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueScrollBar3.Scroll
        _colorMatrix.Matrix41 = ValueScrollBar3.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnOffsetBlueScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueScrollBar2.Scroll
        _colorMatrix.Matrix42 = ValueScrollBar2.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnRedFromRedScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarThree.Scroll
        ' Row 0 holds how much input red feeds each output. A position of 150 makes red 1.5 times
        ' stronger before clamping.
        _colorMatrix.Matrix00 = ScrollBarThree.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnRedFromGreenScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarTwo.Scroll
        ' Matrix01 sets the share of input red added to output green.
        _colorMatrix.Matrix01 = ScrollBarTwo.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnRedFromBlueScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarOne.Scroll
        ' Matrix02 sets the share of input red added to output blue.
        _colorMatrix.Matrix02 = ScrollBarOne.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnGreenFromRedScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueScrollBar7.Scroll
        ' Row 1 holds input green's contributions; Matrix10 adds input green to output red.
        _colorMatrix.Matrix10 = ValueScrollBar7.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnGreenFromGreenScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueScrollBar6.Scroll
        _colorMatrix.Matrix11 = ValueScrollBar6.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnGreenFromBlueScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueScrollBar5.Scroll
        _colorMatrix.Matrix12 = ValueScrollBar5.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnBlueFromRedScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarSix.Scroll
        ' Row 2 holds input blue's contributions; Matrix20 adds input blue to output red.
        _colorMatrix.Matrix20 = ScrollBarSix.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnBlueFromGreenScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarFive.Scroll
        _colorMatrix.Matrix21 = ScrollBarFive.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Private Sub OnBlueFromBlueScroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarFour.Scroll
        _colorMatrix.Matrix22 = ScrollBarFour.Value / 100
        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    Public Sub ResetColorMatrix()
        ' A new ColorMatrix already starts as identity. The explicit assignments restate the
        ' twelve coefficients the bars control, and the alpha row and column keep their defaults.
        _colorMatrix = New Imaging.ColorMatrix()

        _colorMatrix.Matrix40 = 0
        _colorMatrix.Matrix41 = 0
        _colorMatrix.Matrix42 = 0

        _colorMatrix.Matrix00 = 1
        _colorMatrix.Matrix01 = 0
        _colorMatrix.Matrix02 = 0

        _colorMatrix.Matrix10 = 0
        _colorMatrix.Matrix11 = 1
        _colorMatrix.Matrix12 = 0

        _colorMatrix.Matrix20 = 0
        _colorMatrix.Matrix21 = 0
        _colorMatrix.Matrix22 = 1

        ' Bars receive coefficient × 100, the inverse of the handlers' / 100, so 1 becomes 100.
        ' Setting Value in code does not raise Scroll, so the handlers do not run again.
        ValueScrollBar4.Value = _colorMatrix.Matrix40 * 100
        ValueScrollBar3.Value = _colorMatrix.Matrix41 * 100
        ValueScrollBar2.Value = _colorMatrix.Matrix42 * 100

        ScrollBarThree.Value = _colorMatrix.Matrix00 * 100
        ScrollBarTwo.Value = _colorMatrix.Matrix01 * 100
        ScrollBarOne.Value = _colorMatrix.Matrix02 * 100

        ValueScrollBar7.Value = _colorMatrix.Matrix10 * 100
        ValueScrollBar6.Value = _colorMatrix.Matrix11 * 100
        ValueScrollBar5.Value = _colorMatrix.Matrix12 * 100

        ScrollBarSix.Value = _colorMatrix.Matrix20 * 100
        ScrollBarFive.Value = _colorMatrix.Matrix21 * 100
        ScrollBarFour.Value = _colorMatrix.Matrix22 * 100
        UpdateColorLabels()
    End Sub

    '平均化
    Public Sub SetGrayscaleMatrix()
        ' Each output channel becomes 0.33 × (R + G + B). A pixel (200, 100, 60) turns into about
        ' 119 on all three channels.
        _colorMatrix = New Imaging.ColorMatrix()

        _colorMatrix.Matrix40 = 0
        _colorMatrix.Matrix41 = 0
        _colorMatrix.Matrix42 = 0

        _colorMatrix.Matrix00 = 0.33
        _colorMatrix.Matrix01 = 0.33
        _colorMatrix.Matrix02 = 0.33

        _colorMatrix.Matrix10 = 0.33
        _colorMatrix.Matrix11 = 0.33
        _colorMatrix.Matrix12 = 0.33

        _colorMatrix.Matrix20 = 0.33
        _colorMatrix.Matrix21 = 0.33
        _colorMatrix.Matrix22 = 0.33

        ' 0.33 × 100 puts the mixing bars at 33, which the handlers turn back into 0.33.
        ValueScrollBar4.Value = _colorMatrix.Matrix40 * 100
        ValueScrollBar3.Value = _colorMatrix.Matrix41 * 100
        ValueScrollBar2.Value = _colorMatrix.Matrix42 * 100

        ScrollBarThree.Value = _colorMatrix.Matrix00 * 100
        ScrollBarTwo.Value = _colorMatrix.Matrix01 * 100
        ScrollBarOne.Value = _colorMatrix.Matrix02 * 100

        ValueScrollBar7.Value = _colorMatrix.Matrix10 * 100
        ValueScrollBar6.Value = _colorMatrix.Matrix11 * 100
        ValueScrollBar5.Value = _colorMatrix.Matrix12 * 100

        ScrollBarSix.Value = _colorMatrix.Matrix20 * 100
        ScrollBarFive.Value = _colorMatrix.Matrix21 * 100
        ScrollBarFour.Value = _colorMatrix.Matrix22 * 100
        UpdateColorLabels()
    End Sub

    'セピア化
    Public Sub SetSepiaMatrix()
        ' Output red is 0.39 R + 0.76 G + 0.19 B, from the column-0 entries. A mid-grey (100, 100,
        ' 100) becomes about (134, 120, 93).
        _colorMatrix = New Imaging.ColorMatrix()

        _colorMatrix.Matrix40 = 0
        _colorMatrix.Matrix41 = 0
        _colorMatrix.Matrix42 = 0

        _colorMatrix.Matrix00 = 0.39
        _colorMatrix.Matrix01 = 0.35
        _colorMatrix.Matrix02 = 0.27

        _colorMatrix.Matrix10 = 0.76
        _colorMatrix.Matrix11 = 0.68
        _colorMatrix.Matrix12 = 0.53

        _colorMatrix.Matrix20 = 0.19
        _colorMatrix.Matrix21 = 0.17
        _colorMatrix.Matrix22 = 0.13

        ValueScrollBar4.Value = _colorMatrix.Matrix40 * 100
        ValueScrollBar3.Value = _colorMatrix.Matrix41 * 100
        ValueScrollBar2.Value = _colorMatrix.Matrix42 * 100

        ScrollBarThree.Value = _colorMatrix.Matrix00 * 100
        ScrollBarTwo.Value = _colorMatrix.Matrix01 * 100
        ScrollBarOne.Value = _colorMatrix.Matrix02 * 100

        ValueScrollBar7.Value = _colorMatrix.Matrix10 * 100
        ValueScrollBar6.Value = _colorMatrix.Matrix11 * 100
        ValueScrollBar5.Value = _colorMatrix.Matrix12 * 100

        ScrollBarSix.Value = _colorMatrix.Matrix20 * 100
        ScrollBarFive.Value = _colorMatrix.Matrix21 * 100
        ScrollBarFour.Value = _colorMatrix.Matrix22 * 100
        UpdateColorLabels()
    End Sub

    '標準に戻す
    Private Sub OnResetButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelSix.Click
        ' Restores identity, repaints and plays the exclamation sound. AdvanceStep and
        ' RefreshGuide run only when MenuSelection is 7 and ToolState is 5.
        Call ResetColorMatrix()
        PreviewPictureBox.Refresh()
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
        If MenuSelection = 7 AndAlso ToolState = 5 Then
            AdvanceStep()
            RefreshGuide()
        End If
    End Sub

    '加算値Off
    Private Sub OnClearOffsetsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClickLabel2.Click
        ' Only the offset row is zeroed; the channel-mixing rows keep their current values.
        _colorMatrix.Matrix40 = 0
        _colorMatrix.Matrix41 = 0
        _colorMatrix.Matrix42 = 0

        ValueScrollBar4.Value = _colorMatrix.Matrix40 * 100
        ValueScrollBar3.Value = _colorMatrix.Matrix41 * 100
        ValueScrollBar2.Value = _colorMatrix.Matrix42 * 100

        PreviewPictureBox.Refresh()
        UpdateColorLabels()

    End Sub

    '赤Off
    Private Sub OnResetRedRowClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClickLabel4.Click
        ' Restores row 0 to identity, so input red feeds only output red; other rows are
        ' untouched.
        _colorMatrix.Matrix00 = 1
        _colorMatrix.Matrix01 = 0
        _colorMatrix.Matrix02 = 0

        ScrollBarThree.Value = _colorMatrix.Matrix00 * 100
        ScrollBarTwo.Value = _colorMatrix.Matrix01 * 100
        ScrollBarOne.Value = _colorMatrix.Matrix02 * 100

        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    '緑Off
    Private Sub OnResetGreenRowClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClickLabel3.Click
        ' Restores row 1 to identity, so input green feeds only output green.
        _colorMatrix.Matrix10 = 0
        _colorMatrix.Matrix11 = 1
        _colorMatrix.Matrix12 = 0

        ValueScrollBar7.Value = _colorMatrix.Matrix10 * 100
        ValueScrollBar6.Value = _colorMatrix.Matrix11 * 100
        ValueScrollBar5.Value = _colorMatrix.Matrix12 * 100

        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

    '青Off
    Private Sub OnResetBlueRowClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelTwo.Click
        ' Restores row 2 to identity, so input blue feeds only output blue.
        _colorMatrix.Matrix20 = 0
        _colorMatrix.Matrix21 = 0
        _colorMatrix.Matrix22 = 1

        ScrollBarSix.Value = _colorMatrix.Matrix20 * 100
        ScrollBarFive.Value = _colorMatrix.Matrix21 * 100
        ScrollBarFour.Value = _colorMatrix.Matrix22 * 100

        PreviewPictureBox.Refresh()
        UpdateColorLabels()
    End Sub

#End Region


End Class
