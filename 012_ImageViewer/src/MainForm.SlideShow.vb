' Keeps the start-second controls, option checkboxes, radio buttons and combo boxes in step with
' AppSettings, calling BuildOptionString after most changes so the option text matches the
' controls. It also copies bundled images into the user's Pictures folder and writes a list file
' naming the images found there. Resize, ResizeEnd and double-click handlers find the current
' screen, recompute the scale factor and re-lay out the controls through UpdateNoticeLayout, with
' static flags stopping nested runs.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The values are explicit, so Initial is 0 and a variable of this type that is never assigned
    ''' starts as Initial.
    ''' </summary>
    Public Enum ViewerState
        Initial = 0
        Loading = 1
        Ready = 2
        Running = 3
        Paused = 4
        Closed = 5
    End Enum

    '前のサイズ

    Private _noticeBoldFont As Font

#Region "上段"

    ''' <summary>
    ''' Hides the notice label when the pointer enters it, uncovering the ActionComboBox that
    ''' UpdateNoticeLayout places it over.
    ''' </summary>
    Private Sub HideNotice(ByVal sender As Object, ByVal e As System.EventArgs) Handles WhatToDoLabel.MouseEnter
        '非表示
        Me.WhatToDoLabel.Visible = False
    End Sub
    ''' <summary>
    ''' Wraps the spinner, stores the second, updates the label and mirrors the value onto the
    ''' scrollbar's signed range.
    ''' </summary>
    Private Sub OnSecondsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartSecondUpDown.ValueChanged
        ' Writing StartSecondUpDown.Value below raises ValueChanged again, and this static flag
        ' makes that nested call return at once.
        Static _isSecondsUpdating As Boolean = False

        If _isSecondsUpdating = True Then Exit Sub
        _isSecondsUpdating = True

        Dim seconds As Integer
        seconds = Convert.ToInt32(Me.StartSecondUpDown.Value)
        ' 60 and -1 mean stepping past either end, so the spinner cycles: 59 plus one gives 0, and
        ' 0 minus one gives 59.
        If seconds = 60 Then
            seconds = 0
            Me.StartSecondUpDown.Value = seconds
        End If
        If seconds = -1 Then
            seconds = 59
            Me.StartSecondUpDown.Value = seconds
        End If
        AppSettings.StartSecond = seconds

        Me.StartSecondLabel.Text = "開始秒" & AppSettings.StartSecond

        ' Seconds 30 to 59 become -30 to -1 on the bar, for example 45 - 60 = -15, while 0 to 29
        ' keep their value, so the bar must accept -30 to 29.
        If seconds = 30 Then
            seconds = -30
        ElseIf seconds >= 30 Then
            seconds -= 60
        End If
        Me.StartSecondScrollBar.Value = seconds

        BuildOptionString()

        _isSecondsUpdating = False
    End Sub
    ''' <summary>
    ''' Reverses the bar mapping (-15 + 60 = 45) and sets the spinner, whose ValueChanged handler
    ''' then updates the label and option string.
    ''' </summary>
    Private Sub OnSecondsScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles StartSecondScrollBar.Scroll
        Dim value As Integer
        value = Me.StartSecondScrollBar.Value
        If value < 0 Then
            value += 60
        End If
        AppSettings.StartSecond = value
        Me.StartSecondUpDown.Value = value
    End Sub
    ''' <summary>
    ''' The spinner and scrollbar are enabled or disabled together, following the checkbox.
    ''' </summary>
    Private Sub OnTimerEnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartSecondCheckBox.CheckedChanged
        AppSettings.StartSecondEnabled = Me.StartSecondCheckBox.Checked
        If AppSettings.StartSecondEnabled = True Then
            Me.StartSecondUpDown.Enabled = True
            Me.StartSecondScrollBar.Enabled = True
        Else
            Me.StartSecondUpDown.Enabled = False
            Me.StartSecondScrollBar.Enabled = False
        End If
        BuildOptionString()
    End Sub
    ''' <summary>
    ''' Sets the start second to ten seconds after the current second, wrapping past the minute: at
    ''' 55 s, 55 + 10 = 65 becomes 5.
    ''' </summary>
    Private Sub OnSetTenSecondsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartSecondLabel.Click
        Dim nowSecond As Integer
        nowSecond = Now.Second
        nowSecond += 10
        If nowSecond >= 60 Then
            nowSecond -= 60
        End If
        Me.StartSecondUpDown.Value = nowSecond
    End Sub

#End Region

#Region "出力設定テキスト"

    ''' <summary>
    ''' Copies the bundled image folder into Pictures only when the destination folder does not
    ''' exist yet; an existing destination is left unchanged.
    ''' </summary>
    Private Sub CopyCrystalImages()
        Dim sourceDir As String
        sourceDir = Application.StartupPath & "\クリスタル"
        If Not Directory.Exists(sourceDir) Then
            Exit Sub
        End If
        Dim destDir As String
        destDir = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\クリスタル"
        If Directory.Exists(destDir) Then
            Dim files() As String
            files = Directory.GetFiles(destDir)
            If files.Length >= 8 Then
                Exit Sub
            End If
        Else
            ' A failed folder creation or file copy is ignored, and the loop goes on to the next
            ' file.
            Try
                Directory.CreateDirectory(destDir)
            Catch ex As Exception

            End Try
            Dim sourceFiles() As String
            sourceFiles = Directory.GetFiles(sourceDir)
            For i As Integer = 0 To sourceFiles.Length - 1
                Dim NewFileName As String
                NewFileName = destDir & "\" & Path.GetFileName(sourceFiles(i))
                Try
                    FileCopy(sourceFiles(i), NewFileName)
                Catch ex As Exception

                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Gathers png, jpg and gif files from the copied folder and appends a list block to the
    ''' PicList file: title, notice, count, last index, one path per line, then END.
    ''' </summary>
    Public Sub WritePictureList()
        Dim title As String
        Dim notice As String
        Dim files() As String
        Dim lastIndex As Integer
        Dim writtenCount As Integer
        Dim totalCount As Integer
        Dim count As Integer
        Dim sourceFiles() As String
        Dim createdAt As DateTime
        Dim folder As String
        folder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\クリスタル"
        If Not Directory.Exists(folder) Then
            Exit Sub
        End If
        sourceFiles = Directory.GetFiles(folder)
        ' files is used from index 1; slot 0 stays empty, so count is both the number of images
        ' and the last index.
        ReDim files(1)
        count = 0
        Dim writer As StreamWriter
        Dim listPath As String
        Dim ext As String
        Dim listDir As String
        Dim fileName As String
        For i As Integer = 0 To sourceFiles.Length - 1
            ext = Path.GetExtension(sourceFiles(i))
            If ext <> "" Then
                ext = ext.ToLower()
                ' The extension is lowercased first, so ".PNG" matches; files with no extension
                ' are skipped.
                Select Case ext
                    Case ".png", ".jpg", ".gif"
                    Case Else
                        Continue For
                End Select
                count += 1
                ReDim Preserve files(count)
                files(count) = sourceFiles(i)
            End If
        Next
        ' Fewer than two images writes no list.
        If count <= 1 Then
            Exit Sub
        End If
        lastIndex = count
        listPath = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList\クリスタル.PicList"
        listDir = Path.GetDirectoryName(listPath)
        If Not Directory.Exists(listDir) Then
            Directory.CreateDirectory(listDir)
        End If
        createdAt = Now
        title = "Viewer用画像一覧リスト"
        notice = "注意 : (テキストを開いて変更した場合の動作は保証しません)"
        totalCount = count
        ' The writer appends in UTF-16, so each call adds another block after any earlier one.
        writer = My.Computer.FileSystem.OpenTextFileWriter(listPath, True, System.Text.Encoding.Unicode)
        writer.WriteLine(title)
        writer.WriteLine(notice)
        writer.WriteLine(totalCount)
        writer.WriteLine(lastIndex)
        writtenCount = 0
        For j As Integer = 1 To totalCount
            fileName = files(j)
            ' A file removed since the scan is skipped, but the count lines already written still
            ' include it.
            If File.Exists(fileName) Then
                Try
                    writer.WriteLine(fileName)
                    writtenCount += 1
                Catch ex As Exception
                    Exit For
                End Try
            End If
        Next
        writer.WriteLine("END")
        writer.Close()
    End Sub

    Private Sub OnFileNameKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CommentTextBox.KeyDown
    End Sub

    Private Sub OnFileNameKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CommentTextBox.KeyPress
    End Sub

    ''' <summary>
    ''' Removes each character found in invalidChars (spaces, both slashes, colon, angle brackets,
    ''' period, comma, question mark, asterisk, quotes, full-width space), so "a b.c" becomes "abc".
    ''' </summary>
    Private Function SanitizeFileName(ByVal text As Object) As String
        If text = "" Then
            Return ""
        End If
        Dim result As String
        Dim invalidChars As String = " \/:<>.,?*'　"""
        result = ""
        Dim ch As String
        Dim invalid As String
        For i As Integer = 1 To Len(text)
            ch = Mid(CStr(text), i, 1)
            For j As Integer = 1 To Len(invalidChars)
                invalid = Mid(invalidChars, j, 1)
                If ch = invalid Then
                    ch = ""
                    ' Setting j past the string length ends the inner search once a match is
                    ' found.
                    j = 1000
                End If
            Next
            result &= ch
        Next
        If result = "" Then
            Return ""
        End If
        Return result
    End Function

    ''' <summary>
    ''' Cleans the typed name, stores it and writes the cleaned text back to the box.
    ''' </summary>
    Private Sub OnFileNameTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommentTextBox.TextChanged
        ' Writing the cleaned text back raises TextChanged again, and this equality test ends that
        ' second call.
        If Me.CommentTextBox.Text = AppSettings.FileName Then
            Exit Sub
        End If
        Dim cleaned As String
        Dim caret As Integer = Me.CommentTextBox.SelectionStart
        AppSettings.FileName = ""
        cleaned = SanitizeFileName(Me.CommentTextBox.Text)
        If cleaned = "" Then
        Else
            AppSettings.FileName = cleaned
        End If
        If Me.CommentTextBox.Text <> AppSettings.FileName Then
            Me.CommentTextBox.Text = AppSettings.FileName
            ' The caret moves back one place for the character just removed: typing "?" after "ab"
            ' gives text "ab?" with caret 3, which becomes "ab" with caret 2.
            Me.CommentTextBox.SelectionStart = caret - 1
        End If
        BuildOptionString()
    End Sub

    Private Sub OnFileNameToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommentCheckBox.CheckedChanged
        AppSettings.UseFileName = Me.CommentCheckBox.Checked
        Me.CommentTextBox.Enabled = AppSettings.UseFileName
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' Each option checkbox is copied into its AppSettings flag before the option string is
    ''' rebuilt.
    ''' </summary>
    Private Sub OnOptionOneChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlideRotateCheckBox.CheckedChanged
        AppSettings.SlideRotate = Me.SlideRotateCheckBox.Checked
        BuildOptionString()
    End Sub

    Private Sub OnOptionTwoChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlideSingleLoopCheckBox.CheckedChanged
        AppSettings.SlideSingleLoop = Me.SlideSingleLoopCheckBox.Checked
        BuildOptionString()
    End Sub

    Private Sub OnOptionThreeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlideRightClickExitCheckBox.CheckedChanged
        AppSettings.SlideRightClickExit = Me.SlideRightClickExitCheckBox.Checked
        BuildOptionString()
    End Sub

    Private Sub OnOptionFourChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlideShowNumberCheckBox.CheckedChanged
        AppSettings.SlideShowNumber = Me.SlideShowNumberCheckBox.Checked
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both the button losing and the button gaining the check, so only the
    ''' checked one sets SlidePosition (center 1, bottom-right 0); the option string is rebuilt on
    ''' both events.
    ''' </summary>
    Private Sub OnModeFirstChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlideCenterRadioButton.CheckedChanged
        If Me.SlideCenterRadioButton.Checked Then
            AppSettings.SlidePosition = 1
        End If
        BuildOptionString()
    End Sub

    Private Sub OnModeSecondChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlideBottomRightRadioButton.CheckedChanged
        If Me.SlideBottomRightRadioButton.Checked Then
            AppSettings.SlidePosition = 0
        End If
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' A caption not listed, or no selection (CStr of Nothing gives ""), falls back to file order
    ''' 0.
    ''' </summary>
    Private Sub OnSortOrderChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlideOrderComboBox.SelectedIndexChanged
        Dim selected As String
        selected = CStr(Me.SlideOrderComboBox.SelectedItem)
        Select Case selected
            Case "ファイル順"
                AppSettings.SlideOrder = 0
            Case "大きさ順"
                AppSettings.SlideOrder = 1
            Case "作成日時順"
                AppSettings.SlideOrder = 2
            Case "更新日時順"
                AppSettings.SlideOrder = 3
            Case "ランダム"
                AppSettings.SlideOrder = 4
            Case Else
                AppSettings.SlideOrder = 0
        End Select
        BuildOptionString()
    End Sub

    Private Sub OnBackgroundColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackColorComboBox.SelectedIndexChanged
        ' While _ignoreBackgroundChange is set, selection changes are neither stored nor reflected
        ' in the option string.
        If _ignoreBackgroundChange Then
            Exit Sub
        End If
        Dim selected As String
        selected = CStr(Me.BackColorComboBox.SelectedItem)
        Select Case selected
            Case "背景黒"
                AppSettings.BackgroundColor = 2
            Case "背景白"
                AppSettings.BackgroundColor = 1
            Case "背景灰"
                AppSettings.BackgroundColor = 3
            Case Else
                AppSettings.BackgroundColor = 0
        End Select
        BuildOptionString()
    End Sub

#End Region

    Private Sub OnFormDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        AppSettings.ScreenIndex = AppSettings.ScreenFinder.GetScreenIndex("今")
        UpdateNoticeLayout()
    End Sub

    Private Sub UpdateNoticeLayout()
        ' UpdateScale runs first so ScaleFactor and the screen origin are current before
        ' LayOutControls uses them; the crop checkboxes then sit on their panels, and ScalePanel
        ' aligns to Panel72's top right corner.
        UpdateScale()
        LayOutControls()
        Me.Crop4EdgeCheckBox.Location = Me.Panel72.Location
        Me.CropCenterCheckBox.Location = Me.Panel71.Location
        Me.ScalePanel.Top = Me.Panel72.Top
        Me.ScalePanel.Left = Me.Panel72.Left + Me.Panel72.Width - Me.ScalePanel.Width
        Me.ScalePanel.BringToFront()
        With Me.WhatToDoLabel
            .Size = Me.ActionComboBox.Size
            .Width /= 1
            .Location = Me.ActionComboBox.Location
            .Font = Me.ActionComboBox.Font
            ' The new bold font is assigned before the old one is disposed, so the label never
            ' holds a disposed font.
            Dim oldBoldFont As Font = _noticeBoldFont
            _noticeBoldFont = New Font(.Font.Name, .Font.Size, FontStyle.Bold)
            .Font = _noticeBoldFont
            If oldBoldFont IsNot Nothing Then oldBoldFont.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Landscape or square screens scale by height / 800, so 1920x1080 gives 1.35; portrait screens
    ''' use width / 1280 * 1.5, so 1080x1920 gives 1.265625.
    ''' </summary>
    Private Sub UpdateScale()
        Dim areaWidth As Integer
        Dim areaHeight As Integer
        With AppSettings.ScreenItems(AppSettings.ScreenIndex)
            areaWidth = .Bounds.Width
            areaHeight = .Bounds.Height
            ' The screen's left and top are kept in _screenLeft and _screenTop.
            _screenLeft = .Bounds.X
            _screenTop = .Bounds.Y
        End With
        If areaWidth >= areaHeight Then
            AppSettings.ScaleFactor = CSng(areaHeight / 800)
        Else
            AppSettings.ScaleFactor = CSng(areaWidth / 1280 * 1.5)
        End If
    End Sub

    Private Sub OnFormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Layout is skipped while loading, when the size matches the last handled size, and when a
        ' nested Resize fires during UpdateNoticeLayout.
        If _isLoading Then
            Exit Sub
        End If
        ' _lastFormWidth and _lastFormHeight hold the last handled width and height. An unchanged size
        ' does nothing.
        If _lastFormWidth = Me.Width And _lastFormHeight = Me.Height Then
            Exit Sub
        End If
        _lastFormWidth = Me.Width
        _lastFormHeight = Me.Height
        Static _isResizing As Boolean = False
        If _isResizing Then
            Exit Sub
        End If
        _isResizing = True
        AppSettings.ScreenIndex = AppSettings.ScreenFinder.GetScreenIndex("今")
        UpdateNoticeLayout()
        _isResizing = False
    End Sub

    Private Sub OnFormRefreshRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If _isLoading Then
            Exit Sub
        End If
        ' After a drag ends, layout is redone only when the form is on a different screen from the
        ' stored ScreenIndex; recording the size stops the Resize handler from repeating the work.
        If AppSettings.ScreenIndex = AppSettings.ScreenFinder.GetScreenIndex("今") Then
            Exit Sub
        End If
        _lastFormWidth = Me.Width
        _lastFormHeight = Me.Height
        Static _isRefreshing As Boolean = False
        If _isRefreshing Then
            Exit Sub
        End If
        _isRefreshing = True
        AppSettings.ScreenIndex = AppSettings.ScreenFinder.GetScreenIndex("今")
        UpdateNoticeLayout()
        _isRefreshing = False
    End Sub

End Class
