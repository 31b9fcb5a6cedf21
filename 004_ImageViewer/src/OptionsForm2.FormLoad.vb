' Prepares and places an options dialog for the image viewer. On load, the form is kept nearly
' transparent while it scales its layout and fills the tag list, the date range fields and the
' option controls from the shared ViewerState and ViewFlags. It then centres itself on the
' viewer's display before becoming opaque. Along the way it calls RefreshStatistics and
' ApplyFilters with _countSuffix set to "/1" and then "/2", and clears the suffix afterwards.
' PositionOnDisplay resizes the form to the client size remembered during load and centres it
' again, and the resize handler fits MainPanel to the form.
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms

Partial Public Class OptionsForm2
    Inherits System.Windows.Forms.Form

    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' At 0.01 opacity the form can be shown, measured and moved without visible jumps, and it
        ' becomes fully opaque only once it sits on the target display.
        Me.Opacity = 0.01
        _imageQueue.Show()
        _imageQueue.ClientSize = New Point(_imageQueue.ClientSize.Width, 0)
        _imageQueue.Size = New Point(_imageQueue.Width, 0)
        Busy = False
        _scaleFactor = 1
        ApplyLayout()
        ' The first ApplyLayout at factor 1 gives the unscaled client height. The factor is then
        ' the ratio of PreviousIndex to that height times 593/800, so a 593-pixel-high client area
        ' with PreviousIndex 1000 gives 1000/800 = 1.25.
        _scaleFactor = (ViewerState.PreviousIndex / Me.ClientSize.Height) * 593 / 800
        ApplyLayout()

        Picture.Visible = False

        'フォームの位置
        Dim polRect As Rectangle = App.Settings.Core.SystemInfo.Screen.WorkingArea
        Dim x As Integer = polRect.Width - Width       '利用できるデスクトップ
        Dim y As Integer = polRect.Height - Height
        ' The Integer halves are rounded from Double division, so a working area 1920 wide with an
        ' 801-wide form gives x = 1119 / 2, which rounds to 560.
        x = x / 2
        y = y / 2
        x = x + ViewerState.SearchHits
        y = y + ViewerState.SearchStart
        Me.Location = New Point(x, y)

        '最大化時
        If ViewerState.FilterMode > Width + 40 Then
            ' The client size saved here is what PositionOnDisplay later restores, enlarged by 24
            ' pixels per side when FilterMode is more than 40 pixels wider than the form.
            _currentIndex = ClientSize.Width + 24
            _imageCount = ClientSize.Height + 24
        Else
            _currentIndex = ClientSize.Width + 0
            _imageCount = ClientSize.Height + 0
        End If
        _cycleCount = Width


        'コンボボックスの設定
        FirstCheckList.Items.Clear()

        'フォルダ
        InputTextBox.Visible = False
        Dim folderPath As String = Path.GetDirectoryName(ViewerState.FilePath)
        TwelfthCaption.Text = "フォルダ ： " & folderPath

        '注釈の一覧
        If ViewerState.ToolNames.Length = 1 And ViewerState.ToolNames(0) = "" Then FirstCheckList.Enabled = False

        FirstCheckList.Items.Add("タグなし")

        If FirstCheckList.Enabled = True Then
            For lp As Integer = 0 To ViewerState.ToolNames.Length - 1
                FirstCheckList.Items.Add((ViewerState.ToolNames(lp)))
            Next
            FirstCheckList.Refresh()
        End If

        ' The client area is widened to end at the right edge of EighthCaption.
        Me.ClientSize = New Size(CInt(EighthCaption.Left) + EighthCaption.Width, ClientSize.Height)


        '設定

        '日付
        _baseDate = Now()
        ' With the current month numbered 7, dtp6 is month 2, so the range starts at 00:00:00 on
        ' day 1 of month 2 and then moves by ScreenDelay years.
        Dim dtp6 As Date = DateAdd(DateInterval.Month, -5, _baseDate)
        _nextChangeTime = CDate(dtp6.Year & "/" & dtp6.Month & "/01" & " " & "00:00:00") '開始
        _nextChangeTime = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, _nextChangeTime)

        dtp6 = DateAdd(DateInterval.Month, -5, _baseDate)
        _sixMonthsAgoEnd = CDate(dtp6.Year & "/" & dtp6.Month & "/01" & " " & "23:59:59")
        ' Subtracting a day from 23:59:59 on day 1 of month 2 gives the last second of month 1,
        ' the day before the range start.
        _sixMonthsAgoEnd = DateAdd(DateInterval.Day, -1, _sixMonthsAgoEnd)
        _sixMonthsAgoEnd = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, _sixMonthsAgoEnd)

        _pausedTime = CDate(_baseDate.Year & "/" & _baseDate.Month & "/01" & " " & "00:00:00")
        ' This is day 1 of the current month, moved back 11 months and then by ScreenDelay years.
        _pausedTime = DateAdd(DateInterval.Month, -11, _pausedTime)
        _pausedTime = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, _pausedTime)
        Dim dateSummary As String = "NowDate        " & _baseDate & vbNewLine & _
            "_6ヶ月前_引1   " & _nextChangeTime & vbNewLine & _
            "_6ヶ月前       " & _sixMonthsAgoEnd & vbNewLine & _
            "_12ヶ月前_引1  " & _pausedTime

        If ViewerState.IsGridLabeled = True Then
            EighthOptionCheck.Checked = True
            SeventhOptionCheck.Checked = False
        Else
            EighthOptionCheck.Checked = ViewFlags.IsEnabled
            SeventhOptionCheck.Checked = ViewFlags.IsBusy
        End If
        _countSuffix = "/1"
        RefreshStatistics()

        'アルバム
        Dim lp3 As Integer = ViewerState.PictureEntries.Length - 1
        ' The upper bound is PictureEntries.Length - 1, so these arrays match the picture list
        ' before MarkDuplicateFileNames runs. An empty list gives empty arrays.
        ReDim Preserve ViewFlags.SlotFlags(lp3)
        ReDim Preserve ViewFlags.ActiveSlots(lp3)
        ReDim Preserve ViewFlags.Names(lp3)

        MarkDuplicateFileNames()

        ' Magnitudes up to 1 become ±1, and the sign is taken from PasteLevel + 0.01, so 0 becomes
        ' +1 and -0.5 becomes -1. The scrollbar gets the magnitude, and a sign of zero or below
        ' checks SixthOptionCheck.
        If Math.Abs(ViewerState.PasteLevel) <= 1 Then ViewerState.PasteLevel = 1 * Math.Sign(ViewerState.PasteLevel + 0.01)
        HorizontalScrollBar.Value = Math.Abs(ViewerState.PasteLevel)

        ' The grid-labelled state is consumed once: it checks every item and is cleared, so the
        ' next load restores the saved check states instead.
        If ViewerState.IsGridLabeled = True Then
            ViewerState.IsGridLabeled = False
            SetAllItemsChecked(True)
        Else
            RestoreCheckStates()
        End If

        _countSuffix = "/2"
        ApplyFilters()

        ViewerState.IsSaveFolderSet = True


        ThirdOptionCheck.Checked = ViewerState.IsHistoryEnabled
        FourthOptionCheck.Checked = MainForm2.AllowTransparency
        FifthOptionCheck.Checked = ViewerState.IsTrackingEnabled
        If MainForm2.AltDisplayMode = False Then FirstOptionRadio.Checked = True Else SecondOptionRadio.Checked = True
        If ViewerState.PasteLevel <= 0 Then SixthOptionCheck.Checked = True
        ' Tool indexes 0 to 4 map to radios Third, Fourth, Fifth, Sixth and Seventh; any other
        ' value leaves all five as they were.
        Select Case ViewerState.SelectedToolIndex
            Case 0
                ThirdOptionRadio.Checked = True
            Case 3
                SixthOptionRadio.Checked = True
            Case 1
                FourthOptionRadio.Checked = True
            Case 2
                FifthOptionRadio.Checked = True
            Case 4
                SeventhOptionRadio.Checked = True
        End Select

        SecondOptionRadio.Enabled = ViewerState.IsTrackingEnabled
        FirstOptionRadio.Enabled = ViewerState.IsTrackingEnabled
        VerticalScrollBar.Visible = False
        TenthOptionCheck.Visible = False

        EleventhOptionCheck.Checked = MainForm2.IsSecondaryView
        SecondHorizontalScrollBar.Value = ViewerState.AlphaMax

        If ViewerState.ColumnWidth = 2 Then
            FourteenthOptionCheck.Checked = True
        ElseIf ViewerState.ColumnWidth = 3 Then
            ThirteenthOptionCheck.Checked = True
        End If

        If ViewerState.RectPairs.Count = 1 Then
            SelectionCombo.Visible = False
        ElseIf ViewerState.RectPairs.Count = 2 Then
            SelectionCombo.Visible = True
            Dim taw As Integer = ViewerState.ClickCount
            ' With exactly two displays the combo keeps its designer items, so any ClickCount of 1
            ' or more selects item 1.
            If taw >= 1 Then taw = 1
            SelectionCombo.SelectedIndex = taw
        Else
            SelectionCombo.Visible = True
            ' With three or more displays the items are rebuilt: item 0 is the main display and
            ' items 1 to N-1 are labelled #2 to #N, so ClickCount indexes them directly.
            SelectionCombo.Items.Clear()
            SelectionCombo.Items.Add("メイン ディスプレイ#1に画像表示")
            For lp As Integer = 1 To ViewerState.RectPairs.Count - 1
                SelectionCombo.Items.Add("サブ　ディスプレイ#" & lp + 1 & "に画像表示")
            Next
            SelectionCombo.SelectedIndex = ViewerState.ClickCount
        End If

        FifteenthOptionCheck.Checked = ViewFlags.IsCancelled
        SixteenthOptionCheck.Checked = ViewerState.IsScreenSaverOn


        ' This is cleared only after every control has received its loaded value.
        _suppressEvents = False

        _countSuffix = ""

        _imageQueue.Hide()

        ViewerState.ViewerWindowInstance.UpdateImageDisplay()

        ' 対象となるビューアーのディスプレイ位置を算出
        Dim targetDisplay As ViewerState.RectPair
        If ViewerState.RectPairs.Count <= 1 Then
            ' With one display, or when RetryCount is 0, the first rect pair is used; otherwise
            ' RetryCount picks the pair.
            targetDisplay = ViewerState.RectPairs(0)
        ElseIf ViewerState.RetryCount = 0 Then          ' 第0表示上で開かれた場合
            targetDisplay = ViewerState.RectPairs(0)
        Else
            ' 第#1以降の組み合わせ
            targetDisplay = ViewerState.RectPairs(ViewerState.RetryCount)
        End If
        ' Centring within the target working area, offset by its Bounds origin, gives a form 800
        ' wide on a display at X 1920 with a working area 1920 wide the position 960 - 400 + 1920
        ' - 10 = 2470.
        Dim posX As Integer = targetDisplay.WorkingArea.Width / 2 - Width / 2 + targetDisplay.Bounds.X - 10
        Dim posY As Integer = targetDisplay.WorkingArea.Height / 2 - Height / 2 + targetDisplay.Bounds.Y - 10
        Me.Location = New Point(posX, posY)

        Me.Opacity = 1

        Dim uybW As Integer = targetDisplay.Bounds.Width
        Dim uybH As Integer = targetDisplay.Bounds.Height
        ' On landscape displays at least 1100 wide, the form is enlarged to the saved client size
        ' and centred again.
        If uybW > uybH AndAlso uybW >= 1100 Then
            PositionOnDisplay(sender, e)
        End If


    End Sub

    Private Sub OnShownPlaceholder()

    End Sub

    'では、手順を踏んで確実にいく
    '・透明にする
    '・フォームを生成
    '・位置を決定
    '・表示
    '・その後、コントロールの設定を開始

    Private Sub PositionOnDisplay(ByVal sender As Object, ByVal e As System.EventArgs) Handles EighthCaption.Click
        ' This uses the _currentIndex and _imageCount values saved during load, so it must not run
        ' before OnFormLoad has set them.
        Me.ClientSize = New Size(_currentIndex, _imageCount)


        ' 対象となるビューアーのディスプレイ位置を算出
        Dim targetDisplay As ViewerState.RectPair
        If ViewerState.RectPairs.Count <= 1 Then
            targetDisplay = ViewerState.RectPairs(0)
        ElseIf ViewerState.RetryCount = 0 Then          ' 第0表示上で開かれた場合
            targetDisplay = ViewerState.RectPairs(0)
        Else
            ' 第#1以降の組み合わせ
            targetDisplay = ViewerState.RectPairs(ViewerState.RetryCount)
        End If
        Dim posX As Integer = targetDisplay.WorkingArea.Width / 2 - Width / 2 + targetDisplay.Bounds.X - 10
        Dim posY As Integer = targetDisplay.WorkingArea.Height / 2 - Height / 2 + targetDisplay.Bounds.Y - 10
        Me.Location = New Point(posX, posY)

        Me.Refresh()

    End Sub

    Private Sub OnFormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Static _cachedLeft As Integer = 0
        Dim widthMargin As Integer
        Dim heightMargin As Integer

        _cachedLeft = _cachedLeft + 1

        MainPanel.Refresh()
        ' Both margins are the frame size scaled by LabelScale, less a fixed trim of 4 and 13
        ' pixels.
        widthMargin = CInt((Me.Width - ClientSize.Width) * ViewerState.LabelScale - 4)
        heightMargin = CInt((Me.Height - ClientSize.Height) * ViewerState.LabelScale - 12 - 1)

        ' For example, with a form width of 900, _baseClientWidth 1000 and heightMargin 26, 900 <
        ' 974, so the panel is 874 wide; at or above the limit it stays at the base width plus 8.
        If Me.Width < _baseClientWidth - heightMargin Then
            MainPanel.Width = Me.Width - heightMargin
        Else
            MainPanel.Width = _baseClientWidth + 8
        End If

        If ClientSize.Height < _baseClientHeight + widthMargin Then
            MainPanel.Height = ClientSize.Height - widthMargin
        Else
            MainPanel.Height = _baseClientHeight + 8
        End If

        ' Unlike load, this indexes RectPairs directly by RetryCount. A landscape working area
        ' wider than 940 makes the panel fill the client area, replacing the sizes set above.
        Dim currentDisplay As ViewerState.RectPair = ViewerState.RectPairs(ViewerState.RetryCount)
        If currentDisplay.WorkingArea.Width > currentDisplay.WorkingArea.Height AndAlso currentDisplay.WorkingArea.Width > 940 Then
            MainPanel.Size = ClientSize
        End If

        MainPanel.Refresh()
    End Sub


End Class
