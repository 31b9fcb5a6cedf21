' Handles the editor window's lifecycle and its canvas mouse input. On load the form keeps to one
' running copy through a named mutex, creates working folders and default data, and derives the
' scale and offset that map key values to canvas pixels, which it passes to MotionData.Tracker. It
' then loads stored positions and sizes the window, the menu font and the host window.
' CreateButtonBitmaps draws the 48-pixel icons kept in AppState. Mouse presses on CanvasBox
' dispatch on ActiveGroup and ToolMode to append, trim, insert, delete or select keys in the
' MotionData arrays, or to choose the context menu, and closing copies changed trajectories,
' prepares the trail file and ends the process.
Imports System.Threading
Partial Public Class CurveEditorForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents RotateMinus180MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateMinus360MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateMinus720MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateZeroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateAlwaysMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucentAlwaysMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomAlwaysMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ItemMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemInsertMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemContinuousInputMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopTimeZeroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemMoveTimeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemStopTimeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhatMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NextButton As System.Windows.Forms.Button
    Friend WithEvents DummyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripBlankMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviousButton As System.Windows.Forms.Button
    Friend WithEvents ParallelMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UsbCopyMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Tab icons that no designer creates, so their MouseUp handlers (CurveEditorForm.ViewerAndFiles.vb) stay
    ''' idle; the numeric form's own tabs select the same pages.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox


    ''' <summary>
    ''' Takes a machine-wide named mutex keyed by DefaultFileName without waiting. If another
    ''' process already owns it, the handle is closed and End stops this process at once. The mutex
    ''' stays referenced in SingleInstanceMutex, so this instance keeps ownership while it runs.
    ''' </summary>
    Public Sub EnsureSingleInstance()
        SingleInstanceMutex = New Threading.Mutex(False, DefaultFileName)
        If SingleInstanceMutex.WaitOne(0, False) = False Then
            SingleInstanceMutex.Close()
            End
        End If

    End Sub
    ''' <summary>
    ''' Closes the Host window and then ends the whole process with End, whatever Close throws, so
    ''' no code after a call to this method runs.
    ''' </summary>
    Public Sub ExitApplication()
        Try
            Me.IsActive = True
            Host.Close()
        Catch ex As Exception

        End Try
        End
    End Sub


    'メインFormのClosing処理

    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.IsActive = True
        Dim copyResult As String = ""

        ' Any failure while copying or preparing the trail file is swallowed, so the process still
        ' ends through ExitApplication.
        Try

            ' Trajectories are copied to the transfer folder only after the library or order changed. The
            ' order file is loaded first.
            If AppState.IsLibraryChanged Or AppState.IsOrderChanged Then
                Dim saveForm As New LoadSaveForm()
                saveForm.LoadOrderFile()
                copyResult = saveForm.CopyTrajectoriesToTransferFolder()
            End If
            ' Runs on every close, whether or not anything was copied.
            PrepareTrailFile()
        Catch ex As Exception

        End Try

        ExitApplication()
    End Sub

    'Form_Load　
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Runs before any folder or data is touched, so a second copy ends without side effects.
        EnsureSingleInstance()
        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(System.Windows.Forms.Application.ExecutablePath)
        Dim t1 As Date    '処理開始時間
        Dim t2 As Date    '処理終了時間


        t1 = Now()
        t2 = Now()

        Me.Show()

        'ダイアログ表示
        Dim checkDialog As New FlagCheckForm
        ' Modal: the rest of the setup waits until this dialog is closed.
        checkDialog.ShowDialog()
        ' Escape雑用処理後フラグ records that default data was just created, which opens MenuItem9's
        ' drop-down at the end of the load. デフォルトデータ作成済 turns False when the log folder, the data
        ' folder or the tracker's default data is missing.
        Dim Escape雑用処理後フラグ As Boolean = False
        Dim デフォルトデータ作成済 As Boolean = True

        'フォルダの存在確認
        If System.IO.Directory.Exists(AppState.TranslucentSessionPath) = False Then
            System.IO.Directory.CreateDirectory(AppState.TranslucentSessionPath)
        End If

        If System.IO.Directory.Exists(AppState.TrailLogPath) = False Then
            System.IO.Directory.CreateDirectory(AppState.TrailLogPath)
            デフォルトデータ作成済 = False
        End If

        If System.IO.Directory.Exists(AppState.TrailDataPath) = False Then
            System.IO.Directory.CreateDirectory(AppState.TrailDataPath)
            デフォルトデータ作成済 = False
        End If
        AppState.StartScreenWidth = AppState.ScreenWidth
        AppState.StartScreenHeight = AppState.ScreenHeight
        ' Key values from 0 to 100 span half the screen. With a 1920-pixel width, ScaleX is
        ' 1920/100/2 = 9.6, so 100 maps to 960 pixels plus the 20-pixel offset. These values are
        ' computed again after the screen bounds are read below.
        ScaleX = AppState.ScreenWidth / 100 / 2
        ScaleY = AppState.ScreenHeight / 100 / 2
        OffsetX = 20
        OffsetY = 20

        If MotionData.Tracker.HasDefaultData() = False Then
            デフォルトデータ作成済 = False
        End If

        'テンプレ作成
        If デフォルトデータ作成済 = False Then
            MotionData.Tracker.CreateDefaultData()
            Escape雑用処理後フラグ = True
        End If

        t2 = Now()

        Me.MenuItem05.Checked = True
        Me.IsGridLineVisible = True

        Me.MenuItem06.Checked = True
        Me.IsGuideCircleVisible = True


        Me.Hide()
        FindViewerExecutable()

        ' Command() returns the raw command-line argument text. When it is non-empty, the text is
        ' only forwarded to the process named by FileName and ExitApplication ends this one, so
        ' none of the setup below runs.
        Dim CPath As String = Command()
        If CPath <> "" Then
            Me.Hide()
            FindViewerExecutable()
            System.Diagnostics.Process.Start(FileName, CPath)
            ExitApplication()
        End If

        Me.Show()
        Me.Refresh()
        Application.DoEvents()

        Me.WindowState = System.Windows.Forms.FormWindowState.Normal

        '起動時のRECTを取得(画面幅と高さ)
        Dim iPanelRect As Drawing.Rectangle = My.Computer.Screen.Bounds
        AppState.ScreenWidth = iPanelRect.Width
        AppState.ScreenHeight = iPanelRect.Height

        AppState.StartScreenWidth = AppState.ScreenWidth
        AppState.StartScreenHeight = AppState.ScreenHeight
        ScaleX = AppState.ScreenWidth / 100 / 2
        ScaleY = AppState.ScreenHeight / 100 / 2
        OffsetX = 20
        OffsetY = 20

        ' The canvas is half the screen plus 40 pixels, which leaves 20-pixel margins. A 1920×1080
        ' screen gives a 1000×580 box whose key area runs from 20 to 980 horizontally.
        CanvasBox.Width = AppState.ScreenWidth / 2 + 40
        CanvasBox.Height = AppState.ScreenHeight / 2 + 40

        ' Adding the difference between the outer size and the client size keeps the client area
        ' as large as the canvas; the height gets 40 further pixels.
        Me.Width = CanvasBox.Width + (Me.Width - Me.ClientSize.Width)
        Me.Height = CanvasBox.Height + (Me.Height - Me.ClientSize.Height) + 40 + 0

        Canvas = New Drawing.Bitmap(CanvasBox.Width, CanvasBox.Height)

        CreateButtonBitmaps()

        IsEnabled = False
        Me.CanvasBox.Refresh()

        'ほかのクラスに定数受け渡し
        With MotionData.Tracker
            .OffsetX = OffsetX
            .OffsetY = OffsetY
            .ScaleX = ScaleX
            .ScaleY = ScaleY
        End With

        FindSampleImage()
        IsFirstRun = False

        FindTrailFile()

        MotionData.Tracker.LoadPositions(AppState.PosSaveFilePath)

        ' A missing or one-entry position file is padded to two entries so that index 1 exists.
        ' Index 0 is never removed by the delete path below.
        If MotionData.PositionKeys.Length <= 1 Then
            ReDim Preserve MotionData.PositionKeys(1)
            SetPositionKey(1, 50, 60, 0, 10)
        End If

        ActiveIndex = 1

        SelectedIndex = 1
        ' A position key's StartFrame and EndFrame serve as its x and y on the canvas. The cursor
        ' starts on key 1, and ActiveIndex is then cleared to -1.
        CursorX = MotionData.PositionKeys(ActiveIndex).StartFrame * ScaleX + OffsetX
        CursorY = MotionData.PositionKeys(ActiveIndex).EndFrame * ScaleY + OffsetY
        ActiveGroup = 1
        ToolMode = 1
        ActiveIndex = -1

        Dim rect = My.Computer.Screen.WorkingArea
        Dim 幅 = rect.Width
        Dim 高さ = rect.Height

        ' Host sits at the bottom-left of the working area and this form is centred in it. For a
        ' 1920×1040 area and a 1016×660 form, the location is (452, 190).
        Host.Location = New Point(0, 高さ - Host.Height)
        Host.Show()


        Dim x = Me.Width
        Dim y = Me.Height
        Me.Location = New Point(CInt(幅 / 2 - x / 2), CInt(高さ / 2 - y / 2))


        'STARTボタンを幅に合わせる
        Dim tFontSize As Integer = 30
        Dim tFontName As String = MainMenuStrip.Font.Name
        Dim tFontPrev As System.Drawing.Font = Nothing
        ' Shrinks the menu font one point at a time from 30 until the listed menu items, with
        ' MenuItem21 counted twice, fit the form width. Each replaced font is disposed once the
        ' strip holds the new one. The strip's starting font is not disposed, because tFontPrev
        ' begins as Nothing.
        Do
            Dim tFont1 As New System.Drawing.Font(tFontName, tFontSize)

            MainMenuStrip.Font = tFont1
            If tFontPrev IsNot Nothing Then tFontPrev.Dispose()
            tFontPrev = tFont1
            Dim tWidth As Integer = 0
            tWidth = MenuItem9.Width + MenuItem04.Width + MenuItem10.Width + MenuItem11.Width + MenuItem19.Width + MenuItem20.Width + MenuItem21.Width * 2


            If tWidth <= Me.Width Then Exit Do

            tFontSize -= 1
        Loop

        ShowCurrentStep()

        IsReady = False

        'ないとダイアログ表示時点から初期値２が追加されてしまう。
        If MotionData.PositionKeys.Length <= 2 Then
            ' After the padding above the array holds at least two entries, so this runs when the
            ' file gave no key beyond index 1.
            OnNewTrajectoryClick(sender, e)
        End If

        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Dim t3 As Single = t1.Hour * 3600 + t1.Minute * 60 + t1.Second + t1.Millisecond / 1000
        Dim t4 As Single = t2.Hour * 3600 + t2.Minute * 60 + t2.Second + t2.Millisecond / 1000

        RefreshTimer.Enabled = False

        ' Runs only after default data was just created: both windows are brought up and, after a
        ' one-second pause on the UI thread, MenuItem9's drop-down opens.
        If Escape雑用処理後フラグ = True Then
            Host.Show()
            Application.DoEvents()
            Me.Show()
            Application.DoEvents()
            Me.Focus()
            Thread.Sleep(1000)
            MenuItem9.ShowDropDown()
        End If

    End Sub

    ''' <summary>
    ''' Builds the 48×48 icons in AppState from single glyphs drawn centred at (24 - width/2, 24 -
    ''' height/2); a 40×45 glyph, for example, lands at (4, 1.5). The 100×100 fills are clipped to
    ''' the bitmap. One Graphics object is reused and disposed before each new target.
    ''' </summary>
    Private Sub CreateButtonBitmaps()


        AppState.PositionIcon = New Bitmap(48, 48)
        Dim c As Color
        Dim tFont0 As New Font(Control.DefaultFont.Name, 30)
        Dim g0 As Graphics = Graphics.FromImage(AppState.PositionIcon)
        g0.FillRectangle(Brushes.White, 0, 0, 100, 100)
        Dim sizeS As SizeF = g0.MeasureString("傾", tFont0)
        g0.DrawString("傾", tFont0, Brushes.Yellow _
                      , 24 - sizeS.Width / 2, 24 - sizeS.Height / 2)

        c = Color.FromArgb(0, 0, 0, 0)
        ' Makes every pixel whose blue component exceeds 254 fully transparent: the white
        ' background (blue 255) disappears while the yellow glyph (blue 0) stays.
        For カウンタ軸X = 0 To 48 - 1
            For カウンタ軸Y = 0 To 48 - 1
                Dim 自位置色 As Color = AppState.PositionIcon.GetPixel(カウンタ軸X, カウンタ軸Y)

                If 自位置色.B > 254 Then
                    AppState.PositionIcon.SetPixel(カウンタ軸X, カウンタ軸Y, c)

                End If
            Next
        Next


        ' ScaleIcon stays a solid blue square with no glyph and no transparency pass.
        AppState.ScaleIcon = New Bitmap(48, 48)
        g0.Dispose()
        g0 = Graphics.FromImage(AppState.ScaleIcon)
        g0.FillRectangle(Brushes.Blue, 0, 0, 100, 100)


        AppState.AlphaIcon = New Bitmap(48, 48)
        g0.Dispose()
        g0 = Graphics.FromImage(AppState.AlphaIcon)
        g0.FillRectangle(Brushes.White, 0, 0, 100, 100)
        sizeS = g0.MeasureString("透", tFont0)
        g0.DrawString("透", tFont0, Brushes.Yellow _
                      , 24 - sizeS.Width / 2, 24 - sizeS.Height / 2)

        ' RotateIcon starts as a copy of AlphaIcon, is covered with green, and gets the glyph
        ' redrawn in orange and then yellow. The sizeS measured for AlphaIcon still centres it,
        ' because the font and the glyph are the same.
        AppState.RotateIcon = CType(AppState.AlphaIcon.Clone(), Bitmap)
        g0.Dispose()
        g0 = Graphics.FromImage(AppState.RotateIcon)
        g0.FillRectangle(Brushes.Green, 0, 0, 48, 48)
        g0.DrawString("透", tFont0, Brushes.Orange _
                      , 24 - sizeS.Width / 2, 24 - sizeS.Height / 2)
        g0.DrawString("透", tFont0, Brushes.Yellow _
                      , 24 - sizeS.Width / 2, 24 - sizeS.Height / 2)

        ' AlphaIcon is replaced by a copy of RotateIcon, and StopIcon and ResetIcon are two more
        ' separate copies.
        AppState.AlphaIcon = CType(AppState.RotateIcon.Clone(), Bitmap)

        AppState.StopIcon = CType(AppState.RotateIcon.Clone(), Bitmap)
        AppState.ResetIcon = CType(AppState.RotateIcon.Clone(), Bitmap)

        ' Both indexes take the icon size, 48.
        AppState.RotateIndex = AppState.StopIcon.Width
        AppState.AlphaIndex = AppState.StopIcon.Height


        ' Pixels with blue above 254 become green at alpha 100, and all others keep their colour
        ' at alpha 200. The green fill and the orange and yellow text all have blue 0, so here
        ' every pixel gets alpha 200.
        c = Color.FromArgb(100, 0, 255, 0)
        For i = 0 To 48 - 1
            For j = 0 To 48 - 1

                Dim p As Color = AppState.AlphaIcon.GetPixel(i, j)

                If p.B > 254 Then
                    AppState.AlphaIcon.SetPixel(i, j, c)
                Else
                    p = Color.FromArgb(200, p.R, p.G, p.B)
                    AppState.AlphaIcon.SetPixel(i, j, p)
                End If
            Next
        Next


        AppState.PlayIcon = New Bitmap(48, 48)
        g0.Dispose()
        g0 = Graphics.FromImage(AppState.PlayIcon)
        g0.FillRectangle(Brushes.White, 0, 0, 100, 100)
        sizeS = g0.MeasureString("拡", tFont0)
        g0.DrawString("拡", tFont0, Brushes.Yellow _
                      , 24 - sizeS.Width / 2, 24 - sizeS.Height / 2)
        g0.Dispose()
        tFont0.Dispose()


        ' This icon's white background becomes red at alpha 100, while the yellow glyph stays
        ' opaque.
        c = Color.FromArgb(100, 255, 0, 0)
        For i = 0 To 48 - 1
            For j = 0 To 48 - 1

                If AppState.PlayIcon.GetPixel(i, j).B > 254 Then
                    AppState.PlayIcon.SetPixel(i, j, c)
                End If
            Next
        Next

    End Sub


    Private Sub OnCanvasClickNoop(ByVal sender As Object, ByVal e As EventArgs) Handles CanvasBox.Click

    End Sub


    'picturebox　クリック
    Private Sub OnCanvasMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanvasBox.MouseDown

        ' The press point is kept for the right-click bounds test at the end. A left press sets
        ' _showHandles and a right press sets IsClosing before any tool runs.
        DragOriginX = e.X
        DragOriginY = e.Y

        If e.Button = MouseButtons.Left Then
            _showHandles = True
        ElseIf e.Button = MouseButtons.Right Then
            IsClosing = True
        End If

        ' Tool 6 only ends the playback and skips all editing.
        If ToolMode = 6 Then
            DisplaySettings.IsPlaybackDone = True

            AppState.IsStoppedEarly = True
            Exit Sub 'コード実行
        End If

        ' Group 1 edits position keys by ToolMode: 0 appends or trims a point, 1 selects, 2
        ' inserts, 3 deletes, 8 is continuous input and 9 does nothing. A right press in any mode
        ' but 0 only picks the context menu. Groups 2, 3 and 4 insert (2) or delete (3) steps in
        ' ScaleKeys, RotateKeys and AlphaKeys, chosen by FirstGroupTool, Divisor and
        ' KindFourState.
        If ActiveGroup = 1 Then
            If e.Button = MouseButtons.Right And Not ToolMode = 0 Then
                GoTo 移動ずみ移動ずみ
            End If

            Select Case ToolMode
                Case 0
                    GoTo 位置移動ずみ
                Case 1
                    GoTo 位置移動ずみ移動先Indexセット
                Case 2
                    GoTo 位置状態挿入ずみ
                Case 3
                    GoTo 位置状態削除ずみ
                Case 8
                    GoTo 位置連続入力ずみ
                Case 9
                    Exit Sub
            End Select
        ElseIf ActiveGroup = 2 Then
            Select Case FirstGroupTool
                Case 2
                    InsertStep(MotionData.ScaleKeys)
                Case 3
                    DeleteStep(MotionData.ScaleKeys)
            End Select
        ElseIf ActiveGroup = 3 Then
            Select Case Divisor
                Case 2
                    InsertStep(MotionData.RotateKeys)
                Case 3
                    DeleteStep(MotionData.RotateKeys)
            End Select
        ElseIf ActiveGroup = 4 Then
            Select Case KindFourState
                Case 2
                    InsertStep(MotionData.AlphaKeys)
                Case 3
                    DeleteStep(MotionData.AlphaKeys)
            End Select
        End If

        GoTo 移動先Indexセット終了

        位置移動ずみ移動先Indexセット:
        ' Selecting makes the chosen key active and moves the cursor onto it. Insertion also ends
        ' here.
        If SelectedIndex >= 0 Then
            ActiveIndex = SelectedIndex
            CursorX = MotionData.PositionKeys(SelectedIndex).StartFrame * ScaleX + OffsetX
            CursorY = MotionData.PositionKeys(SelectedIndex).EndFrame * ScaleY + OffsetY
        End If

        GoTo 移動先Indexセット終了

        位置移動ずみ:
        ' The statics keep the last press point across calls. -10 cannot match a press inside the
        ' box, so the first click never counts as a repeat.
        Static _clickStartX As Integer = -10
        Static _clickStartY As Integer = -10

        ' A second press on the very same pixel ends this mode, setting ToolMode and ActiveGroup
        ' back to 1. The canvas is disabled while the message box is open, so clicks made then are
        ' ignored.
        If _clickStartX = e.X And _clickStartY = e.Y Then
            _clickStartX = e.X
            _clickStartY = e.Y

            CanvasBox.Enabled = False
            ToolMode = 1
            ActiveGroup = 1
            MsgBox("連続入力モードを終了して、位置変更モードに移行します", MsgBoxStyle.OkOnly)
            CanvasBox.Enabled = True

            Exit Sub
        End If

        _clickStartX = e.X
        _clickStartY = e.Y

        CanvasBox.ContextMenuStrip = ContextMenu02

        ' A left press grows all four key arrays by one; for example, 5 entries become 6 with
        ' ActiveIndex 5. A right press, which reaches here only in mode 0, drops the last entry
        ' when ActiveIndex is at least 2. With 6 entries that gives ActiveIndex 4, and the cursor
        ' moves to key 4, which is read before the resize and survives it.
        If e.Button = MouseButtons.Left Then
            ActiveIndex = MotionData.PositionKeys.Length - 1 + 1

        ElseIf ActiveIndex >= 2 Then

            ActiveIndex = MotionData.PositionKeys.Length - 1 - 1

            SelectedIndex = ActiveIndex - 1 + 1
            CursorX = MotionData.PositionKeys(SelectedIndex).StartFrame * ScaleX + OffsetX
            CursorY = MotionData.PositionKeys(SelectedIndex).EndFrame * ScaleY + OffsetY

        Else
            GoTo 移動先Indexセット終了
        End If
        ReDim Preserve MotionData.PositionKeys(ActiveIndex)
        ReDim Preserve MotionData.ScaleKeys(ActiveIndex)
        ReDim Preserve MotionData.RotateKeys(ActiveIndex)
        ReDim Preserve MotionData.AlphaKeys(ActiveIndex)

        GoTo 移動先Indexセット終了

        位置状態削除ずみ:

        ' Index 0 cannot be deleted, and with only two entries the tool reverts to selecting
        ' instead of removing key 1.
        If SelectedIndex <= 0 Then Exit Sub

        If MotionData.PositionKeys.Length <= 2 Then
            ToolMode = 1
            Exit Sub
        End If

        Dim i As Integer
        ' Later keys shift down over the selected one, and the duplicated last entry is cut off.
        ' With 5 entries and SelectedIndex 2, keys 3 and 4 move to 2 and 3, leaving indices 0 to
        ' 3. Only PositionKeys shrinks here.
        If 0 <= SelectedIndex And SelectedIndex < MotionData.PositionKeys.Length - 1 Then
            For i = SelectedIndex To MotionData.PositionKeys.Length - 1 - 1
                MotionData.PositionKeys(i) = MotionData.PositionKeys(i + 1)
            Next
        End If

        Dim lastIndex As Integer = MotionData.PositionKeys.Length - 1 - 1

        ReDim Preserve MotionData.PositionKeys(lastIndex)
        If lastIndex = 0 Then
            ToolMode = 1
        End If
        ' The selection is cleared, and a blank canvas of the same size replaces the old drawing.
        SelectedIndex = -1
        RefreshData()

        Dim w0 As Integer = Canvas.Width
        Dim h0 As Integer = Canvas.Height
        Canvas = New Bitmap(w0, h0)

        GoTo 移動先Indexセット終了


        位置状態挿入ずみ:
        ' Duplicates the selected key: the array grows by one and keys from the old end down to
        ' SelectedIndex shift up. With 4 entries and SelectedIndex 1, keys 3, 2 and 1 move to 4, 3
        ' and 2, so indices 1 and 2 hold the same key. Only PositionKeys grows, and the tool then
        ' selects that index.
        If SelectedIndex < 0 Then Exit Sub


        ReDim Preserve MotionData.PositionKeys(MotionData.PositionKeys.Length - 1 + 1)


        For i = MotionData.PositionKeys.Length - 1 - 1 To SelectedIndex Step -1
            MotionData.PositionKeys(i + 1) = MotionData.PositionKeys(i)
        Next

        ToolMode = 1
        GoTo 位置移動ずみ移動先Indexセット

        位置連続入力ずみ:
        ' A right press leaves continuous input: the refresh timer stops, the tool returns to
        ' selection and the cursor jumps to the press point. A left press changes nothing here.
        If e.Button = MouseButtons.Right Then
            RefreshTimer.Enabled = False
            ToolMode = 1
            CursorX = e.X
            CursorY = e.Y


        End If

        GoTo 移動先Indexセット終了

        移動ずみ移動ずみ:
        ' Only right presses inside the canvas bitmap choose the menu: PositionContextMenu when a
        ' key is selected, otherwise ContextMenu02.
        If e.Button = MouseButtons.Right Then
            If (0 <= DragOriginX And DragOriginX < Canvas.Width) AndAlso (0 <= DragOriginY And DragOriginY < Canvas.Height) Then

                If SelectedIndex >= 0 Then
                    CanvasBox.ContextMenuStrip = PositionContextMenu
                Else
                    CanvasBox.ContextMenuStrip = ContextMenu02
                End If
            End If
        End If

        移動先Indexセット終了:

    End Sub

    'picturebox　マウスEnter
    Private Sub OnMouseEnterCanvas(ByVal sender As Object, ByVal e As EventArgs) Handles CanvasBox.MouseEnter
        ' IsResizing is True only while the pointer is over the box, and the refresh repaints the
        ' box with the new value.
        IsResizing = True
        CanvasBox.Refresh()

    End Sub


    'picturebox　マウスLeave
    Private Sub OnMouseLeaveCanvas(ByVal sender As Object, ByVal e As EventArgs) Handles CanvasBox.MouseLeave
        IsResizing = False
        CanvasBox.Refresh()
    End Sub


End Class
