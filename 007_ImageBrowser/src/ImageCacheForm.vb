''' <summary>
''' Adds image files to the entry list kept in AppState, one file per TryAddImage call, and keeps
''' that list ordered by file name. For each accepted file, TryAddImage builds three values and
''' stores them in the new entry with the file's dimensions, dates and rating: a 96-pixel thumbnail
''' from CreateThumbnail, a display name fitted to the cell width from GetFittedFileName, and a size
''' string from FormatFileSize. Unless subfolders are being read, it also fills the main form's
''' preview and labels for the file just added. AppState.IsAnimated is shared: CreateThumbnail sets
''' it and TryAddImage copies it into the entry, so each entry takes the value left by its own
''' thumbnail call.
''' </summary>
Public Class ImageCacheForm
    'フォームのロード
    Private Sub FormSub_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    '履歴（お気に入り）データを読み込む
    Public Function TryAddImage(ByVal strFilePath As String) As Boolean
        Dim ichos As Integer

        ' A missing file is refused before any other work, and False tells the caller that nothing
        ' was added.
        If Not (IO.File.Exists(strFilePath)) Then Return False

        Dim strExt As String

        Dim s As Integer = 1
        Dim strNr As String
        ' Entries is 1-based and EntryCount is its count. A path already present, compared
        ' exactly and case-sensitively, is rejected with a beep.
        For s = 1 To AppState.EntryCount
            strNr = AppState.Entries(s).FileName
            If strNr = strFilePath Then

                Call AppState.PlayThrottledBeep(1)
                Return False

            End If

        Next

        '拡張子を取得
        strExt = IO.Path.GetExtension(strFilePath).ToLower
        ' The extension is lowercased first, so ".JPG" and ".jpg" are both accepted. WebP is
        ' accepted only when AppState.WebpInstalled is set, and any extension not listed returns
        ' False.
        Select Case strExt
            Case ".jpg",
             ".jpeg",
             ".jpe",
             ".jfif",
             ".png",
             ".bmp",
             ".dib",
             ".tiff",
             ".tif",
             ".gif"
                'OK
            Case ".webp"
                If AppState.WebpInstalled = False Then Return False
                'OK
            Case ".exif"
                'OK
            Case Else
                Return False
        End Select

        '履歴（お気に入り）画像データの読み込み
        Static DenyNo As Integer = 0

        ' This is a placeholder thumbnail. CreateThumbnail's result replaces it, or, when loading
        ' fails, a clone of UnreadableBitmap does.
        Dim bmprFv As New Bitmap(32, 32)

        '表示用の、リストビュー格納用の、ファイル名　を取得
        Dim strNameHitu As String
        Try
            strNameHitu = System.IO.Path.GetFileName(strFilePath)
        Catch wwa As Exception
            strNameHitu = "###"
        End Try

        Dim initx As String
        Dim intx, inty As Integer
        '画像の読み込み
        Try
            ' IsAnimated is reset here and in the Catch. Only CreateThumbnail sets it, for a
            ' multi-frame non-TIFF image, and its value is then copied into the entry's IsAnimated.
            AppState.IsAnimated = False
            '画像の読み込み
            Dim bmprC As Bitmap
            ' WebP goes through AppState.LoadImage, and every other accepted format goes through
            ' Bitmap.FromFile.
            If strExt = ".webp" Then
                'webPの読み込み
                bmprC = AppState.LoadImage(strFilePath)
            Else
                bmprC = Bitmap.FromFile(strFilePath)
            End If

            bmprFv = CreateThumbnail(bmprC, strFilePath)

            ' When TrayWindow._isRotated is set, width and height are swapped in both the text and
            ' the stored dimensions, so a 4000 × 3000 image is recorded as 3000 × 4000.
            If AppState.TrayWindow._isRotated = False Then
                initx = bmprC.Width & " × " & bmprC.Height & " Pixel "
                intx = bmprC.Width
                inty = bmprC.Height
            Else
                initx = bmprC.Height & " × " & bmprC.Width & " Pixel "
                intx = bmprC.Height
                inty = bmprC.Width
            End If
            bmprC.Dispose()
        Catch e As Exception
            ' A failure while loading or thumbnailing still adds the entry, with the
            ' unreadable-image bitmap, "## × ##" as size text and zero dimensions.
            AppState.IsAnimated = False
            bmprFv = AppState.UnreadableBitmap.Clone
            initx = "## × ##"
            intx = 0 : inty = 0
        End Try

        Dim chos As Integer
        ' FileLen gives the byte count; for example, 1234567 bytes becomes "1,234,567 Bytes". On
        ' failure ichos stays 0 and the text ends in "### Bytes".
        Try
            chos = FileLen(strFilePath)
            initx = initx &
                   "  " & Format(chos, "#,#") & " Bytes"
            ichos = chos
        Catch eef As Exception
            initx &= "  ### Bytes"
        End Try

        'ファイル名
        Dim strNameFull As String
        Try
            strNameFull = GetFittedFileName(strFilePath)
        Catch effw As Exception
            strNameFull = "###"
        End Try

        '更新日時　作成日時
        Dim dttKos, dttKc As DateTime
        ' If either time cannot be read, both fall back to one fixed date.
        Try
            dttKos = IO.File.GetLastWriteTime(strFilePath)
            dttKc = IO.File.GetCreationTime(strFilePath)
        Catch f As Exception
            dttKos = "2010/01/01" : dttKc = "2010/01/01"
        End Try

        '評価点
        Dim inthyka As Integer
        ' The rating later indexes AppState.RatingLabels and picks the label colour, so it must be
        ' a valid index there. It is 0 when reading fails.
        Try
            inthyka = AppState.Metadata.LoadFileDetails(strFilePath)
        Catch wwe As Exception
            inthyka = 0
        End Try

        ' For an empty list the entry goes straight to index 1 once the array is grown; index 0 is
        ' not used.
        If AppState.EntryCount = 0 Then
            AppState.EntryCount = 1
            ReDim Preserve AppState.Entries(AppState.EntryCount)

            AppState.Entries(1).FileName = strFilePath
            AppState.Entries(1).Name = strNameHitu
            AppState.Entries(1).Thumbnail = bmprFv.Clone
            AppState.Entries(1).IsAnimated = AppState.IsAnimated
            AppState.Entries(1).DisplayName = strNameFull

            AppState.Entries(1).SizeText = initx
            AppState.Entries(1).IsChecked = True

            AppState.LastAddedIndex = 1

        Else
            Dim mae As Integer = 0
            Dim strmaJ As String
            Dim strNaKs As String
            Dim entryName As String
            Dim entrySize As Integer
            Dim entryIndex As Integer
            ' The order is case-insensitive and based on Name, which holds the file name
            ' without the folder.
            strNaKs = strNameHitu.ToLower
            ' The scan sets mae to the first position whose lowercase Name sorts after the new
            ' name, and ends the loop by setting s to EntryCount. If mae stays 0, the new entry
            ' belongs at the end. Example: with names a.jpg and c.jpg, adding b.jpg gives mae 2.
            For s = 1 To AppState.EntryCount
                strmaJ = AppState.Entries(s).Name.ToLower

                If strmaJ > strNaKs Then
                    '辞書順で後の場合
                    mae = s
                    s = AppState.EntryCount
                ElseIf strmaJ = strNaKs Then
                    '同じファイル名の場合
                    If strmaJ = "01時画像.png" Then
                        DenyNo = DenyNo + 1
                    End If

                    Dim jjj As Integer = s

                    ' The inner loop walks the run of entries sharing the new name, which are kept
                    ' in ascending FileSize order. Each entry no larger than the new file moves
                    ' mae past it, the first larger one becomes the insertion point, and the first
                    ' different name ends both loops. Example: sizes 100 and 300 at 4 and 5, with
                    ' a new file of 200 bytes, give mae 5. A run reaching the list's end leaves
                    ' mae at EntryCount + 1, which is the new last slot once the array grows.
                    For entryIndex = s To AppState.EntryCount

                        entryName = AppState.Entries(entryIndex).Name.ToLower
                        If entryName = strmaJ Then
                            '同じファイル名のファイルのサイズ
                            entrySize = AppState.Entries(entryIndex).FileSize

                            If entrySize <= ichos Then
                                jjj = entryIndex + 1
                                mae = entryIndex + 1
                            Else
                                '同じファイル名　同じかより大きい場合 上書き 追加
                                jjj = entryIndex
                                mae = entryIndex
                                s = AppState.EntryCount
                                entryIndex = AppState.EntryCount
                            End If
                        Else
                            s = AppState.EntryCount
                            entryIndex = AppState.EntryCount
                        End If
                    Next

                End If
            Next

            '追加
            AppState.EntryCount = AppState.EntryCount + 1
            ' ReDim Preserve keeps the existing entries and adds one slot at the new EntryCount.
            ReDim Preserve AppState.Entries(AppState.EntryCount)

            ' Outside subfolder reading, adding a second or later entry enables saving the list
            ' and the context menu.
            If AppState.IsReadingSubfolders = False Then
                With UserSettings.DisplayHelper.AppContext.MainForm
                    If AppState.EntryCount <= 1 Then
                        'タブの中のデータが１個になった場合
                        .LoadListButton.Enabled = True
                        .SaveListButton.Enabled = False
                    Else
                        .SaveListButton.Enabled = True
                        .MainContextMenu.Enabled = True
                    End If
                End With
            End If

            ' mae 0 means no existing name sorts after the new one, so the entry is appended in
            ' the new last slot.
            If mae = 0 Then
                AppState.Entries(AppState.EntryCount).FileName = strFilePath
                AppState.Entries(AppState.EntryCount).Name = strNameHitu
                AppState.Entries(AppState.EntryCount).Thumbnail = bmprFv.Clone
                AppState.Entries(AppState.EntryCount).DisplayName = strNameFull
                AppState.Entries(AppState.EntryCount).SizeText = initx
                AppState.Entries(AppState.EntryCount).IsChecked = True '.5.1.6
                AppState.Entries(AppState.EntryCount).IsAnimated = AppState.IsAnimated

                AppState.LastAddedIndex = AppState.EntryCount

            Else
                ' Shifts entries mae..EntryCount-1 up by one, walking downward so that no entry
                ' is overwritten before it has been moved.
                For u = AppState.EntryCount - 1 To mae + 1 - 1 Step -1
                    'インデックスを前にずらす
                    AppState.Entries(u + 1) = AppState.Entries(u - 1 + 1)
                Next

                ' The slot at mae, freed by the shift, gets the new entry. LastAddedIndex records
                ' it so that the fields set after this branch land in the same entry.
                AppState.Entries(mae).FileName = strFilePath
                AppState.Entries(mae).Name = strNameHitu
                AppState.Entries(mae).Thumbnail = bmprFv.Clone
                AppState.Entries(mae).DisplayName = strNameFull
                AppState.Entries(mae).SizeText = initx
                AppState.Entries(mae).IsChecked = True '.5.1.6
                AppState.Entries(mae).IsAnimated = AppState.IsAnimated

                AppState.LastAddedIndex = mae

            End If

        End If

        ' During subfolder reading the form is left untouched. Otherwise the preview shows a clone
        ' of the thumbnail, unless ShowHidden is set, and the labels describe the new file.
        If AppState.IsReadingSubfolders = False Then
            With UserSettings.DisplayHelper.AppContext.MainForm
                If AppState.ShowHidden = False Then
                    .CgPictureBox.Image = bmprFv.Clone
                End If
                'ラベルに文字列をセット
                .FolderLabel.Text = System.IO.Path.GetDirectoryName(strFilePath)
                .FileNameLabel.Text = strNameHitu
                .SizeLabel.Text = initx

                .UpdatedTimeLabel.Text = "更新日時 " & dttKos
                .CreatedTimeLabel.Text = "作成日時 " & dttKc
                .RatingLabel.Text = "評価 " & AppState.RatingLabels(inthyka)
                .ShowDummySelectedCheckBox.Checked = True

                Dim cIro As Color

                cIro = System.Drawing.Color.Orange
                ' A rated file shows its rating in orange, and rating 0 uses the default control
                ' colour.
                If inthyka = 0 Then
                    cIro = System.Windows.Forms.Control.DefaultForeColor
                End If
                .RatingLabel.ForeColor = cIro
            End With
        End If

        'シフトファイル名　pxをセット
        AppState.Entries(AppState.LastAddedIndex).Width = intx
        AppState.Entries(AppState.LastAddedIndex).Height = inty
        AppState.Entries(AppState.LastAddedIndex).ModifiedAt = dttKos
        AppState.Entries(AppState.LastAddedIndex).CreatedAt = dttKc
        AppState.Entries(AppState.LastAddedIndex).FileSize = ichos
        AppState.Entries(AppState.LastAddedIndex).Rating = inthyka
        AppState.Entries(AppState.LastAddedIndex).FileSizeText = FormatFileSize(AppState.Entries(AppState.LastAddedIndex).FileSize)

        '保存日順
        Dim cakK As String
        ' Cuts the time to midnight by rebuilding the date as a string, which is parsed back under
        ' the current culture. Then YearOffset years are added.
        Dim yearhi As Date = dttKos
        ' Example: a file last written at 14:30 becomes midnight of that same day, and with
        ' YearOffset 1 it then moves one year later.
        cakK = yearhi.Year & "/" & yearhi.Month & "/" & yearhi.Day & " 00:00:00"
        yearhi = cakK
        yearhi = DateAdd(DateInterval.Year, AppState.YearOffset, yearhi)
        AppState.Entries(AppState.LastAddedIndex).LastWriteLimit = yearhi

        '取り込み日順
        Dim cakr As String
        ' The creation time gets the same cut to midnight and the same YearOffset shift, for
        ' CreationLimit.
        Dim torikomi As Date = dttKc
        cakr = torikomi.Year & "/" & torikomi.Month & "/" & torikomi.Day & " 00:00:00"
        torikomi = cakr
        torikomi = DateAdd(DateInterval.Year, AppState.YearOffset, torikomi)
        AppState.Entries(AppState.LastAddedIndex).CreationLimit = torikomi

        ' With ShowHidden set the function returns here, so neither ScrollRange nor the grid is
        ' updated.
        If AppState.ShowHidden = True Then Return True

        ' The constant terms add up to zero, so this is Int(EntryCount / ThumbnailsPerRow). For example
        ' 25 entries with ThumbnailsPerRow 10 gives 2 * 120 = 240. Fewer entries than ThumbnailsPerRow gives 0,
        ' which is raised to 1.
        Dim inttot As Integer = Int(AppState.EntryCount / AppState.ThumbnailsPerRow) - 3 + 1 + 2 + 0
        inttot = inttot * 120 '120
        If inttot <= 0 Then inttot = 1

        AppState.ScrollRange = inttot

        ' The grid picture box is repainted only outside subfolder reading and only while
        ' IsGridHidden is off.
        If AppState.IsReadingSubfolders = False Then
            With UserSettings.DisplayHelper.AppContext.MainForm
                If AppState.IsGridHidden = False Then .AllPictureBox.Refresh()
            End With
        End If

        Return True

    End Function

    'ファイルサイズ (KB)
    Public Function FormatFileSize(ByVal uint64Size As Integer) As String

        ' The thresholds are decimal multiples of 1024, the divisors are powers of 1024, and the
        ' result is truncated rather than rounded. Example: 1500000 bytes passes the 1024000 test;
        ' 1500000 / 1048576 = 1.4305, times 100 is 143.05, and Int gives 143, so the text is "
        ' 1.43MB ".
        FormatFileSize = " " & Format(uint64Size, "#,#") & "B "
        Dim label5 As String
        If uint64Size >= 1024000000 Then
            label5 = Int(uint64Size / 1024 / 1024 / 1024 * 100) / 100
            FormatFileSize = " " & label5 & "GB "
        ElseIf uint64Size >= 1024000 Then
            label5 = Int(uint64Size / 1024 / 1024 * 100) / 100
            FormatFileSize = " " & label5 & "MB "
        ElseIf uint64Size >= 1024 Then
            ' Example: 2000 bytes gives 2000 / 1024 * 10 = 19.53, which truncates to 19, so the
            ' text is " 1.9KB ".
            label5 = Int(uint64Size / 1024 * 10) / 10
            FormatFileSize = " " & label5 & "KB "
        ElseIf uint64Size = 0 Then
            ' Zero gets its own text with a full-width digit, because the "#,#" format prints
            ' nothing for 0.
            FormatFileSize = " ０ B "
        Else
            ' Sizes from 1 to 1023 stay in bytes; for example, 500 gives " 500B ".
            FormatFileSize = " " & Format(uint64Size, "#,#") & "B "
        End If

        Return FormatFileSize

    End Function

    ''' <summary>
    ''' Returns the file name fitted to a 96-pixel cell in AppState.DisplayFont. If the full name
    ''' measures no wider than 96, it comes back unchanged. Otherwise the method tries ever shorter
    ''' prefixes of the name without extension, one character less each time, followed by "～" and
    ''' the extension, and returns the first that fits. It returns "#" when no prefix fits, and also
    ''' when the name without extension is empty. The bitmap only provides a Graphics for
    ''' MeasureString.
    ''' </summary>
    Public Function GetFittedFileName(ByVal uint64Size As String) As String

        Dim ext As String = IO.Path.GetExtension(uint64Size)
        Dim label5 As String = IO.Path.GetFileName(uint64Size)

        Dim path As String = IO.Path.GetFileNameWithoutExtension(uint64Size)
        Dim xcellHaba As Integer = 96
        Dim bmp As Bitmap = New Bitmap(xcellHaba, xcellHaba)

        Dim g As Graphics = Graphics.FromImage(bmp)

        Dim sizeX As SizeF = g.MeasureString(label5, AppState.DisplayFont)

        '指定した幅より小さかったら
        If sizeX.Width <= xcellHaba Then
            Return label5
        End If

        Dim intLen As Integer = Len(path)

        Dim i As Integer
        For i = intLen To 1 Step -1
            Dim s As String = Mid(path, 1, i) & "～" & ext
            sizeX = g.MeasureString(s, AppState.DisplayFont)
            If sizeX.Width <= xcellHaba Then
                Return s
            End If
        Next

        Return "#"

    End Function

    ''' <summary>
    ''' Draws fromImage scaled into a 96 × 96 light-gray square, centred along the shorter axis, and
    ''' returns that square. It also sets AppState.IsAnimated, which TryAddImage stores in the
    ''' entry. It may pass fromImage to RotateByTag.
    ''' </summary>
    Public Overloads Function CreateThumbnail(ByRef fromImage As Bitmap, ByVal strPath As String) As Bitmap

        AppState.IsAnimated = False

        'backgroundはそれぞれの幅及び高さを96pxとした、正方形のBitmap
        Dim background As Bitmap
        Dim imgSize As Integer = 96

        'contains200は、上記Bitmapをインスタンス化したGraphicsクラス
        Dim contains200 As Graphics

        Dim intWidth As Integer = fromImage.Width
        Dim intHeight As Integer = fromImage.Height

        background = New Bitmap(imgSize, imgSize)
        contains200 = Graphics.FromImage(background)
        With contains200
            .FillRectangle(Brushes.LightGray, 0, 0, imgSize - 1, imgSize - 1)

        End With

        Dim db As System.Drawing.Imaging.FrameDimension = New System.Drawing.Imaging.FrameDimension(fromImage.FrameDimensionsList(0))
        Dim nCount As Integer = fromImage.GetFrameCount(db)

        Dim strEx As String = IO.Path.GetExtension(strPath).ToLower
        ' A TIFF never counts as animated, whatever its frame count. Any other format with two or
        ' more frames does.
        If (strEx = ".tif") Or (strEx = ".tiff") Then
        ElseIf nCount >= 2 Then
            AppState.IsAnimated = True
        End If

        Dim Degrees As Integer
        Degrees = AppState.Metadata.ReadAngle(strPath)

        Dim longSide As Integer
        Dim shortSide As Integer

        ' Degrees from Metadata.ReadAngle and these two Metadata resolution values decide both the
        ' aspect correction and whether the source or the finished thumbnail is rotated.
        longSide = AppState.Metadata.HorizontalResolution
        shortSide = AppState.Metadata.VerticalResolution


        '縦横回転調整 .4.4.5
        If longSide <> shortSide Then
            If Degrees <> 0 Then
                AppState.TrayWindow.RotateByTag(fromImage, Degrees)
            End If
            Dim ha, hb, hc As Integer
            ha = intWidth : hb = intHeight
            If longSide * ha > shortSide * hb Then
                intWidth = (ha * shortSide) / longSide
                intHeight = hb
            Else
                intWidth = ha
                intHeight = (hb * longSide) / shortSide
            End If

            ' Width and height were read before any rotation. So with AutoPlay on, a 90 or 270
            ' degree angle swaps them to match the turned source.
            If AppState.AutoPlay AndAlso ((Degrees = 90) Or (Degrees = 270)) Then
                hc = intWidth
                intWidth = intHeight
                intHeight = hc
            End If

        End If

        Dim l As Integer = intWidth
        If intHeight > intWidth Then
            l = intHeight
        End If

        ' Nearest-neighbour sampling is used when the height before scaling is below 96 pixels.
        If (intHeight < imgSize) Then
            contains200.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        End If

        '   真ん中により
        If intWidth >= intHeight Then
            intHeight = intHeight / intWidth * imgSize
            intWidth = intWidth / intWidth * imgSize '.5.1.5 サイズ調整
            Dim ShushokuY As Integer = (imgSize - intHeight) / 2
            'セットされたリサイズのサイズに縮小して画像を描画
            contains200.DrawImage(fromImage, 0, ShushokuY, intWidth, intHeight)
        Else
            ' Example: 200 × 300 gives a width of 64 and a left offset of 16.
            intWidth = intWidth / intHeight * imgSize '.5.1.5
            intHeight = intHeight / intHeight * imgSize '.5.1.5QChange
            Dim ShushokuX As Integer = (imgSize - intWidth) / 2
            contains200.DrawImage(fromImage, ShushokuX, 0, intWidth, intHeight)
        End If


        ' With equal resolutions, the finished 96 × 96 square is rotated instead of the source.
        If (longSide = shortSide) Then
            If (Degrees <> 0) Then
                AppState.TrayWindow.RotateByTag(background, Degrees)
            End If
        End If

        ' The play mark is drawn as a triangle outline: first a 7-pixel translucent white pen,
        ' then a 3-pixel translucent dark pen on top. This keeps an edge visible on both light and
        ' dark images.
        If AppState.IsAnimated = True Then
            Dim brMark As Brush
            Dim fntMark As Font
            Dim sngX, sngY As Single
            Dim szMark As Object
            Dim strMark As String = "▶"
            fntMark = New Font(Control.DefaultFont.Name, 68 * AppState.MinScale)
            szMark = contains200.MeasureString(strMark, fntMark)
            sngX = imgSize / 2 - szMark.Width / 2
            sngY = imgSize / 2 - szMark.Height / 2
            brMark = New SolidBrush(Color.FromArgb(150, 0, 0, 0))
            fntMark = New Font(Control.DefaultFont.Name, 50 * AppState.MinScale)
            szMark = contains200.MeasureString(strMark, fntMark)
            sngX = imgSize / 2 - szMark.Width / 2
            sngY = imgSize / 2 - szMark.Height / 2
            brMark = New SolidBrush(Color.FromArgb(80, 255, 255, 255))
            Dim ptsMark, ptsShadow As Point()
            Dim penDark, penLight As Pen
            ptsMark = {New Point(66, 48), New Point(30, 30), New Point(30, 66)}
            penDark = New Pen(Color.FromArgb(100, 0, 0, 0), 3)
            ptsShadow = {New Point(67, 49), New Point(29, 29), New Point(29, 65)}
            penLight = New Pen(Color.FromArgb(100, 255, 255, 255), 7)
            contains200.DrawPolygon(penLight, ptsMark)
            contains200.DrawPolygon(penDark, ptsMark)
        End If

        ' The grey border is drawn last, after any rotation and play mark, so it is neither
        ' rotated nor covered.
        contains200.DrawRectangle(System.Drawing.Pens.Gray, 0, 0, imgSize - 1, imgSize - 1)

        Return background

    End Function
End Class
