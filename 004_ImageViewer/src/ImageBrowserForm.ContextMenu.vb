' Supports the image browser's context menu and the wheel of thumbnails it controls. AllAngle
' moves in steps of 30 per slot. Each step sets FrameIndex and the front slot, and
' ResolveItemIndex maps that slot to an item position under the sort order chosen by
' ViewerState.SelectedToolIndex. Sort-order items read the front item under the old order before
' they switch it, then rotate until the same item is in front again. Toggle items copy their
' checked state into ViewerState, mirror it onto the viewer window's menu and save the settings.
' The menu's Opening handler stops both viewers' FrameTimers, and Closing or item Thirteen turns
' them back on.
Imports System.IO
Imports System.Math
Imports System.Drawing.Imaging
Imports System.ComponentModel
Partial Public Class ImageBrowserForm
    Inherits System.Windows.Forms.Form

 
    ''' <summary>
    ''' Keeps the rectangle at (ZoomX, ZoomY) with size PanX by PanY inside the FilterMode by
    ''' FilterLevel area. If it is too close to an edge, its centre is off-centre, or either side is
    ''' at least 80% of the area, the rectangle is rescaled with its aspect kept and recentred. The
    ''' new centre is the area's centre moved by SearchHits and SearchStart.
    ''' </summary>
    Public Sub FitCircleToBounds()
        Dim bx, by As Integer
        Dim cw As Single

        ' bx and by are the rectangle's centre, rounded to Integer.
        bx = ViewerState.ZoomX + ViewerState.PanX / 2
        by = ViewerState.ZoomY + ViewerState.PanY / 2
        cw = 0.8

        Dim rx, ry As Integer
        ' Both margins come from FilterMode and are used on the vertical edges too. For example,
        ' FilterMode 1000 gives rx 250 and ry 400.
        rx = 0 + ViewerState.FilterMode * 0.25
        ry = ViewerState.FilterMode * 2 / 5

        ' With FilterMode 1000, the left edge must be past 250 and the right edge before 750, or
        ' the rectangle is rescaled.
        If ViewerState.ZoomX <= 0 + rx Or ViewerState.FilterMode - rx <= ViewerState.ZoomX + ViewerState.PanX Or ViewerState.ZoomY <= 0 + rx Or ViewerState.FilterLevel - rx <= ViewerState.ZoomY + ViewerState.PanY Then
            GoTo a1281
        End If

        ' The centre must lie within ry of the middle band. With FilterMode 1000 the centre x must
        ' be between 400 and 600.
        If bx < ry Or ViewerState.FilterMode - ry < bx Or by < ry Or ViewerState.FilterLevel - ry < by Then
            GoTo a1281
        End If

        ' The rectangle is left unchanged only when it passed both position checks and each side
        ' is under 80% of the area.
        If ViewerState.PanX < ViewerState.FilterMode * cw And ViewerState.PanY < ViewerState.FilterLevel * cw Then
            Exit Sub
        End If
' Rescaling path. The original size is kept in w11 and h11 so both fits below use the first aspect
' ratio.
a1281:
        Dim w11, h11 As Integer
        w11 = ViewerState.PanX
        h11 = ViewerState.PanY
        ' Target centre: half the area plus the SearchHits and SearchStart offsets.
        bx = ViewerState.FilterMode / 2 + ViewerState.SearchHits
        by = ViewerState.FilterLevel / 2 + ViewerState.SearchStart
        ' Fits the height to 80% of FilterLevel and scales the width by the same ratio. With
        ' FilterLevel 800, PanX 600 and PanY 700, PanY becomes 640 and PanX about 549.
        If ViewerState.PanY >= ViewerState.FilterLevel * cw Then
            ViewerState.PanY = h11 / h11 * ViewerState.FilterLevel * cw
            ViewerState.PanX = w11 / h11 * ViewerState.FilterLevel * cw
        End If
        ' Width fit, checked after the height fit. It can override the height fit, again from the
        ' original w11:h11 ratio.
        If ViewerState.PanX >= ViewerState.FilterMode * cw Then
            ViewerState.PanX = w11 / w11 * ViewerState.FilterMode * cw
            ViewerState.PanY = h11 / w11 * ViewerState.FilterMode * cw
        End If
        ' Places the top-left corner so the resized rectangle is centred on (bx, by).
        ViewerState.ZoomX = bx - ViewerState.PanX / 2
        ViewerState.ZoomY = by - ViewerState.PanY / 2
    End Sub
    ''' <summary>
    ''' Draws the caption with its top-left corner at (x, y). It stamps the text in outlineColor at
    ''' every offset (i, v) where |i|+|v| ≤ border, which forms a diamond, then draws the text in
    ''' textColor on top.
    ''' </summary>
    Public Sub DrawCenteredTextWithShadow(caption As String, x As Integer, y As Integer, border As Integer, textFont As Font, outlineColor As Color, textColor As Color, e As PaintEventArgs)
        'テキストを文字の回りに縁取りする 
        'テキスト、　ｘ、　ｙ、　縁取りの幅、　展示の語群フォント　先色　後色　
        Dim br, br2 As SolidBrush
        br = New SolidBrush(outlineColor)
        br2 = New SolidBrush(textColor)

        ' A border of 2 gives 1+3+5+3+1 = 13 outline draws, that is 2b²+2b+1. A border of 0 draws
        ' once under the text, and a negative border draws no outline.
        For i As Integer = -border To border
            Dim u As Integer = border - System.Math.Abs(i)
            For v As Integer = -u To u
                e.Graphics.DrawString(caption, textFont, br, x + i, y + v)
            Next
        Next
        ' The text is drawn last so it sits above every outline copy.
        e.Graphics.DrawString(caption, textFont, br2, x, y)
        br.Dispose()
        br2.Dispose()
    End Sub
    ''' <summary>
    ''' The same outline drawing as the PaintEventArgs version, but it takes any Graphics, such as
    ''' one from Graphics.FromImage.
    ''' </summary>
    Public Sub DrawCenteredTextWithShadowGraphics(caption As String, x As Integer, y As Integer, border As Integer, textFont As Font, outlineColor As Color, textColor As Color, g As Graphics)
        'テキストを文字の回りに縁取りする 
        'テキスト、ｘ、ｙ、　縁取りの幅、　展示の語群フォント　先色　後色　
        Dim br, br2 As SolidBrush
        br = New SolidBrush(outlineColor)
        br2 = New SolidBrush(textColor)

        For i As Integer = -border To border
            Dim u As Integer = border - System.Math.Abs(i)
            For v As Integer = -u To u
                g.DrawString(caption, textFont, br, x + i, y + v)
            Next
        Next
        g.DrawString(caption, textFont, br2, x, y)
        br.Dispose()
        br2.Dispose()
    End Sub

    ''' <summary>
    ''' Like the Graphics outline helper, but it first fills a black box the size of the measured
    ''' caption. The outline then has a dark ground where nothing is behind the text.
    ''' </summary>
    Public Sub DrawTextWithBackdrop(caption As String, x As Integer, y As Integer, border As Integer, textFont As Font, outlineColor As Color, textColor As Color, g As Graphics)
        'テキストを文字の回りに縁取りする　黒地がないときに使用 
        'テキスト、ｘ、ｙ、　縁取りの幅、　展示の語群フォント　先色　後色　
        Dim br, br2 As SolidBrush
        br = New SolidBrush(outlineColor)
        br2 = New SolidBrush(textColor)

        Dim jh As SizeF
        'まずテキスト全体のサイズをMeasureStringより利用してget

        jh = g.MeasureString(caption, textFont)
        ' The box covers only the text's measured size at (x, y), so outline copies can extend up
        ' to border pixels past it.
        g.FillRectangle(Brushes.Black, x, y, jh.Width, jh.Height)


        For i As Integer = -border To border
            Dim u As Integer = border - System.Math.Abs(i)
            For v As Integer = -u To u
                g.DrawString(caption, textFont, br, x + i, y + v)
            Next
        Next
        g.DrawString(caption, textFont, br2, x, y)
        br.Dispose()
        br2.Dispose()
    End Sub
    Public Sub ResetFrameCounter()
        If FrameIndex = 6 Then
            FrameIndex = FrameIndex
            FrameIndex += 0
        End If
    End Sub
    ''' <summary>
    ''' Wraps a wheel slot index into range, then looks up the item position for the current sort
    ''' order in FrameInfos. failed is set when the lookup throws. In that case it returns the last
    ''' good result, or the position of ViewerState.FilePath in FilePaths if that file is listed.
    ''' </summary>
    Public Function ResolveItemIndex(index As Integer, ByRef failed As Boolean) As Integer
        'インデックスからＳ軸に対応した番号を返す
        Dim po As Integer
        failed = False
        ' The Static value is set only by the first call's index and then keeps the last good po
        ' across calls.
        Static lastResolved As Integer = index

        ' The wrap modulus depends on the mode. For example, with one thumbnail and 10 files,
        ' index -1 becomes 11 and 25 becomes 1, wrapped by 12.
        Do
            ' With at most one thumbnail, items are counted by FilePaths, and a fixed 12-slot
            ' wheel is used when there are 11 files or fewer.
            If Thumbnails.Length <= 1 Then

                If FilePaths.Length <= 11 Then

                    If index < 0 Then
                        index += 12
                        Continue Do
                    Else
                        If index < 12 Then
                            Exit Do
                        Else
                            index += -12
                            Continue Do
                        End If
                    End If
                Else
                    ' There are 12 or more files, so the index wraps by the file count. With 20
                    ' files, 23 becomes 3.
                    If index >= FilePaths.Length Then
                        index = index - FilePaths.Length
                        Continue Do
                    Else
                        If index < 0 Then
                            index = index + FilePaths.Length
                        Else
                            Exit Do
                        End If
                    End If
                End If
            Else
                ' Several thumbnails: ConfirmDelete chooses whether the index wraps by the
                ' thumbnail count or by the file count.
                If Not ConfirmDelete Then

                    If index < 0 Then
                        index = index + Thumbnails.Length
                    Else
                        If index < Thumbnails.Length Then
                            Exit Do
                        End If
                        index = index - Thumbnails.Length

                    End If
                Else
                    ' Wraps by FilePaths.Length. With 15 files, -2 becomes 13.
                    If index >= FilePaths.Length Then
                        index = index - FilePaths.Length
                    Else
                        If index >= 0 Then
                            Exit Do
                        Else
                            index = index + FilePaths.Length
                        End If

                    End If
                End If
            End If
        Loop

        ' Cleared on each call and set again only on a failed lookup.
        _isCollapsed = False
        ' In recursive mode only the position is looked up, and CurrentDisplayName is not touched.
        If IsRecursive Then
            Try
                Select Case ViewerState.SelectedToolIndex
                    Case 0
                        po = ViewerState.FrameInfos(index).NameOrder
                    Case 3
                        po = ViewerState.FrameInfos(index).SizeOrder
                    Case 1
                        po = ViewerState.FrameInfos(index).DateOrder
                    Case 2
                        po = ViewerState.FrameInfos(index).CreatedOrder
                    Case 4
                        po = ViewerState.FrameInfos(index).ShuffledOrder
                End Select
            Catch ex As Exception
                ' po is not returned here. The caller gets the previous good result and failed =
                ' True.
                po = index
                po = -1
                _isCollapsed = True
                failed = True

                Return lastResolved
            End Try
            lastResolved = po
            Return po
        End If

        ' Columns: 0 is name, 1 is modified date, 2 is created date, 3 is size, 4 is shuffled. Any
        ' other SelectedToolIndex leaves po at 0.
        Try
            Select Case ViewerState.SelectedToolIndex
                Case 0
                    po = ViewerState.FrameInfos(index).NameOrder
                    ViewerState.ViewerWindowInstance.CurrentDisplayName = ViewerState.PictureEntries(index).ShownName
                    ' The second assignment wins, so the shown name is that of the sorted item po,
                    ' not the slot's own entry.
                    ViewerState.ViewerWindowInstance.CurrentDisplayName = ViewerState.PictureEntries(po).ShownName
                Case 3
                    po = ViewerState.FrameInfos(index).SizeOrder
                    ' For size order the display text is built from the entry's width and height,
                    ' its file name and po.
                    ViewerState.ViewerWindowInstance.CurrentDisplayName = ViewerState.PictureEntries(po).Width & ","
                    ViewerState.ViewerWindowInstance.CurrentDisplayName += ViewerState.PictureEntries(po).Height
                    ViewerState.ViewerWindowInstance.CurrentDisplayName += Path.GetFileName(FilePaths(po)) & "  ," & CStr(po)
                Case 1
                    po = ViewerState.FrameInfos(index).DateOrder
                    ViewerState.ViewerWindowInstance.CurrentDisplayName = ViewerState.PictureEntries(po).ModifiedDate
                Case 2
                    po = ViewerState.FrameInfos(index).CreatedOrder
                    ViewerState.ViewerWindowInstance.CurrentDisplayName = ViewerState.PictureEntries(po).CreatedDate
                Case 4
                    po = ViewerState.FrameInfos(index).ShuffledOrder
                    ViewerState.ViewerWindowInstance.CurrentDisplayName = ViewerState.PictureEntries(index).ShownName
                    ViewerState.ViewerWindowInstance.CurrentDisplayName = ViewerState.PictureEntries(po).ShownName
            End Select
        Catch ex As Exception

            ' On a failed lookup, it falls back to the index of the file currently open. That
            ' result is still flagged as failed and is not stored as lastResolved.
            For i As Integer = 0 To FilePaths.Length - 1
                Dim candidate As String = FilePaths(i)
                If candidate = ViewerState.FilePath Then
                    failed = True
                    Return i
                End If
            Next

            ' No match: it returns the last good result so callers keep a valid position.
            po = index
            po = -1
            _isCollapsed = True
            failed = True
            Return lastResolved
        End Try
        ' Only successful lookups update the remembered value.
        lastResolved = po
        Return po


    End Function
    ''' <summary>
    ''' Copies the check into IsEnabledMode, saves both settings sets, and redraws. The caption of
    ''' this item changes with the sort order in the Opening handler.
    ''' </summary>
    Private Sub OnShowLabelsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckedMenuItemOne.CheckedChanged
        'ファイル名表示 or 日時表示
        ViewerState.ThumbnailInstance.IsEnabledMode = CheckedMenuItemOne.Checked
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        _isClosing = False
        IsActive = True
        RefreshDisplay()
    End Sub
    Private Sub OnSortOrderChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckedMenuItemTwo.CheckedChanged
        '入れ替えモード 
        ViewerState.IsSettingsAutoLoad = CheckedMenuItemTwo.Checked
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        _isClosing = False
        RefreshDisplay()
    End Sub
    ''' <summary>
    ''' All five sort handlers follow one order. They read the front item with the old
    ''' SelectedToolIndex, switch the index, rebuild AllAngle from FrameIndex, then rotate until
    ''' that same item is in front under the new order.
    ''' </summary>
    Private Sub OnFileNameStyleClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemFour.Click
        Dim po As Integer
        Dim bo As Boolean
        ' Must run before SelectedToolIndex changes, so po is the item the user is looking at now.
        po = ResolveItemIndex(PendingPage, bo)
        ViewerState.ViewerWindowInstance.ApplyRating(0, " ")
        ' Sort code 0 is name order. The same number is passed to ApplyRating just above.
        ViewerState.SelectedToolIndex = 0
        MenuItemFour.Checked = True
        ' Sets AllAngle from the current FrameIndex before JumpToItem starts stepping from it.
        UpdateWheelOffset()
        ' Rotates the wheel until the front slot maps to po under the new order.
        JumpToItem(po)
        IsActive = True
        RefreshDisplay()
    End Sub
    Private Sub OnSizeStyleClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemFive.Click
        Dim po As Integer
        Dim bo As Boolean
        po = ResolveItemIndex(PendingPage, bo)
        ViewerState.ViewerWindowInstance.ApplyRating(3, " ")
        ViewerState.SelectedToolIndex = 3
        MenuItemFive.Checked = True
        UpdateWheelOffset()
        JumpToItem(po)
        IsActive = True
        RefreshDisplay()
    End Sub
    Private Sub OnDateStyleClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemSix.Click
        Dim po As Integer
        Dim bo As Boolean
        po = ResolveItemIndex(PendingPage, bo)
        ViewerState.ViewerWindowInstance.ApplyRating(1, " ")
        ViewerState.SelectedToolIndex = 1
        MenuItemSix.Checked = True
        UpdateWheelOffset()
        JumpToItem(po)
        IsActive = True
        RefreshDisplay()
    End Sub
    Private Sub OnTimeStyleClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemSeven.Click
        Dim po As Integer
        Dim bo As Boolean
        po = ResolveItemIndex(PendingPage, bo)
        ViewerState.ViewerWindowInstance.ApplyRating(2, " ")
        ViewerState.SelectedToolIndex = 2
        MenuItemSeven.Checked = True
        UpdateWheelOffset()
        JumpToItem(po)
        IsActive = True
        RefreshDisplay()
    End Sub
    Private Sub OnNameStyleClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemEight.Click
        Dim po As Integer
        Dim bo As Boolean
        po = ResolveItemIndex(PendingPage, bo)
        ViewerState.ViewerWindowInstance.ApplyRating(4, " ")
        ViewerState.SelectedToolIndex = 4
        MenuItemEight.Checked = True
        UpdateWheelOffset()
        JumpToItem(po)
        IsActive = True
        RefreshDisplay()
    End Sub
    ''' <summary>
    ''' Inverse of the FrameIndex formula in SpinByCount. fz = count − FrameIndex, wrapped into [0,
    ''' count), then AllAngle = fz × 30. With 12 thumbnails and FrameIndex 3, fz is 9 and the angle
    ''' is 270, and 12 − 270/30 gives 3 back.
    ''' </summary>
    Private Sub UpdateWheelOffset()
        If FilePaths.Length >= 12 Then
            Dim fz As Integer

            ' The branch depends on this form's FilePaths count, but the counts and FrameIndex are
            ' read from ThumbnailInstance.
            fz = ViewerState.ThumbnailInstance.FilePaths.Length - ViewerState.ThumbnailInstance.FrameIndex
            If fz < 0 Then
                fz += ViewerState.ThumbnailInstance.FilePaths.Length
            End If
            If fz >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                fz += -ViewerState.ThumbnailInstance.FilePaths.Length
            End If
            ' Brightness2 receives the same value as AllAngle.
            ViewerState.ThumbnailInstance.AllAngle = fz * 30
            ViewerState.ThumbnailInstance.Brightness2 = fz * 30
        Else
            Dim fz As Integer
            fz = ViewerState.ThumbnailInstance.Thumbnails.Length - ViewerState.ThumbnailInstance.FrameIndex
            If fz < 0 Then
                fz += ViewerState.ThumbnailInstance.Thumbnails.Length
            End If
            If fz >= ViewerState.ThumbnailInstance.Thumbnails.Length Then
                fz += -ViewerState.ThumbnailInstance.Thumbnails.Length
            End If
            ViewerState.ThumbnailInstance.AllAngle = fz * 30
            ViewerState.ThumbnailInstance.Brightness2 = fz * 30
        End If

        _isClosing = False

    End Sub

    ''' <summary>
    ''' Returns index when it is a valid FilePaths position. Otherwise it returns the last valid
    ''' value it returned, which starts at 0. The Object parameter means the comparisons are
    ''' late-bound.
    ''' </summary>
    Private Function ResolveFrontIndex(ByVal index As Object) As Integer
        'シフト先にならないキャンセルする
        Static lastItemIndex As Integer = 0
        ' An index equal to FilePaths.Length is also rejected.
        If index < 0 Or index >= FilePaths.Length Then
            '負はTo〜の場合発生
            Return lastItemIndex
        End If
        lastItemIndex = CInt(index)
        Return CInt(index)
    End Function
    ''' <summary>
    ''' Runs after the menu closes. It resets item Eleven's colours and GridStep, and restores full
    ''' opacity unless the form was left at exactly 0.01.
    ''' </summary>
    Private Sub OnMenuClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles EditContextMenu.Closed
        MenuItemEleven.BackColor = Control.DefaultBackColor
        MenuItemEleven.ForeColor = Control.DefaultForeColor
        ViewerState.GridStep = 0
        ' At opacity 0.01 the form stays nearly invisible and AutoAdvance is not switched on.
        If Opacity = 0.01 Then
            GoTo b1
        End If
        AutoAdvance = True
        Opacity = 1
        MyBase.Opacity = Opacity
b1:
        ' The first assignment is overwritten. EndTime ends up four seconds in the past, with
        ' InputCooldown set.
        EndTime = DateAndTime.Now
        EndTime = DateAdd(DateInterval.Second, -4, DateAndTime.Now)
        InputCooldown = True
    End Sub
    Private Sub OnMenuClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles EditContextMenu.Closing
        ' This pairs with the Opening handler, which disables FrameTimer on both viewers. When
        ' IsExportRecursive is False, this handler returns before re-enabling them.
        If Not ViewerState.IsExportRecursive Then Exit Sub
        ViewerState.ViewerWindowInstance.FrameTimer.Enabled = True
        ViewerState.SecondViewerInstance.FrameTimer.Enabled = True
    End Sub
    ''' <summary>
    ''' Handles the menu's Opening event. When IsExportRecursive is False, the menu is closed at
    ''' once but the rest still runs. It stops both FrameTimers, which Closing or item Thirteen turn
    ''' back on. It then fills the file-name captions and syncs each check item with ViewerState.
    ''' </summary>
    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EditContextMenu.Opening
        '開く前に選択中のファイルに応じてメニューの表示を修正する 
        '基本はfalse 
        If Not ViewerState.IsExportRecursive Then EditContextMenu.Close()
        ViewerState.ViewerWindowInstance.FrameTimer.Enabled = False
        ViewerState.SecondViewerInstance.FrameTimer.Enabled = False
        ImageCheckMenuItem2.Text = ""
        ThisImageMenuItem2.Text = ""

        Dim bx As Boolean = True '切り取りコピーとか可能か 
        Dim st, sa As String
        ' bx records whether the current file exists on disk. File-based items are enabled only
        ' when it does.
        If Not File.Exists(ViewerState.FilePath) Then
            bx = False
        End If
        ' Names longer than 8 characters are cut. "holiday_photo.jpg" becomes 「holiday_～.jpg」を.
        st = Path.GetFileNameWithoutExtension(ViewerState.FilePath)

        If Len(st) >= 8 Then
            st = Mid(st, 1, 8) & "～"
        End If
        sa = Path.GetExtension(ViewerState.FilePath)
        ImageTestMenuItem2.Text = "「" & st & sa & "」を"
        ThisImageMenuItem2.Text = "「" & st & sa & "」を"

        ' Both items take bx directly, so an existing file re-enables them.
        DeleteCircleMenuItem2.Enabled = bx
        SimplePrintCircleMenuItem2.Enabled = bx

        ' After UpdateDesktopCopyState has run, a missing file forces these three items off
        ' whatever that call set.
        ViewerState.IsRowSelect = True
        ViewerState.ViewerWindowInstance.UpdateDesktopCopyState()
        If bx = False Then
            CopyToDesktopMenuItem2.Enabled = bx
        End If
        If bx = False Then
            DeleteCircleMenuItem2.Enabled = bx
        End If
        If bx = False Then
            SimplePrintCircleMenuItem2.Enabled = bx
        End If

        Dim pt As Single
        ' When IsCursorHidden is set and the viewer's menu font is 9 pt or smaller, this menu gets
        ' a larger font. With LabelScale 1.5 it is 27 pt.
        If ViewerState.IsCursorHidden Then
            pt = ViewerState.ViewerWindowInstance.LayerContextMenu.Font.Size
            If pt <= 9 Then
                ' The Static field holds the font created last time. It is disposed only after the
                ' new font is assigned, so the menu never holds a disposed font.
                Static menuFont As Font = Nothing
                Dim oldMenuFont As Font = menuFont
                menuFont = New Font(ViewerState.LabelFont.Name, 18 * ViewerState.LabelScale)
                EditContextMenu.Font = menuFont
                If oldMenuFont IsNot Nothing Then oldMenuFont.Dispose()
            End If
        End If

        ' The label follows the sort order: file name for 0 and 4, date and time for 1 and 2, size
        ' for 3.
        Dim caption As String = ""
        Select Case ViewerState.SelectedToolIndex
            Case 0
                caption = "各円陣にファイル名を表示"
            Case 1, 2
                caption = "各円陣に日時を表示"
            Case 3
                caption = "各円陣に大きさを表示"
            Case 4
                caption = "各円陣にファイル名を表示"
        End Select
        CheckedMenuItemOne.Text = caption

        ' StartTime and GridStep 60 are set on each opening. The Closed handler puts GridStep back
        ' to 0.
        StartTime = DateAndTime.Now
        ViewerState.GridStep = 60
        CheckedMenuItemTwo.Checked = ViewerState.IsSettingsAutoLoad
        CheckedMenuItemOne.Checked = ViewerState.ThumbnailInstance.IsEnabledMode

        MenuItemTwelve.Checked = ViewerState.IsClickSound
        Opacity = 1
        MyBase.Opacity = Opacity
        MenuItemTwentySix.Checked = ViewerState.IsSettingsLocked
    End Sub
    Private Sub CheckHidingTimer()
        If ViewerState.IsExportOverwrite Then Exit Sub


        Dim ss As Integer

        ss = FrameIndex + 6 + CurrentIndex2 * 0


    End Sub
    ''' <summary>
    ''' Items ThirtyEight and Ten both drive IsConfirmDelete. Each handler writes the flag back to
    ''' both of them and to the viewer's MenuItem39, so all three stay in step.
    ''' </summary>
    Private Sub OnInfoToggled(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemThirtyEight.Click
        '次回開いた時からこの設定を残す
        ViewerState.IsConfirmDelete = MenuItemThirtyEight.Checked '残すかどうか 、常時止水かどうか
        ViewerState.ViewerWindowInstance.MenuItem39.Checked = ViewerState.IsConfirmDelete
        MenuItemTen.Checked = ViewerState.IsConfirmDelete

        MenuItemThirtyEight.Checked = ViewerState.IsConfirmDelete
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        ' The redraw runs only while a modifier or key is held, and it first sets the viewer's
        ' _rotationAngle to 10.
        If ViewerState.IsModifierDown = True Or ViewerState.IsKeyDown = True Then
            '常時静止中ならストップをカウンタ10に
            ViewerState.ViewerWindowInstance._rotationAngle = 10
            RefreshDisplay2()
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the ThirtyEight handler, for item Ten. The result is the same whichever item is
    ''' clicked.
    ''' </summary>
    Private Sub OnInfoToggledAlt(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemTen.Click
        '次回開いた時からこの設定を残す
        ViewerState.IsConfirmDelete = MenuItemTen.Checked '残すかどうか 、常時止水かどうか

        ViewerState.ViewerWindowInstance.MenuItem39.Checked = ViewerState.IsConfirmDelete
        MenuItemTen.Checked = ViewerState.IsConfirmDelete

        MenuItemThirtyEight.Checked = ViewerState.IsConfirmDelete
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        If ViewerState.IsModifierDown = True Or ViewerState.IsKeyDown = True Then
            '常時静止中ならストップをカウンタ10に
            ViewerState.ViewerWindowInstance._rotationAngle = 10
            RefreshDisplay2()
        End If
    End Sub
    ''' <summary>
    ''' Stores IsAudioOn, mirrors it to the viewer's MenuItem37, saves and redraws. In preview,
    ''' switching it off shows a hint once.
    ''' </summary>
    Private Sub OnBackgroundToggled(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemEleven.Click
        '次回開いた時からこの設定を残す
        ViewerState.IsAudioOn = MenuItemEleven.Checked
        ViewerState.ViewerWindowInstance.MenuItem37.Checked = ViewerState.IsAudioOn
        MenuItemEleven.BackColor = Control.DefaultBackColor
        MenuItemEleven.ForeColor = Control.DefaultForeColor
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        IsActive = True
        RefreshDisplay()
        If ViewerState.IsPreview AndAlso ViewerState.IsAudioOn = False Then
            ' The Static flag makes the hint appear at most once per process, however many times
            ' the item is toggled.
            Static hintShown As Boolean = False
            If hintShown = False Then

                hintShown = True
                ViewerState.GridStep = 40
                ViewerState.ShowMessageDialog("情報表示は　右クリック　－　□情報表示　でチェックを入れることで復活できます。")
                ViewerState.GridStep = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores IsClickSound, mirrors it to MenuItem38 and saves. The redraw always runs here, with
    ''' _rotationAngle reset to 10.
    ''' </summary>
    Private Sub OnLabelsToggled(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemTwelve.Click
        '次回開いた時からこの設定を残す
        ViewerState.IsClickSound = MenuItemTwelve.Checked
        ViewerState.ViewerWindowInstance.MenuItem38.Checked = ViewerState.IsClickSound
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        ViewerState.ViewerWindowInstance._rotationAngle = 10
        RefreshDisplay2()
    End Sub
    ''' <summary>
    ''' The viewer image is reloaded whenever IsExportConfirmed is False. Hiding the form and
    ''' restoring the viewer's items happen only when _angleStep is 0 and nothing is being captured.
    ''' </summary>
    Private Sub OnFormDeactivated(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemThirteen.Click
        If Not ViewerState.IsExportConfirmed Then
            ViewerState.ViewerWindowInstance.LoadCurrentImage2()
        End If
        If _angleStep = 0 And IsCapturing = False Then
            ViewerState.ViewerWindowInstance.ZoomFitItem.Enabled = True
            ViewerState.ViewerWindowInstance.MenuItem623.Enabled = True
            ViewerState.ViewerWindowInstance.MenuItem33.Enabled = True
            ViewerState.ViewerWindowInstance.ResetViewItem.Enabled = True
            ViewerState.ViewerWindowInstance.MenuItem52.Enabled = True
            ViewerState.IsExportOverwrite = False
            ViewerState.CanvasInstance.RestoreFromHidden()
            ViewerState.ViewerWindowInstance.ScreenPictureBox.Focus()

            ' The form is hidden, not closed, so its state is kept for the next time it is shown.
            Me.Hide()

            ' Turns back on the timers the Opening handler stopped, when they are still off.
            If ViewerState.ViewerWindowInstance.FrameTimer.Enabled = False Then
                ViewerState.ViewerWindowInstance.FrameTimer.Enabled = True
                ViewerState.SecondViewerInstance.FrameTimer.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Items Fourteen and ThirtySix both call ShutdownApp.
    ''' </summary>
    Private Sub OnPauseClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemFourteen.Click, MenuItemThirtySix.Click
        '水面表示枠内を再描画 
        App.Settings.Core.Imaging2.CanvasController.ShutdownApp()
    End Sub
    ''' <summary>
    ''' The four navigation items spin by ±StepCount or ±MaxSteps. A positive count moves AllAngle
    ''' downward in SpinByCount.
    ''' </summary>
    Private Sub OnNextClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemSixteen.Click
        SpinByCount(StepCount)
    End Sub
    Private Sub OnPreviousClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemSeventeen.Click
        SpinByCount(-StepCount)
    End Sub
    Private Sub OnSkipForwardClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemEighteen.Click
        SpinByCount(MaxSteps)
    End Sub
    Private Sub OnSkipBackClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemNineteen.Click
        SpinByCount(-MaxSteps)
    End Sub
    ''' <summary>
    ''' Rotates the wheel one 30-unit slot at a time for |steps| slots, updating FrameIndex,
    ''' PendingPage and CurrentIndex at each slot. Long spins redraw only some slots. At the end the
    ''' image for the front item is loaded.
    ''' </summary>
    Private Sub SpinByCount(ByVal steps As Integer)
        If steps = 0 Then Exit Sub
        Dim by As Integer

        ' by is the spin length. It selects the redraw thinning tier below.
        by = Abs(steps)

        _isSaving = False

        Dim di, bp As Integer
        di = _saveCount
        Dim notFound As Boolean
        Dim currentFile As String = ""
        ' bp is the remaining angle, with its sign opposite to steps. steps = 1 gives −30, so
        ' AllAngle drops by 30.
        bp = steps * -30 'クリック分加算
        currentFile = ViewerState.FilePath
        App.Settings.Core.Imaging2.CanvasController.UpdateTrayText(0)
        AutoSpinStarted = False
        _needsRedraw = True
        _isAnimating = True
        FadeCompletePending = False
        MyBase.Opacity = 1

        ' _isSaving was cleared above and is tested after every slot. Anything that sets it during
        ' the spin, such as input handled by DoEvents, ends the loop early.
        Do While bp <> 0

            IsAnimating = True
            EndTime = DateAdd(DateInterval.Second, -3, DateAndTime.Now)
            InputCooldown = True
            AllAngle += Sign(bp) * 30

            bp -= Sign(bp) * 30
' Wraps AllAngle into [0, Thumbnails.Length × 30). With 12 thumbnails, −30 becomes 330.
a22:
            If AllAngle < Thumbnails.Length * 30 Then
                If AllAngle < 0 Then
                    AllAngle += Thumbnails.Length * 30
                    GoTo a22
                End If
            Else
                AllAngle -= Thumbnails.Length * 30
                GoTo a22
            End If

            ' Slot from angle. With 12 thumbnails and AllAngle 330, FrameIndex is 12 − 11 = 1.
            ' With AllAngle 0 it is 12.
            Dim cj As Integer = Thumbnails.Length - Int(AllAngle / 30)
            FrameIndex = cj

            CheckStartNumber()


            ' The front item sits 6 slots after FrameIndex. It is wrapped the same way, so
            ' FrameIndex 12 gives 18 and then 6.
            cj = FrameIndex + 6

            ItemSpacing = 6

a5:
            If cj < Thumbnails.Length Then
                If cj < 0 Then
                    cj += Thumbnails.Length
                    GoTo a5
                End If
            Else
                cj -= Thumbnails.Length
                GoTo a5
            End If

            ' PendingPage keeps its previous value if cj is not a valid FilePaths position.
            PendingPage = ResolveFrontIndex(cj)

            CurrentIndex = ResolveItemIndex(cj, notFound)
            ' CurrentIndex2 moves only to positions whose file still exists.
            If CurrentIndex >= 0 And CurrentIndex <= FilePaths.Length - 1 Then
                If File.Exists(FilePaths(CurrentIndex)) Then
                    CurrentIndex2 = CurrentIndex
                End If
            End If

            ' remaining counts the slots still to turn. Later slots draw more often, and the last
            ' 15 slots, including the final one, always draw.
            Dim hu As Boolean = False
            Dim remaining As Integer = Abs(bp / 30)
            If by > 150 Then
                If remaining > 135 Then
                    ' For spins over 150 slots, the early part draws every ss-th slot. A 600-slot
                    ' spin gives ss = 15, and 151 rounds up to 4, so ss is never 0.
                    Dim ss As Integer = by / 400 * 10
                    If remaining Mod ss = 0 Then
                        hu = True
                    End If
                ElseIf remaining > 90 Then
                    If remaining Mod 5 = 0 Then
                        hu = True
                    End If

                ElseIf remaining > 45 Then
                    If remaining Mod 3 = 0 Then
                        hu = True
                    End If
                ElseIf remaining > 15 Then
                    If remaining Mod 2 = 0 Then
                        hu = True
                    End If

                Else
                    hu = True
                End If
            ElseIf by > 40 Then

                If remaining > 80 Then
                    If remaining Mod 3 = 0 Then
                        hu = True
                    End If
                ElseIf remaining > 20 Then
                    If remaining Mod 2 = 0 Then
                        hu = True
                    End If
                Else
                    hu = True
                End If

            Else
                hu = True
            End If

            ' A skipped slot keeps the new indices but does not repaint or pump messages.
            If Not hu Then
                GoTo wert

            End If

            CircleCount = 6
            _needsRedraw = True
            IsActive = False
            IsActive = True
            ' While an export is confirmed and busy, the repaint is skipped if either flag is set.
            If ViewerState.IsExportConfirmed And IsBusy AndAlso (ViewerState.TimerInstance.fod Or ViewerState.ViewerWindowInstance._isPageTurned) Then
                GoTo m1
            End If
            RefreshDisplay()
m1:

            ' The Static counter is shared across calls. DoEvents runs on every 12th drawn slot,
            ' unless an export is confirmed.
            Static tickCounter As Integer = 0
            tickCounter = (tickCounter + 1) Mod 12
            If tickCounter = 0 Then
                If Not ViewerState.IsExportConfirmed Then
                    Application.DoEvents()
                End If
            End If
wert:
            If _isSaving Then
                bp = 0
            End If

        Loop


        ' With an export confirmed and at most 11 files, the final position is _saveCount plus
        ' steps, wrapped by the file count. With 10 files, 8 + 5 gives 3.
        If ViewerState.IsExportConfirmed AndAlso FilePaths.Length <= 11 Then
            Dim ge As Integer = di
            ge += steps
c22:
            If ge < FilePaths.Length Then
                If ge < 0 Then
                    ge += FilePaths.Length
                    GoTo c22
                End If
            Else
                ge -= FilePaths.Length
                GoTo c22
            End If
            CurrentStep = ge
            PendingPage = ge

            Dim bo As Boolean = False
            CurrentIndex = ResolveItemIndex(CurrentStep, bo)
        Else
            ' fi is the front slot found in the last iteration when _isAnimating is still set.
            ' Otherwise it stays 0.
            Dim fi As Integer
            If _isAnimating Then
                fi = CurrentStep
                fi = PendingPage
            End If
            PendingPage = ResolveFrontIndex(fi)

            Dim bo As Boolean = False

            CurrentIndex = ResolveItemIndex(fi, bo)
        End If
        

        ' The image load is skipped when auto-refresh is off while busy, or when
        ' HideSelectionFrame is set. SuppressRefresh is cleared either way.
        If _autoRefresh = False And IsBusy Then
            GoTo t1
        End If
        If HideSelectionFrame Then
            GoTo t1
        End If
        ' SuppressRefresh is held only around LoadCurrentImage.
        SuppressRefresh = True
        LoadCurrentImage()
t1:
        SuppressRefresh = False

        ' Ends with EndTime four seconds in the past, or three seconds if the spin was stopped by
        ' _isSaving.
        EndTime = DateAdd(DateInterval.Second, -4, DateAndTime.Now)
        InputCooldown = True


        If _isSaving Then
            EndTime = DateAdd(DateInterval.Second, -3, DateAndTime.Now)
        End If
        IsAnimating = False
    End Sub
    ''' <summary>
    ''' Rotates forward one slot at a time without drawing until the front slot resolves to target.
    ''' It then redraws once and loads the image. If the target is never met, the wheel goes back to
    ''' where it started.
    ''' </summary>
    Private Sub JumpToItem(ByVal target As Integer)
        Dim notFound As Boolean

        _isSaving = False '逐次中止するか

        ' The loop always adds +30, the opposite way to Next.
        Dim bp As Integer = 30 'クリック分加算
        AutoSpinStarted = False
        _needsRedraw = True
        _isAnimating = True
        FadeCompletePending = False
        MyBase.Opacity = 1

        ' Tries at most FilePaths.Length × 2 + 1 slots. With 12 files that is 25 tries, which
        ' covers the whole wheel at least once.
        Dim di As Integer = 0
        Dim previousIndex As Integer = CurrentIndex
        Dim previousAngle As Integer = AllAngle
        Dim previousFrame As Integer = FrameIndex
        Dim previousPage As Integer = PendingPage
        Dim cj As Integer
        ' The previous values were kept above so a failed search can put them back.
        Do
            IsAnimating = True
            EndTime = DateAdd(DateInterval.Second, -3, DateAndTime.Now)
            InputCooldown = True


            ' Same angle wrap and front-slot formula as SpinByCount, so FrameIndex and cj stay
            ' consistent with the other paths.
            AllAngle += Sign(bp) * 30

            bp = 30
a22:
            If AllAngle < Thumbnails.Length * 30 Then
                If AllAngle < 0 Then
                    AllAngle += Thumbnails.Length * 30
                    GoTo a22
                End If
            Else
                AllAngle -= Thumbnails.Length * 30
                GoTo a22
            End If

            cj = Thumbnails.Length - Int(AllAngle / 30)
            FrameIndex = cj

            CheckStartNumber()

            cj = FrameIndex + 6

            ItemSpacing = 6
a5:
            If cj < Thumbnails.Length Then
                If cj < 0 Then
                    cj += Thumbnails.Length
                    GoTo a5
                End If
            Else
                cj -= Thumbnails.Length
                GoTo a5
            End If

            ' notFound is not checked here. A failed lookup returns a remembered position, which
            ' can still equal target.
            CurrentIndex = ResolveItemIndex(cj, notFound)
            If CurrentIndex = target Then
                GoTo found
            End If

            di += 1
        Loop While di <= FilePaths.Length * 2
        ' When the target is not found, CurrentIndex, AllAngle, FrameIndex and the front slot
        ' are put back to where they were before the search.
        CurrentIndex = previousIndex
        AllAngle = previousAngle
        FrameIndex = previousFrame
        cj = previousPage
' On success cj is the wrapped front slot. After a failed search it is the old PendingPage.
found:

        ' The wheel is drawn once, at the found position rather than at each slot tried.
        PendingPage = ResolveFrontIndex(cj)

        If CurrentIndex >= 0 And CurrentIndex <= FilePaths.Length - 1 Then
            If File.Exists(FilePaths(CurrentIndex)) Then
                CurrentIndex2 = CurrentIndex
            End If
        End If

        CircleCount = 6
        _needsRedraw = True

        IsActive = False
        IsActive = True

        RefreshDisplay()

        ' This Static counter is separate from SpinByCount's and paces DoEvents the same way.
        Static frameTickCounter As Integer = 0
        frameTickCounter = (frameTickCounter + 1) Mod 12
        If frameTickCounter = 0 Then
            If Not ViewerState.IsExportConfirmed Then
                Application.DoEvents()
            End If
        End If

        If _isSaving Then
            bp = 0
        End If

        ' cj takes PendingPage, already checked above, and the front item is resolved again before
        ' the image is loaded.
        If _isAnimating Then
            cj = CurrentStep
            cj = PendingPage
        End If
        PendingPage = ResolveFrontIndex(cj)
        CurrentIndex = ResolveItemIndex(cj, notFound)


        ' Loads the image unconditionally, unlike SpinByCount, which can skip the load.
        LoadCurrentImage()

        EndTime = DateAdd(DateInterval.Second, -4, DateAndTime.Now)
        InputCooldown = True


        If _isSaving Then
            EndTime = DateAdd(DateInterval.Second, -3, DateAndTime.Now)
        End If
        IsAnimating = False
    End Sub
    ''' <summary>
    ''' Times 10 repaints and shows the average in milliseconds. Times are reduced to seconds within
    ''' the hour.
    ''' </summary>
    Private Sub MeasureFrameTime()
        '1シフト時間計測、10回平均

        Dim bx, by As Date
        bx = DateAndTime.Now
        For i As Integer = 1 To 10
            RefreshDisplay()
        Next
        by = DateAndTime.Now
        Dim fd As Integer
        Dim ma, mb As Single
        ma = bx.Millisecond / 1000 + bx.Second + bx.Minute * 60
        mb = by.Millisecond / 1000 + by.Second + by.Minute * 60
        ' Handles a pass over the hour boundary. A start at 59:59.900 gives 3599.9, and an end at
        ' 00:00.400 becomes 3600.4.
        If ma > mb Then
            mb += 3600
        End If
        ' In that example, 0.5 s over 10 repaints gives 50 ms.
        fd = (mb - ma) / 10 * 1000
        MsgBox(fd)
    End Sub

    ''' <summary>
    ''' The four speed items set LabelSize to 12, 10, 6 or 5.
    ''' </summary>
    Private Sub OnSpeedFastClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemTwentyOne.Click
        ViewerState.LabelSize = 12 '表示アイコン数
        ClearSpeedChecks()
        MenuItemTwentyOne.Checked = True
    End Sub
    Private Sub OnSpeedMediumClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemTwentyTwo.Click
        ViewerState.LabelSize = 10
        ClearSpeedChecks()
        MenuItemTwentyTwo.Checked = True
    End Sub
    Private Sub OnSpeedSlowClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemTwentyThree.Click
        ViewerState.LabelSize = 6
        ClearSpeedChecks()
        MenuItemTwentyThree.Checked = True
    End Sub
    Private Sub OnSpeedSlowestClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemTwentyFour.Click
        ViewerState.LabelSize = 5
        ClearSpeedChecks()
        MenuItemTwentyFour.Checked = True
    End Sub
    ''' <summary>
    ''' Unchecks all four speed items before the caller checks its own. SaveSettings2() runs here,
    ''' after the caller has already set LabelSize.
    ''' </summary>
    Private Sub ClearSpeedChecks()
        MenuItemTwentyOne.Checked = False
        MenuItemTwentyTwo.Checked = False
        MenuItemTwentyThree.Checked = False
        MenuItemTwentyFour.Checked = False


        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
    End Sub
    Private Sub RefreshDisplay2()
        '現在位置がずれている可能性あり 

        If Not LayoutFrozen Then

            ' A ClickCount of 0 shows the first panel, and anything else shows the second.
            ' LayoutFrozen keeps the current panel, but RedrawPicture still runs.
            If ViewerState.ClickCount = 0 Then


                ViewerState.ShowFirstPanel()


            Else

                ViewerState.ShowSecondPanel()
            End If
        End If

        ViewerState.ViewerWindowInstance.RedrawPicture()
    End Sub
    ''' <summary>
    ''' Stores IsEditable, mirrors it to the viewer's MenuItem143, saves, and refreshes through the
    ''' panel choice.
    ''' </summary>
    Private Sub OnTimeToggled(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemTwentyFive.Click
        ViewerState.IsEditable = MenuItemTwentyFive.Checked
        ViewerState.ViewerWindowInstance.MenuItem143.Checked = ViewerState.IsEditable

        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        RefreshDisplay2()
    End Sub
    ''' <summary>
    ''' With RetryCount 0 the flag is raised when the form moves past 1200 px from the left edge.
    ''' Otherwise it is raised when the form is left of 1000 px.
    ''' </summary>
    Private Sub OnFormMoved(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LocationChanged
        Dim bo As Boolean = False
        If ViewerState.RetryCount = 0 Then
            If Me.Left > 1200 Then
                bo = True
            End If
        Else

            If Me.Left < 1000 Then
                bo = True
            End If
        End If
        If bo Then

            Dim ss As Integer = 0
        End If
    End Sub
    ''' <summary>
    ''' Only the ViewerState flag changes and the viewer redraws. No SaveSettings call runs here.
    ''' </summary>
    Private Sub OnShadowToggled(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemTwentySix.Click
        ViewerState.IsSettingsLocked = MenuItemTwentySix.Checked
        ViewerState.ViewerWindowInstance.RedrawPicture()
    End Sub
    Private Sub OnFormLoaded(ByVal sender As Object, ByVal e As EventArgs) Handles SecondPictureBox.Click

    End Sub
    ''' <summary>
    ''' Double-click toggles IsMapMode unless _isLocked is set. ConfirmExit flips each time map mode
    ''' turns on.
    ''' </summary>
    Private Sub OnRefreshTick(ByVal sender As Object, ByVal e As EventArgs) Handles SecondPictureBox.DoubleClick
        If _isLocked Then Exit Sub 'F5シフト準備中
        IsMapMode = Not IsMapMode

        ' Starting from both False: the first double-click sets both to True, the second turns map
        ' mode off, and the third turns it back on with ConfirmExit False.
        If IsMapMode Then
            ConfirmExit = Not ConfirmExit
        End If

        SecondPictureBox.Refresh()
        ViewerState.ViewerWindowInstance._rotationAngle = 10
        ViewerState.ViewerWindowInstance.RedrawPicture()
        _hoverHandled = False
    End Sub
    Private Sub OnPreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SecondPictureBox.KeyDown
    End Sub

    ''' <summary>
    ''' The KeyUp event is handled by HandleKeyDown, so key releases on SecondPictureBox go through
    ''' the same key handling.
    ''' </summary>
    Private Sub OnKeyDownForward(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SecondPictureBox.KeyUp

        HandleKeyDown(e)

    End Sub

End Class
