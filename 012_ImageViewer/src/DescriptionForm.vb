Public Class DescriptionForm
    ''' <summary>
    ''' Starting font size for the text box. Load replaces it with the box's designer font size, and
    ''' the trackbar and size-button handlers rewrite it before each new Font is built from it.
    ''' </summary>
    Dim 文字サイズ As Integer = 12
    Dim フォント名 As String = System.Windows.Forms.Control.DefaultFont.Name
    Dim ボタン右余白 As Integer = 0
    ''' <summary>
    ''' Set by FontSizeTrackBar_Scroll and cleared on MouseEnter, so MouseLeave rebuilds the font
    ''' only when the bar was actually scrolled during that hover.
    ''' </summary>
    Dim 文字変更中 As Boolean = False
    ''' <summary>
    ''' フォーム左/上/幅/高さ hold a snapshot of the window bounds taken when a corner drag starts.
    ''' DragSizeLabel_MouseMove adds the pointer's displacement to this snapshot.
    ''' </summary>
    Dim フォーム左 As Integer
    Dim フォーム上 As Integer
    Dim フォーム幅 As Integer
    Dim フォーム高さ As Integer
    ''' <summary>
    ''' The press point in form client coordinates, built as the label-relative e.X/e.Y plus the
    ''' label's offset. It stays valid after the label moves with the resized window.
    ''' </summary>
    Dim LabelMouseDownX As Integer
    Dim LabelMouseDownY As Integer
    ''' <summary>
    ''' Stays True until Load finishes, so SelectComboBox_SelectedIndexChanged ignores selection
    ''' changes made while the form is being set up.
    ''' </summary>
    Dim flag読み込み中 As Boolean = True
    ''' <summary>
    ''' Time the selector combo was last shown. HideTimer_Tick hides the combo 10 seconds after this
    ''' moment.
    ''' </summary>
    Dim flag時刻コンボ As Date = Now
    ''' <summary>
    ''' When False, clicking the form background does nothing. When True, the click shows the
    ''' selector combo.
    ''' </summary>
    Public _showSelectorOnClick As Boolean = False
    ''' <summary>
    ''' Re-entry guard for フォームを初期化, in case layout changes it triggers cause a nested call.
    ''' </summary>
    Dim flag位置合わせ中 As Boolean = False
    ''' <summary>
    ''' 説明欄w/説明欄h are the text-box size last computed during a drag. MouseUp reapplies them, but
    ''' only when both are positive.
    ''' </summary>
    Dim 説明欄w As Integer
    Dim 説明欄h As Integer
    Dim ドラッグ有効 As Boolean = False
    ''' <summary>
    ''' Time of the last resize-grip activity. HideTimer_Tick hides the grip once this is more than
    ''' 5 seconds old.
    ''' </summary>
    Dim flagDragSize As Date = Now
    ''' <summary>
    ''' Never placed on the form. It only serves as the sender for the window-level entry in
    ''' フォームを初期化.
    ''' </summary>
    Private ラベルx As Label = New Label
    ''' <summary>
    ''' s見出し/s説明文 have slots 0..20. LoadHelpList stores headings from index 1 upward, and text that
    ''' appears before the first heading collects in s説明文(0).
    ''' </summary>
    Dim s見出し(20) As String
    Dim s説明文(20) As String
    '
    Private Sub DescriptionForm_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        ' Each click that shows the combo also restarts its 10-second hide countdown.
        If Not _showSelectorOnClick Then Exit Sub
        Me.SelectComboBox.Visible = True
        Me.SelectComboBox.BringToFront()
        flag時刻コンボ = Now
    End Sub
    '
    Private Sub DescriptionForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A close by the user only hides the window, so the one instance keeps its text, font and
        ' position and can be shown again.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        Me.Hide()
        e.Cancel = True
    End Sub
    '
    Private Sub DescriptionForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' ReadMe.txt sits next to the executable. When it exists, the window takes the icon
        ' Windows associates with that file; otherwise the designer icon stays.
        Dim path文案 As String
        path文案 = System.Windows.Forms.Application.StartupPath & "\ReadMe.txt"
        If IO.File.Exists(path文案) Then
            Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(path文案)
        End If
        'テキストエリアのフォントサイズ
        文字サイズ = Me.DescriptionBox.Font.Size
        '
        フォント名 = Me.DescriptionBox.Font.Name
        ' Any zoom at or below 1, including 0 or negative, becomes 1, so the divisor on the
        ' trackbar line below is never below 1.
        If AppSettings.ZoomScale <= 1 Then AppSettings.ZoomScale = 1
        'フォーム作成時のフォームサイズ
        Dim Size作成時 As Size = Me.Size
        '
        フォームを初期化()
        '説明欄の最上行にはボタンがあるので１行分下げる
        Me.SizeButton.Location = New System.Drawing.Point(Me.DescriptionBox.Width - Me.SizeButton.Width, 0)
        ' The size button is positioned but hidden; font sizing goes through the trackbar.
        Me.SizeButton.Visible = False
        '
        Me.FontSizeTrackBar.Location = New System.Drawing.Point(Me.DescriptionBox.Width - Me.FontSizeTrackBar.Width, 0)
        '
        Dim ミス回数 As Integer = 0
' Retry loop: TrackBar.Value throws when given a value outside Minimum..Maximum, and each failure
' adds 1. For example, font 12 with FontScale 1.5 and zoom 1 gives Int(8) = 8; if Minimum were 10,
' the third retry succeeds.
try_again_文字置き換え:
        Try
            Me.FontSizeTrackBar.Value = Int(文字サイズ / AppSettings.FontScale / AppSettings.ZoomScale) + ミス回数
        Catch ex As Exception
            ミス回数 += 1
            GoTo try_again_文字置き換え
        End Try
        '
        Me.Location = My.Forms.MainForm.Location
        Me.Left -= 32
        Me.Top -= 32
        If My.Forms.MainForm.Top <= 8 Then Me.Top = 0
        'フォームの位置を記憶
        フォーム左 = Me.Left
        フォーム上 = Me.Top
        '同じくフォームサイズを記憶
        フォーム幅 = Me.Width
        フォーム高さ = Me.Height
        'ドラッグ用ラベル移動
        Dim all_x As Integer = Me.ClientSize.Width - Me.DragSizeLabel.Width
        Dim all_y As Integer = Me.ClientSize.Height - Me.DragSizeLabel.Height
        Me.DragSizeLabel.Location = New System.Drawing.Point(all_x, all_y)
        '印の位置
        all_x = Me.DragSizeLabel.Left + Me.DragSizeLabel.Width / 2 - Me.MarkLabel.Width
        all_y = Me.DragSizeLabel.Top + Me.DragSizeLabel.Height / 2 - Me.MarkLabel.Height / 2
        Me.MarkLabel.Location = New System.Drawing.Point(all_x, all_y)
        '
        Me.DragSizeLabel.Visible = False
        '
        cb選択文字ロード()
        '
        Me.DescriptionBox.SelectionStart = 1
        Me.DescriptionBox.SelectionLength = 1
        Me.DescriptionBox.Refresh()
        Me.DescriptionBox.Focus()
        '
        Me.SelectComboBox.Visible = False
        ' On screens wider than 1281 px the text box is narrowed by 15 px.
        If My.Computer.Screen.Bounds.Width > 1281 Then
            Me.DescriptionBox.Width -= 15
        End If
        ' The flag is cleared before the 1 px width change. That change raises SizeChanged, which
        ' runs the full ResizeEnd relayout on the finished form.
        flag読み込み中 = False
        Me.Width -= 1
    End Sub
    '画面サイズが変わったとき
    Private Sub DescriptionForm_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        ' The text box fills the client area except for one button-height strip at the top, which
        ' holds the controls.
        Me.DescriptionBox.Size = New System.Drawing.Size(Me.ClientSize.Width, Me.ClientSize.Height - Me.SizeButton.Height)
        '説明欄の最上行にはボタンがあるので１行分下げる
        Me.SizeButton.Location = New System.Drawing.Point(Me.DescriptionBox.Width - Me.SizeButton.Width - ボタン右余白, 0)
        '
        Me.FontSizeTrackBar.Location = New System.Drawing.Point(Me.DescriptionBox.Width - Me.FontSizeTrackBar.Width, 0)
        '
        Me.FontSizeLabel.Location = New System.Drawing.Point(Me.DescriptionBox.Width - Me.FontSizeTrackBar.Width - Me.FontSizeLabel.Width, Me.FontSizeLabel.Top)
        '
        flagDragSize = Now

        ' A maximized window cannot be drag-resized, so the grip and mark are hidden. Otherwise
        ' both are re-pinned to the new corner.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.MarkLabel.Visible = False
            Me.DragSizeLabel.Visible = False
        Else
            Me.MarkLabel.Visible = True
            '
            Dim all_x As Integer
            Dim all_y As Integer
            '
            all_x = Me.ClientSize.Width - Me.DragSizeLabel.Width
            all_y = Me.ClientSize.Height - Me.DragSizeLabel.Height
            Me.DragSizeLabel.Location = New System.Drawing.Point(all_x, all_y)
            '印の位置
            all_x = Me.DragSizeLabel.Left + Me.DragSizeLabel.Width / 2 - Me.MarkLabel.Width
            all_y = Me.DragSizeLabel.Top + Me.DragSizeLabel.Height / 2 - Me.MarkLabel.Height / 2
            Me.MarkLabel.Location = New System.Drawing.Point(all_x, all_y)
        End If
    End Sub

    Private Sub SizeButton_Click(sender As System.Object, e As System.EventArgs) Handles SizeButton.Click
    End Sub
    '---------
    Private Sub SizeButton_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles SizeButton.MouseDown
        Dim 上限 As Integer = 40
        Dim 下限 As Integer = 9
        Dim X As Integer = e.X
        ' Distance from the button centre scaled to 16 steps per button width. With width 96: X=12
        ' gives |12-48|/96*16 = 6; X=0 gives 8, which jumps straight to the limit.
        Dim 段階X As Integer = Math.Abs((X - (Me.SizeButton.Width / 2)) / Me.SizeButton.Width * 16)
        '
        If X < (Me.SizeButton.Width / 2) Then
            文字サイズ += 段階X
            If 段階X >= 7 Then 文字サイズ = 上限
            If 文字サイズ > 上限 * AppSettings.FontScale Then 文字サイズ = 上限 * AppSettings.FontScale
        Else
            文字サイズ -= 段階X
            If 段階X >= 7 Then 文字サイズ = 下限
            If 文字サイズ < 下限 * AppSettings.FontScale Then 文字サイズ = 下限 * AppSettings.FontScale
        End If
        Me.DescriptionBox.Font = New System.Drawing.Font(フォント名, 文字サイズ)
    End Sub
    'チェック
    Private Sub TopMostCheck_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles TopMostCheck.CheckedChanged
        Me.TopMost = Me.TopMostCheck.Checked
    End Sub
    '
    Private Sub DescriptionForm_Resize(sender As Object, e As System.EventArgs) Handles MyBase.SizeChanged
        ' Forwarding SizeChanged means the layout is redone on every size change, not only when a
        ' user resize ends.
        DescriptionForm_ResizeEnd(sender, e)
    End Sub

    Private Sub DescriptionForm_StyleChanged(sender As Object, e As EventArgs) Handles MyBase.StyleChanged
    End Sub

    '----------------------
    Private Sub FontSizeTrackBar_MouseEnter(sender As System.Object, e As System.EventArgs) Handles FontSizeTrackBar.MouseEnter
        文字変更中 = False
    End Sub
    'バーを離したときに新しい文字をセット
    Private Sub FontSizeTrackBar_MouseLeave(sender As System.Object, e As System.EventArgs) Handles FontSizeTrackBar.MouseLeave
        ' Rebuilding the font on leave makes sure the last scrolled size is applied even if a
        ' Scroll event was skipped by the re-entry guard.
        If Not 文字変更中 Then Exit Sub
        Me.DescriptionBox.Font = New System.Drawing.Font(フォント名, 文字サイズ)
        Me.DescriptionBox.Refresh()
    End Sub
    ''' <summary>
    ''' Inverse of the formula in Load: bar value 12 with FontScale 1 and zoom 1.25 gives a 15-point
    ''' font.
    ''' </summary>
    Private Sub FontSizeTrackBar_Scroll(sender As Object, e As System.EventArgs) Handles FontSizeTrackBar.Scroll
        文字サイズ = Me.FontSizeTrackBar.Value * AppSettings.FontScale * AppSettings.ZoomScale
        '
        Static 変更中 As Boolean = False
        ' The static flag drops Scroll events that arrive while the previous font is still being
        ' applied.
        If 変更中 Then Exit Sub
        変更中 = True
        Me.DescriptionBox.Font = New System.Drawing.Font(フォント名, 文字サイズ)
        Me.DescriptionBox.Refresh()
        文字変更中 = True
        変更中 = False
    End Sub
    Private Sub WordWrapCheck_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles WordWrapCheck.CheckedChanged
        Me.DescriptionBox.WordWrap = Me.WordWrapCheck.Checked
    End Sub
    '----------------------
    Private Sub DragSizeLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles DragSizeLabel.MouseDown, MarkLabel.MouseDown
        ' Stores the press point, snapshots the window bounds, enables the drag and refreshes the
        ' grip's activity time.
        LabelMouseDownX = e.X + Me.DragSizeLabel.Left
        LabelMouseDownY = e.Y + Me.DragSizeLabel.Top
        '
        フォーム左 = Me.Left
        フォーム上 = Me.Top
        フォーム幅 = Me.Width
        フォーム高さ = Me.Height
        ドラッグ有効 = True
        flagDragSize = Now
    End Sub
    '
    Private Sub DragSizeLabel_MouseMove(sender As Object, e As MouseEventArgs) Handles DragSizeLabel.MouseMove
        ' A move without a preceding MouseDown takes a fresh snapshot and continues as a drag.
        If Not ドラッグ有効 Then
            ドラッグ有効 = True
            フォーム左 = Me.Left
            フォーム上 = Me.Top
            フォーム幅 = Me.Width
            フォーム高さ = Me.Height
        Else
            ' With no button held, the handler only re-snapshots the bounds and refreshes the
            ' activity time, so a later press starts from current values.
            If e.Button = Windows.Forms.MouseButtons.None Then
                フォーム左 = Me.Left
                フォーム上 = Me.Top
                フォーム幅 = Me.Width
                フォーム高さ = Me.Height
                GoTo 時刻更新
            End If
        End If
        'ドラッグ中の座標
        Dim all_x As Integer
        Dim all_y As Integer
        '
        all_x = Me.ClientSize.Width - Me.DragSizeLabel.Width
        all_y = Me.ClientSize.Height - Me.DragSizeLabel.Height
        Me.DragSizeLabel.Location = New System.Drawing.Point(all_x, all_y)
        '
        Static count As Integer = 0
        count = (count + 1) Mod 10
        If count <> 0 Then Exit Sub
        '
        all_x = (e.X + Me.DragSizeLabel.Left) - LabelMouseDownX + フォーム幅
        all_y = (e.Y + Me.DragSizeLabel.Top) - LabelMouseDownY + フォーム高さ
        Me.Size = New System.Drawing.Size(all_x, all_y)
        '
        all_x = Me.ClientSize.Width - Me.DragSizeLabel.Width
        all_y = Me.ClientSize.Height - Me.DragSizeLabel.Height
        Me.DragSizeLabel.Location = New System.Drawing.Point(all_x, all_y)
        '
        all_x = Me.ClientSize.Width - Me.DescriptionBox.Left
        all_y = Me.ClientSize.Height - Me.DescriptionBox.Top
        Me.DescriptionBox.Size = New System.Drawing.Size(all_x, all_y)
        '
        説明欄w = all_x
        説明欄h = all_y
        '印の位置
        all_x = Me.DragSizeLabel.Left + Me.DragSizeLabel.Width / 2 - Me.MarkLabel.Width
        all_y = Me.DragSizeLabel.Top + Me.DragSizeLabel.Height / 2 - Me.MarkLabel.Height / 2
        Me.MarkLabel.Location = New System.Drawing.Point(all_x, all_y)
        '
        Me.DragSizeLabel.Refresh()
        '
時刻更新:
        flagDragSize = Now
    End Sub
    Private Sub DragSizeLabel_MouseUp(sender As Object, e As MouseEventArgs) Handles DragSizeLabel.MouseUp
        ' Reapplies the last text-box size computed during the drag before the drag ends.
        If 説明欄w > 0 AndAlso 説明欄h > 0 Then Me.DescriptionBox.Size = New System.Drawing.Size(説明欄w, 説明欄h)
        ドラッグ有効 = False
    End Sub
    '
    Private Sub DragSizeLabel_MouseLeave(sender As Object, e As EventArgs) Handles DragSizeLabel.MouseLeave
        flagDragSize = Now
    End Sub
    '
    Private Sub DescriptionBox_MouseDown(sender As Object, e As MouseEventArgs) Handles DescriptionBox.MouseDown
        Dim X As Integer = e.X
        Dim Y As Integer = e.Y
        ' The grip appears only in a normal window, for clicks within 1.5 grip-sizes of the box's
        ' bottom-right corner; an 80 px grip means within 120 px.
        If Me.WindowState = FormWindowState.Normal Then
            If X >= (Me.DescriptionBox.Width - (Me.DragSizeLabel.Width * 1.5)) Then
                If Y >= (Me.DescriptionBox.Height - (Me.DragSizeLabel.Height * 1.5)) Then
                    Me.DragSizeLabel.Visible = True
                    Me.DragSizeLabel.BringToFront()
                    Me.DragSizeLabel.Refresh()
                    flagDragSize = Now
                End If
            End If
        End If
        '説明欄のマウスクリックで行う処理
        Static 記録 As Integer = Now.Second
        Dim A時刻 As Integer = Now.Second
        If 記録 <> A時刻 Then
            記録 = A時刻
        End If
        ' Clicking in the text dismisses the selector combo immediately.
        If Me.SelectComboBox.Visible Then Me.SelectComboBox.Visible = False
    End Sub
    '何もしていない状態が続けば不要な表示を消す
    Private Sub HideTimer_Tick(sender As System.Object, e As System.EventArgs) Handles HideTimer.Tick
        If Me.DragSizeLabel.Visible Then
            ' Hides the grip once more than 5 seconds have passed since its last activity.
            Dim 消える時間 As Date = DateAdd(DateInterval.Second, -5, Now)
            If flagDragSize < 消える時間 Then Me.DragSizeLabel.Visible = False
        End If
        If Me.SelectComboBox.Visible Then
            ' Hides the combo once 10 seconds have passed since it was shown.
            Dim i時刻 As Date = DateAdd(DateInterval.Second, 10, flag時刻コンボ)
            If i時刻 < Now Then Me.SelectComboBox.Visible = False
        End If
    End Sub
    Private Sub DescriptionBox_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DescriptionBox.MouseMove
        ' Hovering gives the text box focus, but only while the window is not TopMost.
        If Not Me.DescriptionBox.Focused Then
            If Not Me.TopMost Then
                Me.DescriptionBox.Focus()
            End If
        End If
    End Sub

    Private Sub SelectComboBox_MouseDown(sender As Object, e As MouseEventArgs) Handles SelectComboBox.MouseDown

    End Sub
    Private Sub SelectComboBox_MouseLeave(sender As Object, e As EventArgs) Handles SelectComboBox.MouseLeave
    End Sub
    Private Sub SelectComboBox_MouseMove(sender As Object, e As MouseEventArgs) Handles SelectComboBox.MouseMove

    End Sub
    '項目を選択したとき
    Private Sub SelectComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelectComboBox.SelectedIndexChanged
        If flag読み込み中 Then Exit Sub
        ' Remembers the last loaded item, so selecting the same item again does not reread its
        ' file.
        Static sp_Last As String = "a"
        Dim s As String = Me.SelectComboBox.SelectedItem
        If s <> "" And s <> sp_Last Then
            sp_Last = s
            ' Each item maps to <item>.txt in the 説明書 folder under the executable's folder, read
            ' in the system default ANSI code page. A missing file leaves the current text and
            ' title unchanged.
            Dim path説明 As String = System.Windows.Forms.Application.StartupPath & "\説明書\" & s & ".txt"
            If IO.File.Exists(path説明) Then
                Me.DescriptionBox.Text = IO.File.ReadAllText(path説明, System.Text.Encoding.Default)
                Me.Text = s
                Me.DescriptionBox.SelectionStart = 0
                Me.DescriptionBox.SelectionLength = 0
            End If
        End If
        ' The combo hides after every selection, including ignored ones.
        Me.SelectComboBox.Visible = False
    End Sub
    '
    Private Sub cb選択文字ロード()
    End Sub
    '
    'コントロールの配置を登録
    Public Sub SaveControlLayout(sender As Object, ByVal 位置X As String, ByVal 位置Y As String, ByVal 幅 As String, ByVal 高さ As String, ByVal フォント As String, ByVal サイズ As String, ByVal 書式 As String)
        ' Forwards every argument unchanged to the main form's ApplyLayoutSettings, with the
        ' control as the sender.
        My.Forms.MainForm.ApplyLayoutSettings(sender, 位置X, 位置Y, 幅, 高さ, フォント, サイズ, 書式)
    End Sub
    Private Sub 手動によるフォーム上端合わせ()
        Dim この高さ = My.Forms.MainForm.Height
        Dim 手動上端 As Integer
        Dim 手動の幅 As Integer
        Dim 手動左端 As Integer
        Dim in_y As Integer = My.Computer.Screen.WorkingArea.Height
        手動上端 = My.Computer.Screen.WorkingArea.Y
        手動の幅 = My.Computer.Screen.WorkingArea.Width
        手動左端 = My.Computer.Screen.WorkingArea.X
        ' Acts only when at least 180 px of working-area height remain below the main form.
        ' Example: a 1040 px work area and a 400 px main form give a 640 px window spanning the
        ' full working width, placed directly under the main form, which moves to the work area's
        ' top.
        If in_y - この高さ > 180 Then
            My.Forms.MainForm.Top = 手動上端
            Me.Height = in_y - この高さ
            Me.Top = My.Forms.MainForm.Top + My.Forms.MainForm.Height
            Me.Width = 手動の幅
            Me.Left = 手動左端
        End If
    End Sub
    '
    '-----------------------------
    Private Sub フォームを初期化()
        ' The numeric arguments are converted to the String parameters implicitly.
        If flag位置合わせ中 Then Exit Sub
        flag位置合わせ中 = True
        SaveControlLayout(ラベルx, "-", "-", 666, 201, "-", "-", "-")
        SaveControlLayout(Me.DescriptionBox, 0, 48, 664, 152, "ＭＳ 明朝", 17.25!, "R")
        SaveControlLayout(Me.SizeButton, 568, 0, 96, 48, "MS UI Gothic", 12.0!, "R")
        SaveControlLayout(Me.TopMostCheck, 8, 8, 160, 32, "MS UI Gothic", 15.0!, "R")
        SaveControlLayout(Me.FontSizeTrackBar, 504, 0, 160, 48, "-", "-", "-")
        SaveControlLayout(Me.WordWrapCheck, 160, 8, 112, 32, "MS UI Gothic", 15.0!, "R")
        SaveControlLayout(Me.FontSizeLabel, 392, 8, 112, 32, "MS UI Gothic", 15.0!, "R")
        SaveControlLayout(Me.MarkLabel, 368, 16, 10, 8, "MS UI Gothic", 6.0!, "-")
        SaveControlLayout(Me.DragSizeLabel, 584, 120, 80, 80, "MS UI Gothic", 50.0!, "R")
        SaveControlLayout(Me.SelectComboBox, 0, 8, 656, 35, "MS UI Gothic", 20.0!, "R")
        flag位置合わせ中 = False
    End Sub
    Public Sub LoadHelpList()
        Dim path初期化 As String = "簡易実行例.txt"
        My.Forms.MainForm.FindDataFile(path初期化, False)
        ' The help text is resolved through the main form's FindDataFile. If no file is found, the
        ' main form's action label and combo are hidden and no sections are loaded.
        Dim path説明 As String = My.Forms.MainForm.FindDataFile(path初期化, False)
        If IO.File.Exists(path説明) = False Then
            My.Forms.MainForm.WhatToDoLabel.Visible = False
            My.Forms.MainForm.ActionComboBox.Visible = False '項目表示用コンボボックスを消す
            Exit Sub
        End If
        Dim s説明 As String = IO.File.ReadAllText(path説明, System.Text.Encoding.Default)    '説明の全文
        Me.DescriptionBox.Text = s説明
        '説明のセット
        Dim y行目数 As Integer = 0
        ' A line beginning with § starts a new section and becomes its heading. Every other line
        ' is appended, with a newline, to the current section's body. "§A", "x", "§B", "y" gives
        ' headings 1=§A, 2=§B with bodies "x" and "y".
        For A = 0 To Me.DescriptionBox.Lines.Length - 1 '全行数
            Dim s1行 As String = Me.DescriptionBox.Lines(A) '１行を読む
            If Mid(s1行, 1, 1) = "§" Then '説明の先頭には必ずまず見出しをセットして
                y行目数 += 1
                s見出し(y行目数) = s1行
            Else
                '見出しの次の行からが説明文
                s説明文(y行目数) &= s1行 & vbNewLine
            End If
        Next
        ' The action combo is rebuilt with the prompt at index 0 and the headings after it, so
        ' combo index n equals heading slot n, which ShowSection relies on.
        Dim s項目選択 As String = "何かしたいですか"
        With My.Forms.MainForm
            .ActionComboBox.Items.Clear()
            .ActionComboBox.Items.Add(s項目選択)
            For A = 1 To y行目数
                .ActionComboBox.Items.Add(s見出し(A))
            Next
        End With
    End Sub
    Public Sub ShowSection(ByVal 選択 As Object)
        ' Index 0 is the prompt entry, so nothing is shown for it.
        If 選択 = 0 Then Exit Sub
        Dim s選択見出し As String = s見出し(選択)
        ' A heading containing オプションコマンド (case-insensitive text compare) loads a separate options
        ' file instead. If that file is missing, the section's own text is used.
        If InStr(s選択見出し, "オプションコマンド", CompareMethod.Text) >= 1 Then
            Dim path初期化 As String = "※半透明Viewerのオプション一覧_説明書.txt"
            Dim path説明 As String = My.Forms.MainForm.FindDataFile(path初期化, False)
            If IO.File.Exists(path説明) Then
                Me.DescriptionBox.Text = IO.File.ReadAllText(path説明, System.Text.Encoding.Default)
                Me.DescriptionBox.SelectionStart = 0
                Me.DescriptionBox.SelectionLength = 0
                GoTo 表示
            End If
        End If
        ' The displayed text is the heading, a blank line, then the section body, with the caret
        ' at the start.
        Me.DescriptionBox.Text = s見出し(選択) & vbNewLine & vbNewLine & s説明文(選択)
        Me.DescriptionBox.SelectionStart = 0
        Me.DescriptionBox.SelectionLength = 0
表示:
        Me.Text = s見出し(選択)
        ' Showing the window, restoring it to normal and bringing it to the front ensures a
        ' hidden, minimized or covered window becomes visible.
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
        ' The main form's combo returns to the prompt entry after each section is shown.
        My.Forms.MainForm.ActionComboBox.SelectedIndex = 0
        Me.Opacity = 1.0
        ' The window is placed at the stored position of the overlay item at the current overlay
        ' index.
        Dim id0対策 As Integer = AppSettings.Overlay.CurrentIndex()
        Dim by_x As Integer = AppSettings.OverlayItems(id0対策).Position.X
        Dim by_y As Integer = AppSettings.OverlayItems(id0対策).Position.Y
        Me.Location = New Point(by_x, by_y)
    End Sub
End Class
