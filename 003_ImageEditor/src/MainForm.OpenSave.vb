' Loads image files into the editor's bitmaps, saves the full picture, and reacts to the tool-mode
' combo box. OpenImage copies a file into EditedImage and its clones, optionally runs CropDialog,
' and scales the part's half extents to fit the preview. OpenFullImage replaces _previewBitmap
' after a confirmation, records its size and scans its border to set _fillTransparent, which
' SaveFullImage reads to choose PNG or JPEG as the default. When _isAutoLoad is True both loaders
' take _autoLoadPath and skip the open dialog. After each load or save, MenuSelection and the
' matching step counter decide whether AdvanceStep and RefreshGuide run.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    '----------------------------------------------------------------
    '画像呼び込み

    Private Sub OpenImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActionButton5.Click

        Dim fileNameOnly As String
        Dim gfx As Graphics
        Dim loadedImage As Bitmap
        Dim filePath As String
        Dim ex As Exception
        Dim ch As String
        Dim i As Integer
        Dim dialog As CropDialog
        '-
        Static _cachedText1 As String = _initialFolder
        Static _cachedText5 As String = "DefaultCG.jpg"

        '画像読込
        If _isAutoLoad = True Then
            ' In auto-load mode the dialog is skipped, and later the crop question is skipped too,
            ' because that block runs only when _isAutoLoad is False.
            filePath = _autoLoadPath
        Else
            '起動時パスなどが初期設定されている場合それを利用する
            OpenImageDialog.Title = "書込画像を開く"
            OpenImageDialog.InitialDirectory = _cachedText1
            OpenImageDialog.FileName = _cachedText5

            '開くファイルの種類を設定

            OpenImageDialog.Filter = "イメージ|" + ImageFilterPattern + ";|JPEG形式|*.jpg;*.jpeg;*.jpe;*.jfif;|PNG形式|*.png;|BMP形式|*.bmp;*.dib;|TIFF形式|*.tiff;*.tif;|GIF形式|*.gif;"
            If ImageLoader.WebpSupported Then
                OpenImageDialog.Filter += ";|Webp形式|*.webp"
            End If
            ' Cancelling returns before any bitmap or remembered path is touched.
            If OpenImageDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            filePath = OpenImageDialog.FileName
        End If

        ' A load failure shows a message and returns with every current image unchanged.
        Try
            '画像読込
            loadedImage = ImageLoader.LoadImage(filePath)
        Catch ex
            MsgBox("画像読み込みに失敗しました")
            Exit Sub
        End Try

        'ファイル名のみ

        For i = Len(filePath) To 1 Step -1
            ' Scans from the end of the path toward the start, prepending characters until the
            ' first backslash; for "C:\pics\a.jpg" this yields "a.jpg".
            ch = Mid(filePath, i, 1)

            If ch <> "\" Then
                fileNameOnly = ch + fileNameOnly
            Else
                ' Setting i to 1 lets the following Next step it to 0, which ends the loop at the
                ' first backslash found.
                i = 1
            End If

        Next i

        ' Redraws the loaded image into a fresh bitmap of the same pixel size so loadedImage can
        ' be disposed right after; giving width and height to DrawImage draws at pixel size
        ' whatever resolution the file declares.
        EditedImage = New Bitmap(loadedImage.Width, loadedImage.Height)
        gfx = Graphics.FromImage(EditedImage)
        gfx.DrawImage(loadedImage, 0, 0, loadedImage.Width, loadedImage.Height)
        gfx.Dispose()
        loadedImage.Dispose()

        ' Independent clones are taken, so later drawing on EditedImage does not alter
        ' SavedSnapshot or WorkingCopy.
        SavedSnapshot = DirectCast(EditedImage.Clone, Bitmap)
        WorkingCopy = DirectCast(EditedImage.Clone, Bitmap)

        '切り取り用全体用パラメータ記録
        RightLimitX = CInt(Int(EditedImage.Width / 4) * 3 - 1)
        ' The limits are three quarters and one quarter of the image size with the fraction
        ' dropped first; for 800×600, RightLimitX is 200*3-1 = 599, BottomLimitY 449, LeftLimitX
        ' 200 and SelectionTop 150, and a width of 801 still gives 599.
        BottomLimitY = CInt(Int(EditedImage.Height / 4) * 3 - 1)

        '全体貼り付け用全体用パラメータ記録
        LeftLimitX = CInt(Int(EditedImage.Width / 4))
        SelectionTop = CInt(Int(EditedImage.Height / 4))

        '--------------------------------------------------
        '- 初期状態
        If _isAutoLoad = False Then
            _isReady = True
            PreviewPictureBox.Image = EditedImage

            ' The crop offer appears only for interactive loads; the preview shows EditedImage
            ' while the question is open and goes back to _previewBitmap once cropping is chosen.
            If MsgBox("読み込んだ画像の一部を切り抜きますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                _isReady = False
                PreviewPictureBox.Image = _previewBitmap
                dialog = New CropDialog
                '- CG切り抜きモード
                _cachedImage = DirectCast(EditedImage.Clone, Bitmap)
                dialog.SourceImage = DirectCast(EditedImage.Clone, Bitmap)

                dialog.ShowDialog()

                EditedImage = DirectCast(_cachedImage.Clone, Bitmap)
                dialog.Dispose()
                _isReady = False
            End If
        End If
        ' Whichever branch ran, the form ends this step not ready and showing _previewBitmap, and
        ' _baseImage is taken from the final, possibly cropped, EditedImage.
        _isReady = False
        PreviewPictureBox.Image = _previewBitmap

        _baseImage = DirectCast(EditedImage.Clone, Bitmap)

        ' Assigning SelectedIndex raises SelectedIndexChanged, and so runs ToolModeChanged, only
        ' when the index was not already 0.
        Me.OptionComboBox1.SelectedIndex = 0

        '部品表示ベース
        _centerX = CSng(Me.PreviewPictureBox.Width / 2)
        ' The center is half the preview box size and the quarter values half of that again; for a
        ' 640-pixel-wide box _centerX is 320 and _quarterWidth 160.
        _centerY = CSng(Me.PreviewPictureBox.Height / 2)

        _quarterWidth = _centerX * 0.5
        _quarterHeight = _centerY * 0.5

        Call UpdateHalfExtents()

        '部品移動用中心補正
        '-移動量が大きすぎる場合
        If (Math.Abs(_halfWidth) > Math.Abs(_centerX - _quarterWidth)) Then
            '係数を求める
            Dim ratio = Math.Abs(_halfWidth) / Math.Abs(_centerX - _quarterWidth)
            ' The distance allowed is _centerX - _quarterWidth, a quarter of the box width; with
            ' 160 allowed and _halfWidth 400 the ratio is 2.5 and _halfWidth becomes 160, while
            ' _halfHeight is divided by the same ratio so the proportions hold.
            _halfWidth = _halfWidth / ratio
            _halfHeight = _halfHeight / ratio
        End If

        ' The height check runs on the values already scaled by the width check, so a second
        ' reduction applies only if height still exceeds its quarter.
        If (Math.Abs(_halfHeight) > Math.Abs(_centerY - _quarterHeight)) Then
            '係数を求める
            Dim ratio = Math.Abs(_halfHeight) / Math.Abs(_centerY - _quarterHeight)
            _halfWidth = _halfWidth / ratio
            _halfHeight = _halfHeight / ratio
        End If

        '-回転 初期化
        _rotationAngle = 0
        Me.ActionButton12.Text = "回転 " + "0°"

        _currentFilePath = filePath
        ' The guide advances only when the current menu's counter is at the stage this load
        ' belongs to, ContrastLevel 1 or EditStep 1; for menu 1 ActiveTool becomes 2 unless it is
        ' already 7.
        If MenuSelection <> 0 Then
            Select Case MenuSelection
                Case 1
                    If ActiveTool = 7 Then
                    Else
                        ActiveTool = 2
                        ShowCurrentStep()
                    End If
                Case 3
                    If ContrastLevel = 1 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
                Case 6
                    If EditStep = 1 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
            End Select
        End If


        '貼り付けボタン参照不能
        _canEditText = False
        ' Both paste buttons are disabled and reset to default colors after every load.
        Me.ButtonEleven.Enabled = False
        Me.ButtonTwelve.Enabled = False
        Me.ButtonEleven.BackColor = System.Windows.Forms.Control.DefaultBackColor
        Me.ButtonEleven.ForeColor = System.Windows.Forms.Control.DefaultForeColor
        Me.ButtonTwelve.BackColor = System.Windows.Forms.Control.DefaultBackColor
        Me.ButtonTwelve.ForeColor = System.Windows.Forms.Control.DefaultForeColor
        'viewerコントロール再描写
        Me.PreviewPictureBox.Refresh()

        '全体描画
        Call RedrawAll()


        ' _isPasting is held True around OnToggleTwoClick; ToolModeChanged checks it and plays no
        ' sound while it is set.
        _isPasting = True
        Call OnToggleTwoClick(sender, e)
        _isPasting = False

        _currentTitle = filePath
        ButtonSeven.Enabled = False
        _cachedText1 = System.IO.Path.GetDirectoryName(filePath)
        _cachedText5 = System.IO.Path.GetFileName(filePath)

    End Sub

    ''' <summary>
    ''' Replaces the whole picture with a file, asking first unless both _skipLoadQuestion and
    ''' _isAutoLoad are set; declining puts back a clone of the bitmap taken before loading.
    ''' </summary>
    Private Sub OpenFullImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActionButton6.Click

        Dim gfx As Graphics
        Dim previousImage, loadedImage As Bitmap
        Dim filePath As String
        Dim ex As Exception
        Dim ch As String
        Dim fileNameOnly As String
        Dim i As Integer
        '-
        Static _cachedText2 As String = _initialFolder
        ' These Static locals are separate from OpenImage's, so each loader remembers its own last
        ' folder and file name.
        Static _cachedText6 As String = "DefaultCG.jpg"
        '-

        '画像読込
        If _isAutoLoad = True Then
            filePath = _autoLoadPath
        Else
            '起動時パスなどが初期設定されている場合それを利用する

            OpenImageDialog.Title = "全体画像を開く"
            OpenImageDialog.InitialDirectory = _cachedText2
            OpenImageDialog.FileName = _cachedText6

            '開くファイルの種類を設定

            OpenImageDialog.Filter = "イメージ|" + ImageFilterPattern + ";|JPEG形式|*.jpg;*.jpeg;*.jpe;*.jfif;|PNG形式|*.png;|BMP形式|*.bmp;*.dib;|TIFF形式|*.tiff;*.tif;|GIF形式|*.gif;"
            If ImageLoader.WebpSupported Then
                OpenImageDialog.Filter += ";|Webp形式|*.webp"
            End If
            If OpenImageDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            filePath = OpenImageDialog.FileName
        End If

        Try

            '画像読込
            loadedImage = ImageLoader.LoadImage(filePath)

        Catch ex
            MsgBox("画像読み込みに失敗しました")
            Exit Sub
        End Try
        'ファイル名のみ

        For i = Len(filePath) To 1 Step -1
            ch = Mid(filePath, i, 1)

            If ch <> "\" Then
                fileNameOnly = ch + fileNameOnly
            Else
                i = 1
            End If

        Next i

        '画像保存フラグを立てる
        _isFullClearAllowed = True
        Me.OptionComboBox2.SelectedIndex = 0
        ' This clone is what a No answer restores, because _previewBitmap is replaced before the
        ' question is asked.
        previousImage = DirectCast(_previewBitmap.Clone, Bitmap)

        '最終画像を作成

        _previewBitmap = New Bitmap(loadedImage.Width, loadedImage.Height)
        gfx = Graphics.FromImage(_previewBitmap)

        '画像設定
        gfx.DrawImage(loadedImage, 0, 0, loadedImage.Width, loadedImage.Height)
        gfx.Dispose()
        loadedImage.Dispose()

        '貼り付け中断
        _isLocked = True

        'この画像を読込して始めからやり直す
        PreviewPictureBox.Image = _previewBitmap

        ' The question is skipped only when both _skipLoadQuestion and _isAutoLoad are True. _isLocked
        ' stays True while it is shown.
        If _skipLoadQuestion = True AndAlso _isAutoLoad = True Then 'スレッドでは、自動的に読込
        Else
            If MsgBox("この画像を読み込みますか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                _isLocked = False
                _previewBitmap = DirectCast(previousImage.Clone, Bitmap)
                PreviewPictureBox.Image = _previewBitmap
                Exit Sub
            End If
        End If
        'やり直しても良い場合

        _isLocked = False

        ' _backupImage and the recorded size come only from an accepted bitmap, since a No answer
        ' has already returned.
        _backupImage = DirectCast(_previewBitmap.Clone, Bitmap)

        '画像読込時のサイズ
        _imageWidth = _previewBitmap.Width
        _imageHeight = _previewBitmap.Height

        '-座標保存 キャンセルされ次第復帰させるために
        Call MapToImage(0, 0, AnchorX, AnchorY)
        Call MapToImage(_imageWidth, _imageHeight, ScaledOffsetX, ScaledOffsetY)

        Me.InfoLabel1.Text = "画像サイズ  " + "( " + CStr(_imageWidth) + " × " + CStr(_imageHeight) + " ) ピクセル"

        Me.ActionButton10.Enabled = False


        ' BaseFileName drops folder and extension, so "C:\pics\a.jpg" gives "a"; SaveFullImage
        ' builds its suggested names from it.
        BaseFileName = System.IO.Path.GetFileNameWithoutExtension(filePath)

        '後のチェックのために
        PreviewPictureBox.Image = _previewBitmap

        '全体貼り付け ボタン色設定 解除
        Me.ActionButton19.BackColor = System.Windows.Forms.Control.DefaultBackColor
        _isPreviewing = False

        _isFullClearAllowed = False

        ' Menu 1 sets ActiveTool to 1 unless it is 7; menus 2, 4, 5 and 7 advance only when their
        ' counter is still 0.
        If MenuSelection = 1 Then
            If ActiveTool = 7 Then
            Else
                ActiveTool = 1
                ShowCurrentStep()
            End If
        ElseIf MenuSelection <> 0 Then
            Select Case MenuSelection
                Case 2
                    If _textStep = 0 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
                Case 4
                    If SharpenLevel = 0 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
                Case 5
                    If BlurLevel = 0 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
                Case 7
                    If ToolState = 0 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
            End Select
        End If

        '-全体 外周の透明度を調査
        Dim transparentCount, px, edgeTotal As Integer

        ' Counts pixels with alpha below 64 along the top and bottom rows and the left and right
        ' columns; each corner pixel is visited by both loops and counted twice, as edgeTotal also
        ' counts it twice.
        transparentCount = 0
        For px = 0 To _previewBitmap.Width - 1
            Dim pixel As System.Drawing.Color = _previewBitmap.GetPixel(px, 0)
            If pixel.A < 64 Then
                transparentCount = transparentCount + 1
            End If

            pixel = _previewBitmap.GetPixel(px, _previewBitmap.Height - 1)
            If pixel.A < 64 Then
                transparentCount = transparentCount + 1
            End If
        Next px
        For px = 0 To _previewBitmap.Height - 1
            Dim pixel As System.Drawing.Color = _previewBitmap.GetPixel(0, px)
            If pixel.A < 64 Then
                transparentCount = transparentCount + 1
            End If

            pixel = _previewBitmap.GetPixel(_previewBitmap.Width - 1, px)
            If pixel.A < 64 Then
                transparentCount = transparentCount + 1
            End If
        Next px

        edgeTotal = 0
        edgeTotal = _previewBitmap.Width * 2 + _previewBitmap.Height * 2

        ' More than half the border nearly transparent turns _fillTransparent on; for 800×600
        ' edgeTotal is 2800, so at least 1401 such pixels are needed.
        If transparentCount > edgeTotal / 2 Then
            _fillTransparent = True
        Else
            _fillTransparent = False
        End If

        _currentSource = filePath  '読込パス

        ' Both history counters return to 0 before SaveUndoSnapshot runs, so the snapshot is taken
        ' against a fresh history.
        _historyIndex = 0  'リセット
        _historyLimit = 0

        Call SaveUndoSnapshot()

        _cachedText2 = System.IO.Path.GetDirectoryName(filePath)
        _cachedText6 = System.IO.Path.GetFileName(filePath)
    End Sub

    ''' <summary>
    ''' Writes _previewBitmap as PNG to the desktop under the first free name, trying "貼付仮保存.png",
    ''' then "貼付仮保存1.png", "貼付仮保存2.png" and so on.
    ''' </summary>
    Private Sub SavePastedImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActionButton21.Click

        '仮状態記録
        '---
        Dim counter As Integer = 0
        Dim suffix As String = ""
        Dim savePath As String


        Do

            savePath = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\" + "貼付仮保存" + suffix + ".png"

            'If File Exists
            If System.IO.File.Exists(savePath) = True Then
                counter = counter + 1
                suffix = counter.ToString()
            Else
                Exit Do
            End If

        Loop

        _previewBitmap.Save(savePath, System.Drawing.Imaging.ImageFormat.Png)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
        '- 仮保存忘備録 透過pngで保存する

    End Sub

    Private Sub SaveFullImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActionButton7.Click

        Dim gfx As System.Drawing.Graphics
        Dim flattened As Bitmap
        Dim tail As Object
        Dim savePath As String
        Dim ex As Exception

        '自動貼付の設定を消す
        Me.ActionButton19.BackColor = System.Windows.Forms.Control.DefaultBackColor
        _isPreviewing = False

        PreviewPictureBox.Image = _previewBitmap

        _isFlipped = True

        '透過を消すためPictureBoxを更新
        PreviewPictureBox.Refresh()

        ' SaveFolder is created when missing because the name search below looks for files inside
        ' it.
        If System.IO.Directory.Exists(SaveFolder) = False Then
            System.IO.Directory.CreateDirectory(SaveFolder)
        End If

        Dim ext As String

        ' The default extension follows _fillTransparent, set by the border scan in OpenFullImage
        ' or by the choice in ClearCanvas.
        If _fillTransparent = True Then
            ext = "png"
        Else
            ext = "jpg"
        End If

        ' A Static local takes its start value only on the first call; _cachedText7 is rewritten
        ' below on every call.
        Static _cachedText3 As String = SaveFolder
        Static _cachedText7 As String = "DefaultCG." + ext

        SaveImageDialog.Title = "全体画像を保存"
        SaveImageDialog.InitialDirectory = _cachedText3


        Dim number As Integer = 1
        Dim suffix As String = ""
        Dim candidate, jpgCandidate, pngCandidate As String

        ' Tries BaseFileName, then BaseFileName(2), (3) and so on until no file with that stem
        ' exists with the chosen extension, .jpg or .png; with "a.png" present and ext "jpg" the
        ' suggestion is "a(2).jpg".
        Do
            candidate = SaveFolder + "\" + BaseFileName + suffix + "." + ext
            jpgCandidate = SaveFolder + "\" + BaseFileName + suffix + ".jpg"
            pngCandidate = SaveFolder + "\" + BaseFileName + suffix + ".png"

            '同名ファイル複数存在も可能にする
            If (System.IO.File.Exists(candidate) Or
                System.IO.File.Exists(jpgCandidate) Or
                System.IO.File.Exists(pngCandidate)) = True Then
                number = number + 1
                suffix = "(" + number.ToString() + ")"
            Else

                Exit Do
            End If

        Loop

        _cachedText7 = BaseFileName + suffix + "." + ext
        SaveImageDialog.FileName = _cachedText7


        ' The default format is placed first in the filter, and the dialog selects the first
        ' entry, so the initial type matches the suggested extension.
        If _fillTransparent = True Then
            SaveImageDialog.Filter = "PNG形式|*.png;|JPEG形式|*.jpg;|BMP形式|*.bmp;|TIFF形式|*.tif;*.tiff;|GIF形式|*.gif|" +
                         "イメージ|*.png;*.jpg;*.bmp;*.tif;*.tiff;*.gif"
        Else
            SaveImageDialog.Filter = "JPEG形式|*.jpg;|PNG形式|*.png;|BMP形式|*.bmp;|TIFF形式|*.tif;*.tiff;|GIF形式|*.gif|" +
                         "イメージ|*.png;*.jpg;*.bmp;*.tif;*.tiff;*.gif"

        End If


        '名前を付けて保存ダイアログボックスを表示する
        Do
            ' The dialog repeats until a write succeeds or the user cancels; an unrecognized
            ' extension shows a message and reopens it.
            If SaveImageDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                '何も返されなかった場合は、取り消しボタンがクリックされたと判断する
                Exit Sub
            End If
            savePath = SaveImageDialog.FileName

            '保存
            flattened = New Bitmap(_previewBitmap.Width, _previewBitmap.Height)
            gfx = Graphics.FromImage(flattened)

            ' White is painted under the picture, so BMP, JPEG and GIF, which write this flattened
            ' copy, show white where the image was transparent; PNG and TIFF write _previewBitmap
            ' itself and keep its alpha.
            gfx.FillRectangle(Brushes.White, 0, 0, _previewBitmap.Width, _previewBitmap.Height)
            gfx.DrawImage(_previewBitmap, 0, 0, _previewBitmap.Width, _previewBitmap.Height)
            gfx.Dispose()
            ' The last four characters pick the format, so "x.tiff" matches "tiff", while "x.jpeg"
            ' yields "jpeg" and reaches Case Else.
            tail = Microsoft.VisualBasic.Strings.Right(savePath, 4)

            Try
                Select Case tail
                    Case ".BMP", ".bmp", ".Bmp"
                        flattened.Save(savePath, System.Drawing.Imaging.ImageFormat.Bmp)
                        Exit Do
                    Case ".JPG", ".jpg", ".Jpg"
                        flattened.Save(savePath, System.Drawing.Imaging.ImageFormat.Jpeg)
                        Exit Do
                    Case ".PNG", ".png", ".Png"
                        _previewBitmap.Save(savePath, System.Drawing.Imaging.ImageFormat.Png)
                        Exit Do
                    Case ".TIF", ".tif", ".Tif", "TIFF", "tiff", "Tiff"
                        _previewBitmap.Save(savePath, System.Drawing.Imaging.ImageFormat.Tiff)
                        Exit Do
                    Case ".GIF", ".gif", ".Gif"
                        flattened.Save(savePath, System.Drawing.Imaging.ImageFormat.Gif)
                        Exit Do
                    Case Else
                        MsgBox("ファイル名が異常です")
                        flattened.Dispose()
                End Select
            Catch ex
                ' A write error ends the whole save after one message.
                MsgBox("保存に失敗しました")
                flattened.Dispose()
                Exit Sub
            End Try

        Loop

        'パス記録
        ViewerFilePath = savePath

        flattened.Dispose()

        _isFlipped = False

        ' Success advances the guide only at each menu's saving stage, such as _textStep 9 or
        ' ContrastLevel 6; menu 1 sets ActiveTool to 7.
        If MenuSelection = 1 Then
            If ActiveTool = 7 Then
            Else
                ActiveTool = 7
                ShowCurrentStep()
            End If
        ElseIf MenuSelection <> 0 Then
            Select Case MenuSelection
                Case 2
                    If _textStep = 9 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
                Case 3
                    If ContrastLevel = 6 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
                Case 4
                    If SharpenLevel = 4 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
                Case 5
                    If BlurLevel = 7 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
                Case 6
                    If EditStep = 9 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
                Case 7
                    If ToolState = 9 Then
                        AdvanceStep()
                        RefreshGuide()
                    Else
                    End If
            End Select
        End If

        _filterPending = True    '全体保存している
        Dim baseName As String

        baseName = System.IO.Path.GetFileNameWithoutExtension(savePath)

        ' A longer name starting with BaseFileName, such as a numbered "a(2)", keeps BaseFileName
        ' as "a"; any other different name becomes the new BaseFileName for later suggestions.
        If Len(baseName) > Len(BaseFileName) AndAlso BaseFileName = Mid(baseName, 1, Len(BaseFileName)) Then
            'バックアップの番号が振ってあるため
            _cachedText7 = BaseFileName + System.IO.Path.GetExtension(savePath)
        ElseIf baseName <> BaseFileName Then
            BaseFileName = baseName
            _cachedText7 = System.IO.Path.GetFileName(savePath)
        End If

        ' The folder is remembered for the next save dialog.
        _cachedText3 = System.IO.Path.GetDirectoryName(savePath)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)

    End Sub

    ''' <summary>
    ''' Flips _fitToWindow and shows its state by color, red when True and blue when False.
    ''' </summary>
    Private Sub ToggleFlashColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActionButton8.Click

        _fitToWindow = Not _fitToWindow

        If _fitToWindow = True Then
            Me.ActionButton8.BackColor = System.Drawing.Color.Red
        Else
            Me.ActionButton8.BackColor = System.Drawing.Color.Blue
        End If

    End Sub

    ''' <summary>
    ''' Indexes 0 and 1 differ only in _fitToWindow; index 2 sets _isLoaded, disables
    ''' ActionButton12, highlights ActionButton16 and ClickLabel1 (light green instead of yellow
    ''' when _isHighlighted is True) and resets rotation; any other index changes no flags.
    ''' </summary>
    Private Sub ToolModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionComboBox1.SelectedIndexChanged

        Dim mode As Integer = Me.OptionComboBox1.SelectedIndex
        ActionButton12.Enabled = True
        Dim screenX, screenY As Single

        Select Case mode
            Case 0
                _isLoaded = False
                _fitToWindow = False

            Case 1
                _isLoaded = False
                _fitToWindow = True
            Case 2
                _isLoaded = True
                _fitToWindow = False
                IsHighlighted = False
                ActionButton12.Enabled = False
                ActionButton12.BackColor = System.Windows.Forms.Control.DefaultBackColor
                ActionButton16.BackColor = System.Drawing.Color.Yellow
                ClickLabel1.BackColor = System.Drawing.Color.Yellow
                If _isHighlighted = True Then
                    ClickLabel1.BackColor = System.Drawing.Color.LightGreen
                End If

                '-回転 初期化
                _rotationAngle = 0
                ActionButton12.Text = "回転 " + "0°"
                Call MapToScreen(_centerX, _centerY, screenX, screenY)
                ' Width / 2 * 2 / 2 equals Width / 2, so the point passed lies half the image left
                ' of and above the screen center; for a 400×300 image it is screenX - 200 and
                ' screenY - 150.
                Call MapToImage(screenX - EditedImage.Width / 2 * 2 / 2, screenY - EditedImage.Height / 2 * 2 / 2, _quarterWidth, _quarterHeight)
                Call UpdateHalfExtents()

        End Select

        Me.PreviewPictureBox.Refresh()

        '全体描画
        Call RedrawAll()

        ' The confirmation sound is skipped while _isPasting is True, as OpenImage sets it around
        ' OnToggleTwoClick.
        If _isPasting = False Then
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
        End If
    End Sub

    '-全体消去
    Private Sub ClearCanvas(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActionButton22.Click


        ' Yes fills white and No transparent, each through CreateCanvas after _fillTransparent is
        ' set, which also fixes the default format in SaveFullImage; Cancel returns with nothing
        ' changed.
        Dim answer As Object = MsgBox("全体を消去しますか？" + vbCrLf + vbCrLf + "画面全体を白で埋める        (はい)" + vbCrLf + "画面全体を透明色で埋める  (いいえ)", MsgBoxStyle.YesNoCancel)


        If answer = MsgBoxResult.Cancel Then

            Exit Sub
        Else


            If answer = MsgBoxResult.No Then

                _fillTransparent = True
                Call CreateCanvas()  '透過色　をセットする
            Else
                _fillTransparent = False
                Call CreateCanvas()
            End If
        End If


        ' After clearing, _currentSource holds a marker text instead of a file path.
        _currentSource = "初期状態"

        '後のチェックのために
        PreviewPictureBox.Image = _previewBitmap


        Call RedrawAll()  '全部
        Me.InfoLabel1.Text = "全体画像サイズ" + "  " + "( " + CStr(_imageWidth) + " × " + CStr(_imageHeight) + " ) ピクセル"
    End Sub

    ''' <summary>
    ''' All three handlers move focus to ActionButton6 when either combo box opens or closes its
    ''' list or the mouse leaves it, so the combo boxes do not keep keyboard focus.
    ''' </summary>
    Private Sub FocusEditorOnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionComboBox1.DropDown, OptionComboBox2.DropDown

        Me.ActionButton6.Focus()

    End Sub

    Private Sub FocusEditorOnEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionComboBox1.DropDownClosed, OptionComboBox2.DropDownClosed

        Me.ActionButton6.Focus()

    End Sub

    Private Sub FocusEditorOnLeave(ByVal sender As Object, ByVal e As EventArgs) Handles OptionComboBox1.MouseLeave, OptionComboBox2.MouseLeave

        Me.ActionButton6.Focus()
    End Sub

End Class
