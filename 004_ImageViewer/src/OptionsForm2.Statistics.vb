' Counts the loaded picture entries by rating, file format, tag, width, height, posted year and
' file year, and writes each count into the label of an item in the form's filter lists, as in
' "png (12)". RefreshStatistics first shrinks one shared list font until a probe checkbox fits the
' width of a list, and applies that font to the lists. It then walks every entry once per
' category, setting _progressStage and resetting _currentIndex2 at the start of each pass, and
' calling UpdateProgress after each entry. Tag hits are also recorded in _imageTags, and the two
' date lists are rebuilt with their check states taken from ViewFlags.
Option Explicit On

Imports System.IO

Partial Public Class OptionsForm2
    Inherits Form

    ''' <summary>
    ''' Ratings, FilePaths and _imageTags are read by the same index as PictureEntries, so each
    ''' needs at least as many rows as there are entries. The fixed lists are written through
    ''' Items(index), which replaces an existing item but cannot add one, so each list must already
    ''' hold enough items.
    ''' </summary>
    Private Sub RefreshStatistics()
        'フォント設定
        Dim listFont As New Font("ＭＳ 明朝", 14.9 * ViewerState.LabelScale * _scaleFactor)
        Dim fontSize As Single = 14.9
        ' Each pass builds a font at fontSize times LabelScale and _scaleFactor, gives it to
        ' TenthOptionCheck and refreshes the checkbox before its width is compared. The size drops
        ' by 0.1 while the checkbox is at least as wide as SixthCheckList. Once shrinking has
        ' begun, it goes on until there is also a margin of half the scroll bar's width. At the
        ' starting size, fontSize is not below 14.9F, so a checkbox that already fits ends the
        ' loop at once.
        Do
            Dim previousFont As Font = listFont
            listFont = New Font("ＭＳ 明朝", fontSize * ViewerState.LabelScale * _scaleFactor)
            TenthOptionCheck.Font = listFont
            ' On the first pass this releases the font built before the loop. On later passes it
            ' releases the font the checkbox held until the assignment above.
            previousFont.Dispose()
            TenthOptionCheck.Refresh()

            If TenthOptionCheck.Width + VerticalScrollBar.Width * 0 >= SixthCheckList.Width Then
                fontSize = fontSize - 0.1
            Else
                If fontSize < 14.9F AndAlso TenthOptionCheck.Width + VerticalScrollBar.Width / 2 >= SixthCheckList.Width Then
                    fontSize = fontSize - 0.1
                Else
                    Exit Do
                End If
            End If
        Loop

        ' Moves the probe checkbox so its left edge lines up with SixthCheckList.
        Dim offset As Integer = TenthOptionCheck.Left - SixthCheckList.Left
        TenthOptionCheck.Left = TenthOptionCheck.Left - offset

        ' The font left by the loop is shared by these six lists. ThirdCheckList keeps its own
        ' font.
        FirstCheckList.Font = listFont
        FourthCheckList.Font = listFont
        SixthCheckList.Font = listFont
        SeventhCheckList.Font = listFont
        FifthCheckList.Font = listFont
        SecondCheckList.Font = listFont

        ' These two values become offsets on the bucket edges in the width and height passes:
        ' RetryCount is added to each lower edge and PendingCount to each upper edge. With IsBusy
        ' False and IsEnabled True, the edges become 101..400 and 401..800, so a width of 400
        ' lands only in the 100–400 bucket. With both flags True, the edges stay inclusive on both
        ' sides and 400 is counted in both buckets.
        If ViewFlags.IsBusy = True Then
            ViewFlags.RetryCount = 0
        Else
            ViewFlags.RetryCount = 1
        End If
        If ViewFlags.IsEnabled = True Then
            ViewFlags.PendingCount = 0
        Else
            ViewFlags.PendingCount = -1
        End If

        ' Resetting _currentIndex2 at each stage makes UpdateProgress count from zero within the
        ' pass.
        _progressStage = 1 : _currentIndex2 = 0

        Dim ratingCounts(0 To 5) As Integer
        For i = 0 To ViewerState.PictureEntries.Length - 1 Step 1
            Dim rating As Integer = ViewerState.ThumbnailInstance.Ratings(i)
            ' A rating outside 0..5 is skipped, so the six counts can add up to fewer than the
            ' number of entries.
            If rating >= 0 And rating <= 5 Then
                ratingCounts(rating) += 1
            End If
            _currentIndex2 += 1 : UpdateProgress()
        Next


        ' Items 0 to 5 match ratings 0 to 5 directly. The full-width spaces make the labels line
        ' up.
        Dim ratingText As String
        ratingText = "なし　　　 (" & ratingCounts(0) & ")"
        SecondCheckList.Items(0) = ratingText
        ratingText = "★　　　　 (" & ratingCounts(1) & ")"
        SecondCheckList.Items(1) = ratingText
        ratingText = "★★　　　 (" & ratingCounts(2) & ")"
        SecondCheckList.Items(2) = ratingText
        ratingText = "★★★　　 (" & ratingCounts(3) & ")"
        SecondCheckList.Items(3) = ratingText
        ratingText = "★★★★　 (" & ratingCounts(4) & ")"
        SecondCheckList.Items(4) = ratingText
        ratingText = "★★★★★ (" & ratingCounts(5) & ")"
        SecondCheckList.Items(5) = ratingText

        '画像形式
        _progressStage = 2 : _currentIndex2 = 0

        ' Slots: 0 jpeg family, 1 png, 2 gif, 3 tiff, 4 bmp and dib, 5 any other extension, 6
        ' webp, 7 file not found on disk.
        Dim formatCounts(0 To 7) As Integer
        For i = 0 To ViewerState.PictureEntries.Length - 1 Step 1

            Dim extension As String = ViewerState.PictureEntries(i).FileType
            Dim filePath As String = ViewerState.ThumbnailInstance.FilePaths(i)

            ' A missing file goes to slot 7 whatever its extension, and File.Exists also returns
            ' False for an empty path.
            If File.Exists(filePath) = False Then
                formatCounts(7) += 1

            Else
                If filePath <> "" Then
                    ' Lower-casing lets ".JPG" and ".Jpeg" match the lower-case cases below.
                    extension = Path.GetExtension(filePath).ToLower
                Else
                    extension = ""
                End If

                Select Case extension
                    Case ".jpg" : formatCounts(0) += 1
                    Case ".jpeg" : formatCounts(0) += 1
                    Case ".png" : formatCounts(1) += 1
                    Case ".gif" : formatCounts(2) += 1
                    Case ".tif" : formatCounts(3) += 1
                    Case ".tiff" : formatCounts(3) += 1
                    Case ".bmp" : formatCounts(4) += 1
                    Case ".jfif" : formatCounts(0) += 1
                    Case ".jpe" : formatCounts(0) += 1
                    Case ".dib" : formatCounts(4) += 1
                    Case ".webp" : formatCounts(6) += 1
                    Case Else : formatCounts(5) += 1
                End Select
            End If
            _currentIndex2 += 1 : UpdateProgress()
        Next


        'groupbox_画像形式
        Dim formatText As String
        ' The display order differs from the slot order: slot 6 (webp) is written to item 5 and
        ' slot 5 (other) to item 6.
        formatText = "jpg  (" & formatCounts(0) & ")"
        ThirdCheckList.Items(0) = formatText
        formatText = "png  (" & formatCounts(1) & ")"
        ThirdCheckList.Items(1) = formatText
        formatText = "gif  (" & formatCounts(2) & ")"
        ThirdCheckList.Items(2) = formatText
        formatText = "tiff (" & formatCounts(3) & ")"
        ThirdCheckList.Items(3) = formatText
        formatText = "bmp  (" & formatCounts(4) & ")"
        ThirdCheckList.Items(4) = formatText
        formatText = "webp  (" & formatCounts(6) & ")"
        ThirdCheckList.Items(5) = formatText
        formatText = "その他(" & formatCounts(5) & ")"
        ThirdCheckList.Items(6) = formatText
        formatText = "ﾘﾝｸ切れ(" & formatCounts(7) & ")"
        ThirdCheckList.Items(7) = formatText

        'ジャンル
        _progressStage = 3 : _currentIndex2 = 0

        ' ReDim Preserve keeps the existing flags and gives one flag per tag row, with row 0 for
        ' the untagged row.
        ReDim Preserve ViewFlags.LoadedFlags(0 To ViewerState.ToolNames.Length - 1 + 1)
        Dim tagCounts(0 To ViewerState.ToolNames.Length - 1 + 1) As Integer
        'tagCounts(0)が「タグなし」、tagCounts(1)に第一項目、tagCounts(2)に第二項目の件数が格納される
        'なし項目は「タグなし」から始まる

        For i = 0 To ViewerState.PictureEntries.Length - 1 Step 1
            Dim tagText As String = ViewerState.PictureEntries(i).Tags
            ' An empty Tags string counts only as untagged and is not matched against any keyword.
            If tagText = "" Then
                tagCounts(0) += 1
                _imageTags(i, 0) = True

            Else

                ' Tags that begin with this five-character marker are cut down to the marker
                ' alone, so whatever follows it is ignored for matching.
                If Len(tagText) >= 5 Then
                    If Mid(tagText, 1, 5) = "GIF動画" Then
                        tagText = "GIF動画"
                    End If
                End If

                For j = 0 To ViewerState.ToolNames.Length - 1 Step 1
                    Dim keyword As String = ViewerState.ToolNames(j)
                    If keyword <> "" Then
                        ' Contains is a quick pre-check. The scan below then tries each position
                        ' where the keyword's first character appears and accepts a hit only when
                        ' the keyword is followed by ";" or by the end of the string, which is
                        ' what the appended ";" allows for. With tags "cat;catfish", the keyword
                        ' "cat" is accepted at position 1, "fish" is accepted at the end, and
                        ' "cat" at position 5 is rejected because "f" follows it.
                        If tagText.Contains(keyword) Then

                            Dim firstChar As String = Mid(keyword, 1, 1)
                            ' Near the end of the string, Mid returns a shorter piece, which
                            ' cannot equal the keyword, so the bound needs no extra guard. Each
                            ' accepted position adds one, so a keyword that appears twice in one
                            ' entry is counted twice.
                            For k = 1 To Len(tagText) - Len(firstChar) + 1 Step 1
                                Dim currentChar As String = Mid(tagText, k, 1)
                                If firstChar = currentChar Then

                                    '次でキーワードが該当するかどうかを検証する
                                    If Mid(tagText, k, Len(keyword)) = keyword AndAlso
                                       Mid(tagText & ";", k, Len(keyword) + 1) = keyword & ";" Then
                                        tagCounts(j + 1) += 1
                                        '使用されていることを記録する
                                        _imageTags(i, j + 1) = True

                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

            End If
            _currentIndex2 += 1
            UpdateProgress()
        Next

        'タグなし項目文字数
        Dim noTagText As String = "タグなし"
        ' Caps how many dots the padding loop below will try: twice the length of the untagged
        ' label, or later twice the length of the widest name.
        Dim dotLimit As Integer = Len(noTagText) * 2

        '最長のジャンル名取得
        Dim measureBitmap As New Bitmap(10, 10)
        ' The small bitmap exists only to supply a Graphics object for MeasureString, and both are
        ' disposed once measuring is done.
        Dim measureGraphics As Graphics = Graphics.FromImage(measureBitmap)
        Dim textSize As SizeF = measureGraphics.MeasureString(noTagText, listFont)
        ' maxWidth starts at the width of the untagged label, and widestIndex -1 means that label
        ' is the widest. The width of "a" later serves as the tolerance for matching widths.
        Dim maxWidth As Integer = CInt(textSize.Width)
        textSize = measureGraphics.MeasureString("a", listFont)
        Dim charWidth As Integer = CInt(textSize.Width)
        Dim widestIndex As Integer = -1

        '二番目の単語リストを作成する

        Dim dotPaddings(0 To ViewerState.ToolNames.Length - 1 + 1) As String
        ' The first pass below keeps names of up to 14 characters and cuts longer ones to 13
        ' characters plus "～". This is the fallback if no prefix in the next loop fits.
        Dim shortNames(0 To ViewerState.ToolNames.Length - 1) As String

        For i = 0 To ViewerState.ToolNames.Length - 1
            Dim nameLength As Integer = Len(ViewerState.ToolNames(i))
            Select Case nameLength
                Case <= 14
                    shortNames(i) = ViewerState.ToolNames(i)
                Case 14
                    shortNames(i) = Mid(ViewerState.ToolNames(i), 1, 14)
                Case Else
                    shortNames(i) = Mid(ViewerState.ToolNames(i), 1, 13) & "～"
            End Select
        Next

        '横幅が一定以内の長さの文字列を生成する

        For i = 0 To ViewerState.ToolNames.Length - 1
            ' Tries prefixes from the full name downward, adding "～" whenever the name is cut. It
            ' keeps the first prefix whose text, measured with a box glyph in front and a sample
            ' count " (77)" after it, is narrower than FirstCheckList.
            Dim toolName As String = ViewerState.ToolNames(i)
            For j = Len(toolName) To 1 Step -1
                Dim candidate As String = Mid(toolName, 1, j)
                If j < Len(toolName) Then
                    candidate = candidate & "～"
                End If
                Dim candidateSize As SizeF = measureGraphics.MeasureString("□" & candidate & " (77)", listFont)
                If candidateSize.Width < FirstCheckList.Width Then
                    shortNames(i) = candidate
                    ' Setting j to 0 makes the Step -1 loop end after this pass.
                    j = 0
                End If
            Next
        Next

        '二番目のリストの中で一番横幅が大きいもの

        For i = 0 To ViewerState.ToolNames.Length - 1 Step 1
            ' Finds the widest shortened name. When widths tie, the earlier name stays, and the
            ' dot cap is then based on the widest name's length.
            Dim shortName As String = shortNames(i)
            textSize = measureGraphics.MeasureString(shortName, listFont)
            Dim nameWidth As Integer = CInt(textSize.Width)
            If nameWidth > maxWidth Then
                maxWidth = nameWidth
                widestIndex = i
                dotLimit = Len(shortNames(i)) * 2
            End If
        Next

        '一番長いジャンル名にあわせて末尾に(.)(..)(...)を追加する

        For j = -1 To ViewerState.ToolNames.Length - 1 Step 1

            ' j = -1 handles the untagged label, whose padding goes to dotPaddings(0). Tag j uses
            ' dotPaddings(j + 1).
            Dim baseName As String
            If j = -1 Then
                baseName = noTagText
            Else
                baseName = shortNames(j)
            End If
            Dim dots As String = ""

            For i = 0 To dotLimit Step 1
                textSize = measureGraphics.MeasureString(baseName & dots, listFont)
                Dim dotsWidth As Integer = CInt(textSize.Width)
                ' Dots are added one at a time until the measured width is within half a character
                ' of maxWidth. For example, with maxWidth 120 and charWidth 8, any width from 116
                ' to 124 is accepted. Setting i to 10000 ends the loop. If no count up to the cap
                ' fits, the entry stays Nothing, which later gives no padding.
                If maxWidth - charWidth / 2 <= dotsWidth And dotsWidth <= maxWidth + charWidth / 2 Then
                    dotPaddings(j + 1) = dots
                    i = 10000
                End If
                dots = dots & "."
            Next
        Next

        measureGraphics.Dispose()
        measureBitmap.Dispose()

        'グループ名文字列を揃える

        Dim spaces As String
        ' The dots were used only to measure widths. Each run of dots is replaced with the same
        ' number of spaces, at most 30, so the counts line up without visible dots.
        spaces = "                              "
        For i = 0 To ViewerState.ToolNames.Length - 1 + 1
            Dim paddingText As String = Mid(spaces, 1, Len(dotPaddings(i)))
            dotPaddings(i) = paddingText
        Next

        'リストに項目を追加
        Dim itemText As String
        ' The untagged row is always written, and tag rows are written only while the list is
        ' enabled.
        itemText = "タグなし" & dotPaddings(0) & " (" & tagCounts(0) & ")"
        FirstCheckList.Items(0) = itemText

        If FirstCheckList.Enabled = True Then
            For i = 0 To ViewerState.ToolNames.Length - 1 Step 1
                itemText = shortNames(i) & dotPaddings(i + 1) & " (" & tagCounts(i + 1) & ")"
                FirstCheckList.Items(i + 1) = itemText
            Next
        End If

        '横幅
        _progressStage = 4 : _currentIndex2 = 0

        ' Eight width buckets. The edges given to FormatRange below are the same edges, before any
        ' offset.
        Dim widthCounts(0 To 7) As Integer
        For i = 0 To ViewerState.PictureEntries.Length - 1 Step 1
            Dim imageWidth As Integer = CInt(ViewerState.PictureEntries(i).ImageWidth)
            If imageWidth <= 100 + ViewFlags.PendingCount Then widthCounts(0) += 1
            If 100 + ViewFlags.RetryCount <= imageWidth And imageWidth <= 400 + ViewFlags.PendingCount Then widthCounts(1) += 1
            If 400 + ViewFlags.RetryCount <= imageWidth And imageWidth <= 800 + ViewFlags.PendingCount Then widthCounts(2) += 1
            If 800 + ViewFlags.RetryCount <= imageWidth And imageWidth <= 1280 + ViewFlags.PendingCount Then widthCounts(3) += 1
            If 1280 + ViewFlags.RetryCount <= imageWidth And imageWidth <= 1920 + ViewFlags.PendingCount Then widthCounts(4) += 1
            If 1920 + ViewFlags.RetryCount <= imageWidth And imageWidth <= 3840 + ViewFlags.PendingCount Then widthCounts(5) += 1
            If 3840 + ViewFlags.RetryCount <= imageWidth And imageWidth <= 6000 + ViewFlags.PendingCount Then widthCounts(6) += 1
            ' The last bucket has no upper limit, and its label passes 0 as the upper edge.
            If 6000 + ViewFlags.RetryCount <= imageWidth Then widthCounts(7) += 1
            _currentIndex2 += 1 : UpdateProgress()
        Next

        Dim widthText As String
        widthText = FormatRange(0, 100) & " (" & widthCounts(0) & ")"
        FourthCheckList.Items(0) = widthText
        widthText = FormatRange(100, 400) & " (" & widthCounts(1) & ")"
        FourthCheckList.Items(1) = widthText
        widthText = FormatRange(400, 800) & " (" & widthCounts(2) & ")"
        FourthCheckList.Items(2) = widthText
        widthText = FormatRange(800, 1280) & " (" & widthCounts(3) & ")"
        FourthCheckList.Items(3) = widthText
        widthText = FormatRange(1280, 1920) & " (" & widthCounts(4) & ")"
        FourthCheckList.Items(4) = widthText
        widthText = FormatRange(1920, 3840) & " (" & widthCounts(5) & ")"
        FourthCheckList.Items(5) = widthText
        widthText = FormatRange(3840, 6000) & " (" & widthCounts(6) & ")"
        FourthCheckList.Items(6) = widthText
        widthText = FormatRange(6000, 0) & " (" & widthCounts(7) & ")"
        FourthCheckList.Items(7) = widthText


        '縦幅
        _progressStage = 5 : _currentIndex2 = 0

        ' Seven height buckets, using 1080, 2160 and 4000 as edges instead of the width edges.
        Dim heightCounts(0 To 6) As Integer
        For i = 0 To ViewerState.PictureEntries.Length - 1 Step 1
            Dim imageHeight As Integer = CInt(ViewerState.PictureEntries(i).ImageHeight)
            If imageHeight <= 100 + ViewFlags.PendingCount Then heightCounts(0) += 1
            If 100 + ViewFlags.RetryCount <= imageHeight And imageHeight <= 400 + ViewFlags.PendingCount Then heightCounts(1) += 1
            If 400 + ViewFlags.RetryCount <= imageHeight And imageHeight <= 800 + ViewFlags.PendingCount Then heightCounts(2) += 1
            If 800 + ViewFlags.RetryCount <= imageHeight And imageHeight <= 1080 + ViewFlags.PendingCount Then heightCounts(3) += 1
            If 1080 + ViewFlags.RetryCount <= imageHeight And imageHeight <= 2160 + ViewFlags.PendingCount Then heightCounts(4) += 1
            If 2160 + ViewFlags.RetryCount <= imageHeight And imageHeight <= 4000 + ViewFlags.PendingCount Then heightCounts(5) += 1
            If 4000 + ViewFlags.RetryCount <= imageHeight Then heightCounts(6) += 1
            _currentIndex2 += 1 : UpdateProgress()
        Next

        Dim heightText As String
        heightText = FormatRange(0, 100) & " (" & heightCounts(0) & ")"
        FifthCheckList.Items(0) = heightText
        heightText = FormatRange(100, 400) & " (" & heightCounts(1) & ")"
        FifthCheckList.Items(1) = heightText
        heightText = FormatRange(400, 800) & " (" & heightCounts(2) & ")"
        FifthCheckList.Items(2) = heightText
        heightText = FormatRange(800, 1080) & " (" & heightCounts(3) & ")"
        FifthCheckList.Items(3) = heightText
        heightText = FormatRange(1080, 2160) & " (" & heightCounts(4) & ")"
        FifthCheckList.Items(4) = heightText
        heightText = FormatRange(2160, 4000) & " (" & heightCounts(5) & ")"
        FifthCheckList.Items(5) = heightText
        heightText = FormatRange(4000, 0) & " (" & heightCounts(6) & ")"
        FifthCheckList.Items(6) = heightText

        '投稿年
        _progressStage = 6 : _currentIndex2 = 0

        ' If the year of _baseDate is Y, this holds Y, Y-1, Y-2, Y-3 and Y-4, which are the five
        ' year rows.
        For i = 0 To 4
            Dim yearDate As Date = DateAdd(DateInterval.Year, -i, _baseDate)
            _history(i) = yearDate.Year
        Next


        ' Slots 0 to 4 are those years, slot 5 is every other year, and slots 10 and 11 hold the
        ' two month ranges.
        Dim postedCounts(0 To 11) As Integer
        '年月
        For i = 0 To ViewerState.PictureEntries.Length - 1 Step 1
            ' Val reads the first four characters as a number. A date that does not start with a
            ' year gives 0 and lands in slot 5.
            Dim postedYear As Integer = Val(Mid(ViewerState.PictureEntries(i).PostedDate, 1, 4))
            Dim currentYear As Integer = _baseDate.Year
            Dim isRecent As Boolean = False

            ' In a one-line If, both statements after Then depend on the test. Only the two latest
            ' years mark an entry as recent, so only those entries reach the month check.
            If postedYear = _history(0) Then postedCounts(0) += 1 : isRecent = True
            If postedYear = _history(1) Then postedCounts(1) += 1 : isRecent = True
            If postedYear = _history(2) Then postedCounts(2) += 1
            If postedYear = _history(3) Then postedCounts(3) += 1
            If postedYear = _history(4) Then postedCounts(4) += 1
            If postedYear <> _history(0) AndAlso postedYear <> _history(1) AndAlso postedYear <> _history(2) _
               AndAlso postedYear <> _history(3) AndAlso postedYear <> _history(4) Then postedCounts(5) += 1

            If isRecent = True Then
                Dim postedDate As Date = ViewerState.PictureEntries(i).PostedDate
                ' The date is shifted by ScreenDelay years before being compared with _baseDate.
                ' The month gap is taken as an absolute value, so dates after _baseDate are
                ' counted as well. A gap of 0 to 5 calendar months goes to slot 10, 6 to 11 goes
                ' to slot 11, and a gap of 12 or more is not counted in either.
                postedDate = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, postedDate)
                Dim monthDiff As Long = Math.Abs(DateDiff(DateInterval.Month, _baseDate, postedDate))
                If monthDiff <= 5& Then
                    postedCounts(10) += 1
                ElseIf monthDiff <= 11& Then
                    postedCounts(11) += 1
                End If
            End If
            _currentIndex2 += 1 : UpdateProgress()
        Next


        ' Unlike the fixed lists, this list is cleared and rebuilt with Add, so each item's check
        ' state has to be set again as it is added.
        SixthCheckList.Items.Clear()

        Dim fiveMonthsAgo As Date = DateAdd(DateInterval.Month, -5, _baseDate)
        Dim twelveMonthsAgo As Date = DateAdd(DateInterval.Month, -12, _baseDate)

        Dim postedText As String
        ' The dates in the range label come from _nextChangeTime, _pausedTime, _sixMonthsAgoEnd
        ' and _baseDate, while the count comes from the month-gap slots.
        postedText = FormatYearMonth(_nextChangeTime) & "～" & FormatYearMonth(_baseDate) & " (" & postedCounts(10) & ")"
        SixthCheckList.Items.Add(postedText)
        Dim itemIndex As Integer = SixthCheckList.Items.Count - 1
        ' RowFlags 0 to 7 map in order to the two month ranges, the five years and the earlier
        ' row.
        SixthCheckList.SetItemChecked(itemIndex, ViewFlags.RowFlags(0))

        postedText = FormatYearMonth(_pausedTime) & "～" & FormatYearMonth(_sixMonthsAgoEnd) & " (" & postedCounts(11) & ")"
        SixthCheckList.Items.Add(postedText)
        itemIndex = SixthCheckList.Items.Count - 1
        SixthCheckList.SetItemChecked(itemIndex, ViewFlags.RowFlags(1))

        For i = 0 To 4
            postedText = _history(i) & "     (" & postedCounts(i) & ")"
            SixthCheckList.Items.Add(postedText)
            itemIndex = SixthCheckList.Items.Count - 1
            SixthCheckList.SetItemChecked(itemIndex, ViewFlags.RowFlags(i + 2))
        Next

        ' The last row is labelled with the year before the oldest year row and shows every year
        ' outside the five.
        postedText = CStr(_history(4) - 1) & "以前 (" & postedCounts(5) & ")"
        SixthCheckList.Items.Add(postedText)
        itemIndex = SixthCheckList.Items.Count - 1
        SixthCheckList.SetItemChecked(itemIndex, ViewFlags.RowFlags(7))

        '投稿年（作品ファイル）

        _progressStage = 7 : _currentIndex2 = 0

        ' The file-date pass repeats the posted-date logic on FileDate. _history gets the same
        ' years again because _baseDate has not changed.
        For i = 0 To 4
            Dim fileYearDate As Date = DateAdd(DateInterval.Year, -i, _baseDate)
            _history(i) = fileYearDate.Year
        Next


        ' Same slot layout as the posted-date counts: 0 to 4 years, 5 earlier, 10 and 11 month
        ' ranges.
        Dim fileCounts(0 To 11) As Integer
        '年月
        For i = 0 To ViewerState.PictureEntries.Length - 1 Step 1
            Dim fileYear As Integer = Val(Mid(ViewerState.PictureEntries(i).FileDate, 1, 4))
            Dim fileCurrentYear As Integer = _baseDate.Year
            Dim isFileRecent As Boolean = False

            If fileYear = _history(0) Then fileCounts(0) += 1 : isFileRecent = True
            If fileYear = _history(1) Then fileCounts(1) += 1 : isFileRecent = True
            If fileYear = _history(2) Then fileCounts(2) += 1
            If fileYear = _history(3) Then fileCounts(3) += 1
            If fileYear = _history(4) Then fileCounts(4) += 1
            If fileYear <> _history(0) AndAlso fileYear <> _history(1) AndAlso fileYear <> _history(2) _
               AndAlso fileYear <> _history(3) AndAlso fileYear <> _history(4) Then fileCounts(5) += 1

            If isFileRecent = True Then
                Dim fileDate As Date = ViewerState.PictureEntries(i).FileDate
                fileDate = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, fileDate)
                Dim fileMonthDiff As Long = Math.Abs(DateDiff(DateInterval.Month, _baseDate, fileDate))
                If fileMonthDiff <= 5& Then
                    fileCounts(10) += 1
                ElseIf fileMonthDiff <= 11& Then
                    fileCounts(11) += 1
                End If
            End If
            _currentIndex2 += 1 : UpdateProgress()
        Next

        ' Rebuilt the same way as the posted-year list, with check states taken from ColumnFlags
        ' instead of RowFlags.
        SeventhCheckList.Items.Clear()

        Dim fileFiveMonthsAgo As Date = DateAdd(DateInterval.Month, -5, _baseDate)
        Dim fileTwelveMonthsAgo As Date = DateAdd(DateInterval.Month, -12, _baseDate)

        Dim fileText As String
        fileText = FormatYearMonth(_nextChangeTime) & "～" & FormatYearMonth(_baseDate) & " (" & fileCounts(10) & ")"
        SeventhCheckList.Items.Add(fileText)
        Dim fileItemIndex As Integer = SeventhCheckList.Items.Count - 1
        ' ColumnFlags 0 to 7 follow the same row order as RowFlags in the posted-year list.
        SeventhCheckList.SetItemChecked(fileItemIndex, ViewFlags.ColumnFlags(0))

        fileText = FormatYearMonth(_pausedTime) & "～" & FormatYearMonth(_sixMonthsAgoEnd) & " (" & fileCounts(11) & ")"
        SeventhCheckList.Items.Add(fileText)
        fileItemIndex = SeventhCheckList.Items.Count - 1
        SeventhCheckList.SetItemChecked(fileItemIndex, ViewFlags.ColumnFlags(1))

        For i = 0 To 4
            fileText = _history(i) & "     (" & fileCounts(i) & ")"
            SeventhCheckList.Items.Add(fileText)
            fileItemIndex = SeventhCheckList.Items.Count - 1
            SeventhCheckList.SetItemChecked(fileItemIndex, ViewFlags.ColumnFlags(i + 2))
        Next

        fileText = CStr(_history(4) - 1) & "以前 (" & fileCounts(5) & ")"
        SeventhCheckList.Items.Add(fileText)
        fileItemIndex = SeventhCheckList.Items.Count - 1
        SeventhCheckList.SetItemChecked(fileItemIndex, ViewFlags.ColumnFlags(7))

    End Sub

End Class
