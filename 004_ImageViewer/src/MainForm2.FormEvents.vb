' Drives the viewer window's lifecycle and its keyboard zoom and pan of the displayed picture,
' working almost entirely through the shared ViewerState. Load sizes the form to
' ViewerState.SelectedIndex by ViewerState.PreviousIndex, allocates the preview bitmap, labels the
' menus and draws once while Suspended is set. Closing releases the canvas through
' CanvasController.BmpClose and then runs formCloseProc. Key presses in TextBox1 become zoom
' steps. ApplyZoomStep and MoveSelection follow one pattern: pick up the picture rectangle from
' whichever pending source flag is set, turn the shrink mode back on, compute the new rectangle,
' then call CheckMaxWidth and RedrawImage. In that rectangle ZoomX and ZoomY are the left and top,
' and PanX and PanY are the width and height.
Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form

    Friend WithEvents ZoomFitItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirstSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZoomActualItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RotateLeftItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateRightItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayerContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FlipHorizontalItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlipVerticalItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetViewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThirdSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UndoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearSelectionItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FourthSeparator As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuplicateItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrushSizeItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EraserSizeItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridToggleItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnapToggleItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowRulersItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowGuidesItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LockLayerItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideLayerItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveLayerUpItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveLayerDownItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MergeLayerItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These fields are Shared, so a single copy is seen by every MainForm2 instance and keeps its
    ''' value for the whole run of the program, not per window.
    ''' </summary>
    Friend Shared IsAltMode As Boolean = False
    Friend Shared AllowTransparency As Boolean = False
    Friend Shared AltDisplayMode As Boolean = False
    Friend Shared BlockThreshold As Integer = 1
    Friend Shared RefreshPending As Boolean = False
    Private Shared _isBusy As Boolean = False
    Friend Shared SkipDelay As Boolean = False
    Friend Shared IsRunning As Boolean = False
    Friend Shared IsInitialized As Boolean = False
    Private Shared _showGrid As Boolean = False
    Friend Shared IsSecondaryView As Boolean = False
    Friend Shared AutoAdvance As Boolean = False
    Friend Shared SlideCount As Integer = 0
    Friend Shared LastState As Integer = 0
    Friend Shared LastLoadTime As Date = Now
    Friend Shared _isDebugMode As Boolean = False
    Friend Shared _isLogEnabled As Boolean = False
    Private Shared _isFirstRun As Boolean = False
    Private Shared _isAdjustPending As Boolean = False
    Friend Shared IsLoading As Boolean = False
    Friend Shared DirectionSign As Integer = 0
    Private Shared _isMultiScreen As Boolean = False
    Private Shared _isSecondaryScreenUsed As Boolean = False
    Friend Shared ForceNavigate As Boolean = False
    Friend Shared BaseAngle As Integer = 0
    Friend Shared AngleDelta As Integer = 0
    Friend Shared IsDirty2 As Boolean = False
    Friend Shared AutoScrollEnabled As Boolean = False
    Private Shared _isLocked2 As Boolean = False
    Private Shared _lockOwner As Integer = 1
    Private Shared _lockDepth As Integer = 1
    Private Shared _isCancelRequested As Boolean = True
    Friend Shared IsPanning As Boolean = False
    Friend Shared _isAppRunning As Boolean = False
    Friend Shared _isAppIdle As Boolean = False
    Private Shared _isLeftButton As Boolean = False
    Friend Shared IsFocused As Boolean = False
    Friend Shared _isDoubleClickEnabled As Boolean = False
    Friend Shared IsFrameRefreshed As Boolean = False
    Friend Shared IsActivated As Boolean = False
    Friend Shared DestinationPoints As Point() = {New Point(0, 0), New Point(10, 0), New Point(0, 10)}
    Private Shared _imagePoints As Point() = {New Point(0, 0), New Point(10, 0), New Point(0, 10)}
    Private Shared _outlinePoints As Point() = {New Point(0, 0), New Point(10, 0), New Point(0, 10)}

#Region "Form Events"

    Private Sub OnFormPlaceholder(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    'ウィンドウを閉じたときの処理
    Private Sub OnFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' FormClosing runs before FormClosed, so if the closing handler already set the marker it
        ' is kept here, and formCloseProc runs either way.
        If ViewerState.NotYetText = "" Then ViewerState.NotYetText = "LayerClose"
        formCloseProc()
    End Sub

    'ウィンドウが閉じるときの処理
    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The empty marker acts as a once-only guard: the first close sets it, so BmpClose is not
        ' called again while the marker stays non-empty.
        If ViewerState.NotYetText = "" Then
            ViewerState.NotYetText = "LayerClosing **"
            App.Settings.Core.Imaging2.CanvasController.BmpClose()          '全図を閉じる
        End If

    End Sub

    Private Sub OnFormActivated(ByVal sender As Object, ByVal e As System.EventArgs)

        If UseSecondaryView Then
            Dim l As Integer = 0
        End If

        If ViewerState.IsLoopingEnabled = False Then
            Dim b As Integer = 0                      'ブレークポイント用
        End If

    End Sub


    Private Sub OnKeyPressed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        '２個同時にキープレスが起こる？？？

        If _isLoading Then Exit Sub

        Dim ch As Char
        Dim irv As Integer = 1
        ' Holding Shift makes one key press count as 8 steps, which ApplyZoomStep turns into both
        ' a larger rate and the direction given by the sign.
        If App.Settings.Core.SystemInfo.Keyboard.ShiftKeyDown Then irv = 8

        ch = e.KeyChar
        ' "+" and ";" zoom in, while "-" and "=" zoom out; any other character is ignored.
        If ch = "+" Then
            ApplyZoomStep(irv)
        ElseIf ch = "-" Then                       ' 縮小処理
            ApplyZoomStep(-irv)
        ElseIf ch = ";" Then                       ' 拡大処理
            ApplyZoomStep(irv)
        ElseIf ch = "=" Then                       ' 逆側は縮小
            ApplyZoomStep(-irv)
        End If

    End Sub

    '表示倍率の変更処理
    Private Sub ApplyZoomStep(ByVal stepCount As Integer)

        ' With the grid rotated, no zoom is applied and nothing is redrawn.
        If ViewerState.IsGridRotated Then Exit Sub                         ' 複数画像表示の場合は仮
        Dim minSize As Single
        ' The base rate per press grows with the current width in PanX: 1.01 below 1600, 1.02 from
        ' 1600, 1.03 from 2400 and 1.04 from 3200.
        Dim rate As Single = 1.01F
        If ViewerState.PanX >= 3200 Then
            rate = 1.04F
        ElseIf ViewerState.PanX >= 2400 Then
            rate = 1.03F
        ElseIf ViewerState.PanX >= 1600 Then
            rate = 1.02F
        End If
        ' Each extra step adds 2 percent, e.g. width 2000 with Shift gives 1.02 × (1 + 0.02 × 7) =
        ' 1.02 × 1.14 ≈ 1.163 for one press.
        rate = rate * (1 + 0.02 * (Math.Abs(stepCount) - 1))
        ' Only the first set flag, in this priority order, supplies the starting rectangle, and
        ' only that flag is cleared; the others stay pending for a later call.
        If ViewerState.IsPointerMoved Then
            ViewerState.ZoomX = ViewerState.SelectStartX
            ViewerState.ZoomY = ViewerState.SelectStartY
            ViewerState.PanX = ViewerState.DragEndX
            ViewerState.PanY = ViewerState.DragEndY
            ViewerState.IsPointerMoved = False
        ElseIf ViewerState.IsModifierDown Then
            ViewerState.ZoomX = ViewerState.ViewportWidth
            ViewerState.ZoomY = ViewerState.ViewportHeight
            ViewerState.PanX = ViewerState.ClipX
            ViewerState.PanY = ViewerState.ClipY
            ViewerState.IsModifierDown = False
        ElseIf ViewerState.IsKeyDown Then
            ViewerState.ZoomX = ViewerState.ClipWidth
            ViewerState.ZoomY = ViewerState.ClipHeight
            ViewerState.PanX = ViewerState.PaddingLeft
            ViewerState.PanY = ViewerState.PaddingTop
            ViewerState.IsKeyDown = False
        ElseIf ViewerState.IsHistoryFull Then
            ViewerState.ZoomX = ViewerState.ZoomLevels(ViewerState.HistoryHead)
            ViewerState.ZoomY = ViewerState.ZoomSteps(ViewerState.HistoryHead)
            ViewerState.PanX = ViewerState.RecentIndices(ViewerState.HistoryHead)
            ViewerState.PanY = ViewerState.HistoryCounts(ViewerState.HistoryHead)
            ViewerState.IsHistoryFull = False
        End If
        ' The shrink mode is forced on and its menu check mark is synced before the new size is
        ' computed.
        ViewerState.IsFadeEnabled = True : ShrinkMenuItem.Checked = ViewerState.IsFadeEnabled       ' 縮小を解除
        Dim centerX, centerY As Integer
        Dim newW As Single = ViewerState.PanX
        Dim newH As Single = ViewerState.PanY
        minSize = 96
        ' The centre is taken from the old rectangle so the picture grows or shrinks around it,
        ' e.g. left 100 and width 800 give centre 500; at rate 1.01 the new width is 808 and the
        ' new left is 500 − 404 = 96.
        centerX = ViewerState.ZoomX + ViewerState.PanX / 2             ' 図の中心Ｘ座標
        centerY = ViewerState.ZoomY + ViewerState.PanY / 2             ' 図の中心Ｙ座標
        If stepCount > 0 Then
            newW *= rate
            newH *= rate
            ' A width beyond 8 times LayoutColumns that also reaches the form width snaps both
            ' sides to 8 times the layout size, and the height check below does the same.
            If newW > ViewerState.LayoutColumns * 8.0 And newW >= ViewerState.SelectedIndex Then
                newW = ViewerState.LayoutColumns * 8.0
                newH = ViewerState.LayoutRows * 8.0
            End If
            If newH > ViewerState.LayoutRows * 8.0 And newH >= ViewerState.PreviousIndex Then
                newW = ViewerState.LayoutColumns * 8.0
                newH = ViewerState.LayoutRows * 8.0
            End If
            ' These caps keep the aspect ratio: the expression reduces to width = ScreenWidthLarge
            ' and height = ScreenWidthLarge × PanY / PanX, still using the old PanX and PanY.
            If newW > ViewerState.ScreenWidthMax Then
                newW = ViewerState.ScreenWidthLarge / ViewerState.PanX * ViewerState.PanX
                newH = ViewerState.ScreenWidthLarge / ViewerState.PanX * ViewerState.PanY
            End If
            If newH > ViewerState.ScreenHeightMax Then
                newW = ViewerState.ScreenHeightLarge / ViewerState.PanY * ViewerState.PanX
                newH = ViewerState.ScreenHeightLarge / ViewerState.PanY * ViewerState.PanY
            End If
            If ViewerState.IsFadeEnabled = False Then
                If newW > ViewerState.SearchEnd - 24 Then
                    newW = (ViewerState.SearchEnd - 24) / ViewerState.PanX * ViewerState.PanX
                    newH = (ViewerState.SearchEnd - 24) / ViewerState.PanX * ViewerState.PanY
                End If
                If newH > ViewerState.ReplaceCount - 24 Then
                    newW = (ViewerState.ReplaceCount - 24) / ViewerState.PanY * ViewerState.PanX
                    newH = (ViewerState.ReplaceCount - 24) / ViewerState.PanY * ViewerState.PanY
                End If
            End If
        Else
            ' For a zoom-out, when a side falls below 96 the shorter side is set to exactly 96 and
            ' the other side scales from the old ratio. For example, 200 × 96 at rate 1.01 gives
            ' about 198 × 95, which is reset to 96 × 200.
            newW /= rate
            newH /= rate
            If newW < minSize Or newH < minSize Then             ' 最小サイズの制限
                If newW > newH Then
                    If newH < minSize Then
                        newH = minSize / ViewerState.PanY * ViewerState.PanY
                        newW = minSize / ViewerState.PanY * ViewerState.PanX
                    End If
                ElseIf newW < minSize Then
                    newW = minSize / ViewerState.PanX * ViewerState.PanX
                    newH = minSize / ViewerState.PanX * ViewerState.PanY
                End If
            End If
        End If
        If ViewerState.IsFadeEnabled = False Then                   ' 縮小モードによる制限
            Dim newLeft As Integer = centerX - newW / 2
            Dim newTop As Integer = centerY - newH / 2
            If newLeft < 12 Then newLeft = 12
            If newLeft + newW + 12 > ViewerState.SearchEnd Then newLeft = ViewerState.SearchEnd - newW - 12
            If newTop <= 12 Then newTop = 12
            If newTop + newH + 12 > ViewerState.ReplaceCount Then newTop = ViewerState.ReplaceCount - newH - 12
            ViewerState.ZoomX = newLeft
            ViewerState.ZoomY = newTop
            ViewerState.PanX = newW
            ViewerState.PanY = newH
        Else
            ViewerState.ZoomX = centerX - newW / 2
            ViewerState.ZoomY = centerY - newH / 2
            ViewerState.PanX = newW
            ViewerState.PanY = newH
        End If
        ' CheckMaxWidth is given the new top as an Integer before the picture is redrawn.
        CheckMaxWidth(CInt(ViewerState.ZoomY))                     ' バックアップ位置を修正
        RedrawImage()

    End Sub

    Private Sub OnMouseWheelNoop(ByVal delta As Integer)

    End Sub

    '透明度の変更処理
    Private Sub AdjustPenWidth(ByVal delta As Integer)

        ' The value is clamped to 5..255, e.g. 250 plus 10 gives 255, and RedMax is set to the
        ' same value before the redraw.
        ViewerState.AlphaMax += delta
        If ViewerState.AlphaMax <= 5 Then
            ViewerState.AlphaMax = 5
        ElseIf ViewerState.AlphaMax >= 255 Then
            ViewerState.AlphaMax = 255
        End If
        ViewerState.RedMax = ViewerState.AlphaMax
        RedrawImage()

    End Sub

    '表示位置調整処理
    Private Sub MoveSelection(ByVal dx As Object, ByVal dy As Object)

        ' As in ApplyZoomStep, no move happens while the grid is rotated.
        If ViewerState.IsGridRotated Then Exit Sub                                            ' 複数画像表示の場合は仮
        If ViewerState.IsPointerMoved Then
            ViewerState.ZoomX = ViewerState.SelectStartX
            ViewerState.ZoomY = ViewerState.SelectStartY
            ViewerState.PanX = ViewerState.DragEndX
            ViewerState.PanY = ViewerState.DragEndY
        ElseIf ViewerState.IsModifierDown Then
            ViewerState.ZoomX = ViewerState.ViewportWidth
            ViewerState.ZoomY = ViewerState.ViewportHeight
            ViewerState.PanX = ViewerState.ClipX
            ViewerState.PanY = ViewerState.ClipY
        ElseIf ViewerState.IsKeyDown Then
            ViewerState.ZoomX = ViewerState.ClipWidth
            ViewerState.ZoomY = ViewerState.ClipHeight
            ViewerState.PanX = ViewerState.PaddingLeft
            ViewerState.PanY = ViewerState.PaddingTop
        ElseIf ViewerState.IsHistoryFull Then
            ViewerState.ZoomX = ViewerState.ZoomLevels(ViewerState.HistoryHead)
            ViewerState.ZoomY = ViewerState.ZoomSteps(ViewerState.HistoryHead)
            ViewerState.PanX = ViewerState.RecentIndices(ViewerState.HistoryHead)
            ViewerState.PanY = ViewerState.HistoryCounts(ViewerState.HistoryHead)
        End If
        ' Unlike ApplyZoomStep, all four source flags are cleared here whichever one supplied the
        ' rectangle.
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsPointerMoved = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsFadeEnabled = True : ShrinkMenuItem.Checked = ViewerState.IsFadeEnabled       ' 縮小を解除
        Dim ix, nx, jx As Integer
        ix = ViewerState.ZoomX                               ' 図左上Ｘ座標
        nx = ViewerState.ZoomY                               ' 図左上Ｙ座標
        ' At least 16 pixels of the picture must stay on the form on every side.
        jx = 16                                    ' 画面端に残す幅

        ' dx and dy are Object values added to Integers, so they are converted at run time; a
        ' value that cannot be converted throws.
        ix += dx                                   ' 相対移動量 X
        nx += dy                                   ' 相対移動量 Y
        ' A move that breaks the margin is rejected outright rather than clamped. For example,
        ' with a form width of 1920 and left 1890, dx = 20 gives 1910 > 1904, so the picture stays
        ' where it was and nothing is redrawn.
        If ix > ViewerState.SelectedIndex - jx Then Exit Sub
        If ix + ViewerState.PanX < 0 + jx Then Exit Sub
        If nx > ViewerState.PreviousIndex - jx Then Exit Sub
        If nx + ViewerState.PanY < 0 + jx Then Exit Sub
        ViewerState.ZoomX = ix : ViewerState.ZoomY = nx

        If ViewerState.IsFadeEnabled = False Then                   ' 縮小モードによる制限
            If ViewerState.ZoomX < 0 Then ViewerState.ZoomX = 0         ' 図左端を画面にする
            If ViewerState.ZoomX + ViewerState.PanX > ViewerState.SelectedIndex Then ViewerState.ZoomX = ViewerState.SelectedIndex - ViewerState.PanX
            If ViewerState.ZoomY < 0 Then ViewerState.ZoomY = 0         ' 図上端を画面にする
            If ViewerState.ZoomY + ViewerState.PanY > ViewerState.PreviousIndex Then ViewerState.ZoomY = ViewerState.PreviousIndex - ViewerState.PanY
        End If
        ' Here the redraw runs before CheckMaxWidth, the reverse of the order in ApplyZoomStep.
        RedrawImage()
        CheckMaxWidth(CInt(ViewerState.ZoomY))                     ' バックアップ位置を修正

    End Sub

    '全画面表示で全体で章示
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Suspended stays True until the first RedrawImage below has finished.
        Suspended = True                               ' 表示直後のフラグ
        Me.ImageOpenDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)

        '表示位置を調整
        Me.ViewPictureBox.Left = 0 : Me.ViewPictureBox.Top = 0
        If ViewerState.ActionText = "" Then ViewerState.ActionText = Me.LayerContextMenu.Font.Name  ' メニューバーフォント変更以前

        Dim stampEnd, checkSum As Integer                            ' デバッグ用
        Dim stampStart As Integer = (Now.Second * 1000) + Now.Millisecond

        ' Each load flips IsLoopingEnabled, and UseSecondaryView is then set to its inverse.
        ViewerState.IsLoopingEnabled = Not ViewerState.IsLoopingEnabled
        ' _pageIndex is 0 only when _logFilePath matches this exact text, and 1 in every other
        ' case.
        If _logFilePath = "Screen通常" Then
            _pageIndex = 0
        Else : _pageIndex = 1
        End If
        If ViewerState.IsLoopingEnabled = False Then
            UseSecondaryView = True
        Else
            UseSecondaryView = False
        End If

        ViewerState.PageOffset = ViewerState.PasteColumnOffset               ' 縮小率を変更してから表示
        SyncFormSize()
        ' SyncFormSize runs both before and after Show, so the scale reset and the size match are
        ' applied again once the window exists.
        Me.Show() : SyncFormSize()                                 ' ポップアップ縮小の場合に画像処理
        Me.Left = 0 : Me.Top = 0
        Me.Width = ViewerState.SelectedIndex : Me.Height = ViewerState.PreviousIndex           ' 画面のサイズに合わせる
        '408.9.20
        Me.ViewPictureBox.ContextMenuStrip = Me.MainContextMenu
        ' The paste menu replaces the main context menu when either paste flag is set.
        If ViewerState.IsPasteUndone Or ViewerState.IsPasteSelected Then Me.ViewPictureBox.ContextMenuStrip = Me.PasteContextMenu

        Dim pointW, pointH As Integer
        ' "/" is floating-point division, so a 1920 × 1080 form gives a 240 × 135 preview bitmap,
        ' one eighth of each side.
        pointW = ViewerState.SelectedIndex / 16 * 2 : pointH = ViewerState.PreviousIndex / 16 * 2       '点を生成
        PreviewImage = New System.Drawing.Bitmap(pointW, pointH)             ' 変換情報配列をつくる

        RefreshLayerView()                                            ' 移動禁止バッファ確保
        ' PasteColumnOffset is tested as a Boolean, so any nonzero value copies it into PageOffset
        ' and HistoryCursor, enables paging and recomputes the geometry.
        If ViewerState.PasteColumnOffset Then
            ViewerState.PageOffset = ViewerState.PasteColumnOffset
            ViewerState.HistoryCursor = ViewerState.PasteColumnOffset
            ViewerState.IsPagingEnabled = True
            ComputeGeometry()                                 ' 表示ズーム率拡大
        End If

        ' The layout is marked for update and unwrapped only when the grid is not fixed,
        ' PasteIndex is zero or less, and the paste is locked.
        If ViewerState.IsGridFixed = False And ViewerState.PasteIndex <= 0 And ViewerState.IsPasteLocked Then
            ViewerState.IsUpdatePending = True : ViewerState.IsLayoutWrapped = False        ' １＊１全体表示
        End If

        RedrawImage()
        Suspended = False
        TransparencyMenuItem.Checked = AllowTransparency : MenuItem53.Checked = ViewerState.IsLabelItalic : MenuItem41.Checked = True      ' チェックマーク
        Me.LayerContextMenu.BringToFront()                  ' 右クリックメニュー右クリックが切れる

        stampEnd = (Now.Second * 1000) + Now.Millisecond
        ' The labels are filled from QualityLabels indexes 0 to 8, so that array needs at least
        ' nine entries or this line throws.
        MenuItem142.Text = ViewerState.QualityLabels(0) : MenuItem152.Text = ViewerState.QualityLabels(1) : MenuItem162.Text = ViewerState.QualityLabels(2) : MenuItem172.Text = ViewerState.QualityLabels(3) : MenuItem182.Text = ViewerState.QualityLabels(4)
        MenuItem212.Text = ViewerState.QualityLabels(7) : MenuItem222.Text = ViewerState.QualityLabels(8) : MenuItem192.Text = ViewerState.QualityLabels(5) : MenuItem202.Text = ViewerState.QualityLabels(6)
        If ViewerState.IsRoundedCorners Then Me.MenuItem032.Enabled = False : Me.MenuItem19.Enabled = False

        ' The offsets are copied again after the first draw and menu setup, for the same nonzero
        ' PasteColumnOffset test.
        If ViewerState.PasteColumnOffset Then ViewerState.PageOffset = ViewerState.PasteColumnOffset : ViewerState.HistoryCursor = ViewerState.PasteColumnOffset          ' 最初の表示縮小率（２度表示）

        checkSum = ViewerState.SelectedIndex + ViewerState.PreviousIndex + ViewerState.UndoDepth + ViewerState.RedoDepth + ViewerState.ClickCount + ViewerState.HoverCount                         ' ディスクリミネーター

    End Sub

    'LoadWindow（描画・マウスど）
    Private Sub SyncFormSize()

        ' The canvas scale is reset on every call, even when the form already has the right size.
        App.Settings.Core.Imaging2.CanvasController.ResetScale()                                               ' システムが縮小率を変更している場合、再設定
        ' The form and the picture box are resized together, and only when the form's size differs
        ' from SelectedIndex by PreviousIndex.
        If Me.Width <> ViewerState.SelectedIndex Or Me.Height <> ViewerState.PreviousIndex Then
            Me.Width = ViewerState.SelectedIndex : Me.Height = ViewerState.PreviousIndex           ' 画面のサイズに合わせる
            Me.ViewPictureBox.Width = Me.Width : Me.ViewPictureBox.Height = Me.Height
        End If

    End Sub

#End Region

End Class
