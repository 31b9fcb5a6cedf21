' Lists the files held in a trash folder, maps each one back to its original path, and lets the
' user check entries and then permanently delete them or move them back. Load builds the fallback
' icon, fills DisplayState.Items from the folder, and has SortFiles build one index table per sort
' key in DisplayState.Cells. The mouse handlers turn presses and drags into ScrollSpeed, and the
' RefreshTimer tick moves ScrollPosition and slows it down. Paint uses the Cells table chosen by
' SortOrder to decide which item each visible row shows. The check-box handlers change the チェック済
' flags, and the delete and restore routines act on the files and end the program once the folder
' is empty.
Imports System.IO
Imports System.Threading

Public Class FileListForm

    ''' <summary>
    ''' Press point of the last mouse-down. MouseUp compares it with the release point to tell a
    ''' click from a drag, and uses it for the row and checkbox hit test.
    ''' </summary>
    Private マウス押下X As Integer
    Private マウス押下Y As Integer
    ''' <summary>
    ''' True from mouse-down to mouse-up. MouseMove needs it before it drags the rail thumb.
    ''' </summary>
    Private ドラッグ中 As Boolean = False
    ''' <summary>
    ''' Width in pixels of the scroll rail at the right edge of FilePictureBox. Presses and releases
    ''' to the right of Width - 40 count as rail actions, and Paint draws the rail in this strip.
    ''' </summary>
    Private xレール終 As Integer = 40
    ''' <summary>
    ''' Left x of the checkbox column. Paint sets it for every row it draws, and MouseUp reads it
    ''' for the hit test. All rows share the same x, so whichever row was painted last gives the
    ''' right value.
    ''' </summary>
    Private チェックボックスX As Integer
    ''' <summary>
    ''' Stays True until Load has laid out the form. While it is True, Paint, resizing and the
    ''' timer's scroll step do nothing.
    ''' </summary>
    Private frmLoading As Boolean = True
    ''' <summary>
    ''' Set by Paint from the name text of a drawn row.
    ''' </summary>
    Private フォーカスファイル名 As String = ""
    ''' <summary>
    ''' Set on a left press inside the rail strip. MouseMove then treats the drag as a thumb drag
    ''' instead of a fling.
    ''' </summary>
    Private ドラッグ中あるいはXクリック中 As Boolean = False
    ''' <summary>
    ''' Mirrors LineBreakCheckBox. When True, Paint tries to draw the path and details on two lines.
    ''' </summary>
    Private 二行表示 As Boolean = False
    ''' <summary>
    ''' Mirrors TimeCountCheckBox. When True, Paint adds depth, size and date details to each row.
    ''' </summary>
    Public ShowTimeCount As Boolean = False
    ''' <summary>
    ''' Size value equal to TrackSize.Value * 5. Row height is derived from it, scaled by screen
    ''' height / 800.
    ''' </summary>
    Private マウスホイール値 As Integer = 55
    ''' <summary>
    ''' Design client size 697 x 432. Resizing keeps this aspect ratio and derives ScaleY from the
    ''' height.
    ''' </summary>
    Private フォームサイズ基準W As Integer = 697
    Private フォームサイズ基準H As Integer = 432
    Private フォームのクライアント横最終値 As Integer = 697
    Private フォームのクライアント縦最終値 As Integer = 432
    Private フォームの横初期値 As Integer = 697
    Private フォームの縦初期値 As Integer = 432
    Private 二つ目サイズ中のとき As Integer = 350
    Private xフォームのクライアント縦初期値 As Integer = 215
    Private フォームのクライアント横初期値 As Integer
    Private フォームの高さ基準 As Integer
    Private 予備カウント As Integer = 0
    ''' <summary>
    ''' Number of checked entries from the last count. It is written only by the label-update
    ''' routine.
    ''' </summary>
    Private チェック済の数 As Integer = 0
    ''' <summary>
    ''' True while a timer tick is moving the list. MouseUp waits on it before it snaps to a row.
    ''' </summary>
    Private 自動移動中 As Boolean = False
    ''' <summary>
    ''' True while MouseUp snaps the list to a row. The timer tick returns at once while it is set,
    ''' and a second MouseUp leaves immediately.
    ''' </summary>
    Private 位置合わせ中 As Boolean = False
    ''' <summary>
    ''' When True, the timer switches to a 1-second interval and ends the program about six seconds
    ''' after the first tick that sees it. This also happens while a modal MsgBox is still open,
    ''' because the timer keeps ticking in the box's message loop.
    ''' </summary>
    Private frmInitializing As Boolean = False
    ''' <summary>
    ''' Marker labels that are never shown. ApplyControlBounds compares its target with ラベルフォーム to
    ''' mean "the form's client size" and with ラベルフォント to mean "set the default font".
    ''' </summary>
    Private ラベルフォーム As New Label
    Private ラベルフォント As New Label
    ''' <summary>
    ''' Guards 全コントロール再配置 against re-entry, because resizing controls can raise resize events that
    ''' lead back to it.
    ''' </summary>
    Private 配置中 As Boolean = False

    ''' <summary>
    ''' Uses End, which stops the program at once, so no code after a call to ExitApp runs.
    ''' </summary>
    Public Sub ExitApp()
        End
    End Sub

    ''' <summary>
    ''' Closing this form ends the whole program, including any hidden forms such as DriveSelectForm
    ''' and the progress form.
    ''' </summary>
    Private Sub フォーム_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ExitApp()
    End Sub

#Region "フォーム読み込み時処理"

    ''' <summary>
    ''' The order of the first calls matters. frmFlash must build TrashIcon before the search clones
    ''' it as a fallback icon, and SortFiles and the counter label both need Items filled by the
    ''' search.
    ''' </summary>
    Private Sub フォーム_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        frmFlash()
        フォルダーアイコンにして復元ファイル検索()
        SortFiles()
        倍率測定()
        全ファイル数とチェック済ファイル数を表示する()

        ' The window icon is taken from the running executable file.
        Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)

        マウスホイール値 = 35

        ' Centres the form in the screen's working area. For example, a 1920 x 1040 area and a 697
        ' x 432 form give the location (612, 304).
        Dim frmRect As Rectangle
        frmRect = My.Computer.Screen.WorkingArea

        Dim sngFormLocX As Integer = CInt((frmRect.Width / 2) - (Me.Width / 2))
        Dim sngFormLocY As Integer = CInt((frmRect.Height / 2) - (Me.Height / 2))
        Location = New Point(sngFormLocX, sngFormLocY)

        ' Rows and icons both start at 35 pixels, and the size slider starts at 35 / 5 = 7.
        DisplayState.RowHeight = マウスホイール値
        DisplayState.IconSize = マウスホイール値
        TrackSize.Value = CInt(マウスホイール値 / 5)

        フォームサイズに応じた表示()
        ' Setting SelectedIndex raises SelectedIndexChanged, which sets SortOrder from the item's
        ' text. frmLoading is still True at this point, so the repaints it triggers draw nothing.
        OrderComboBox.SelectedIndex = 1
        ' From here on, Paint, resizing and the timer's scroll step are active.
        frmLoading = False

        FilePictureBox.Refresh()

        FilePictureBox.Focus()
        ' A 32 ms tick gives about 31 ticks a second, and each tick moves the list twice.
        RefreshTimer.Interval = 32
        RefreshTimer.Enabled = True
        My.Forms.DriveSelectForm.Hide()

        ' Showing the form and letting pending messages run gives it its real size before the
        ' layout pass below.
        Me.Show()
        Application.DoEvents()

        フォームのリサイズとアンカー設定()

        Dim rect As Rectangle
        rect = My.Computer.Screen.Bounds
        ' The preset question is asked only on landscape screens. Yes turns on details and
        ' two-line display and sets size 11, which is 55 scaled by screen height / 800. On a
        ' 1080-pixel screen that gives RowHeight CInt(55 * 1080 / 800) = 74 and FontSize CInt(20 *
        ' 74 / 25) = 59.
        If rect.Width < rect.Height Then
        Else
            If MsgBox("おまかせ設定にしますか", vbYesNo) = MsgBoxResult.Yes Then

                LineBreakCheckBox.Checked = True
                TimeCountCheckBox.Checked = True
                TrackSize.Value = 11
                マウスホイール値 = TrackSize.Value * 5

                DisplayState.RowHeight = CInt(マウスホイール値 * My.Computer.Screen.Bounds.Height / 800)
                DisplayState.IconSize = DisplayState.RowHeight

                DisplayState.ScrollPosition = 0 * DisplayState.IconSize
                DisplayState.FontSize = CInt(20 * DisplayState.IconSize / 25)

                FilePictureBox.Refresh()

                Me.WindowState = FormWindowState.Maximized

            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' ScrollSpeed is the speed in pixels that the timer adds to ScrollPosition twice per
    ''' tick. One wheel notch (Delta 120) gives -4 upward or +4 downward.
    ''' </summary>
    Private Sub フォーム_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel

        ' Delta / 30 is rounded by CInt, which rounds halves to even. A small touchpad delta of 15
        ' gives -0.5, which rounds to 0, so it does not move the list.
        Dim x As Double
        x = -e.Delta / 30
        DisplayState.ScrollSpeed = CInt(x)

    End Sub

    Private Sub ダブルクリック()

    End Sub

    ''' <summary>
    ''' A left press arms rail dragging or measures the time since the last left press. A right
    ''' press selects the row under the pointer.
    ''' </summary>
    Private Sub FilePictureBox_MouseDown(sender As Object, e As MouseEventArgs) Handles FilePictureBox.MouseDown

        マウス押下X = e.X
        マウス押下Y = e.Y

        ' Clearing IsBusy stops the braking that the timer applies after a fling is released.
        DisplayState.IsBusy = False
        ドラッグ中あるいはXクリック中 = False
        ドラッグ中 = True

        Dim m As Long
        Dim tm As DateTime
        Dim n As Long, nowMs As Long
        Dim name As String
        Dim n2 As Integer

        If e.Button = MouseButtons.Left Then
            ' A press in the 40-pixel rail strip makes MouseMove drag the thumb instead of
            ' flinging the list.
            If e.X > FilePictureBox.Width - xレール終 Then
                ドラッグ中あるいはXクリック中 = True
            End If

            ' The static starts one minute in the past, so the first press can never count as a
            ' double click.
            Static 時 As DateTime = DateAdd(DateInterval.Minute, -1, Now)

            tm = Now
            ' Both times are turned into milliseconds since midnight. For example, a previous
            ' press at 10:00:00.200 gives 36000200 and a press at 10:00:00.550 gives 36000550, so
            ' m = 350, which is below 500.
            n = 時.Millisecond + 時.Second * 1000 + 時.Minute * 1000 * 60 + 時.Hour * 1000 * 3600
            nowMs = tm.Millisecond + tm.Second * 1000 + tm.Minute * 1000 * 60 + tm.Hour * 1000 * 3600
            m = nowMs - n
            時 = tm

            If m < 500 Then
                ダブルクリック()
            End If

            ' A new left press while the list coasts faster than 10 in either direction sets
            ' ScrollSpeed to +10.
            If Math.Abs(DisplayState.ScrollSpeed) > 10 Then
                DisplayState.ScrollSpeed = 10
            End If
        End If

        If e.Button = MouseButtons.Right Then
            If DisplayState.ScrollSpeed <> 0 Then
                ' A right-click stops any motion and floors ScrollPosition to the start of the top row.
                ' For example, 130 with IconSize 50 becomes 100.
                DisplayState.ScrollPosition = CInt(Int(CDbl(DisplayState.ScrollPosition) / CDbl(DisplayState.IconSize)) * DisplayState.IconSize)
                DisplayState.ScrollSpeed = 0
            End If

            If DisplayState.ScrollSpeed = 0 Then
                ' The row under the pointer is (ScrollPosition + Y) / IconSize, clamped to the list.
                ' SelectedRow keeps the display row, and SelectedIndex keeps the Items index that
                ' row shows in the current order.
                n2 = CInt(Int(CDbl(DisplayState.ScrollPosition + マウス押下Y) / CDbl(DisplayState.IconSize)))
                ' Clamping keeps n2 a valid Items index even when the pointer is below the last
                ' row.
                If n2 < 0 Then n2 = 0
                If n2 > DisplayState.Items.Length - 1 Then n2 = DisplayState.Items.Length - 1

                DisplayState.SelectedRow = n2
                ' SelectedIndex is the Items index that the clicked display row shows in the
                ' current order.
                DisplayState.SelectedIndex = CInt(GetSortValue(n2))
                name = DisplayState.Items(n2).フルパス

                FilePictureBox.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The picture box takes focus whenever the pointer enters it.
    ''' </summary>
    Private Sub FilePictureBox_MouseEnter(sender As Object, e As EventArgs) Handles FilePictureBox.MouseEnter
        DisplayState.IsMouseOver = True
        FilePictureBox.Focus()
    End Sub

    Private Sub FilePictureBox_MouseLeave(sender As Object, e As EventArgs) Handles FilePictureBox.MouseLeave
        DisplayState.IsMouseOver = False
    End Sub

    ''' <summary>
    ''' Drags with the left button. In the rail strip they move the thumb, and elsewhere they set a
    ''' fling speed from the vertical distance to the press point.
    ''' </summary>
    Private Sub FilePictureBox_MouseMove(sender As Object, e As MouseEventArgs) Handles FilePictureBox.MouseMove
        Dim x As Integer = e.X
        Dim y As Integer = e.Y

        If e.Button = MouseButtons.Left Then
            If ドラッグ中あるいはXクリック中 Then
                If ドラッグ中 And DisplayState.IsLoading Then
                    ' The thumb position maps proportionally to the whole list and is floored to a
                    ' row boundary. For example, Height 300, 100 items, IconSize 35 and e.Y 160
                    ' give CInt(1866.67) = 1867, which floors to 53 * 35 = 1855.
                    Dim pos As Integer = CInt(e.Y / FilePictureBox.Height * DisplayState.Items.Length * DisplayState.IconSize)
                    pos = CInt(Int(pos / DisplayState.IconSize) * DisplayState.IconSize)
                    If pos < 0 Then pos = 0
                    ' The largest offset leaves the last three rows in view, matching the limit
                    ' the timer uses.
                    If pos > (DisplayState.Items.Length - 3) * DisplayState.IconSize Then
                        pos = (DisplayState.Items.Length - 3) * DisplayState.IconSize
                    End If
                    ScrollToOffset(DisplayState.ScrollPosition, pos)
                End If
            ElseIf マウス押下Y - y <> 0 Then
                ' The speed is the drag distance / 8. Dragging up 80 pixels gives +10, which moves
                ' the list forward. Beyond 250 pixels it is multiplied by 32 and then clamped to
                ' ±MaxScrollSpeed.
                Dim rate As Integer = 1
                If Math.Abs(マウス押下Y - y) > 250 Then rate = 32
                DisplayState.ScrollSpeed = CInt(-(y - マウス押下Y) / 2 / 4 * rate)
                If DisplayState.ScrollSpeed > DisplayState.MaxScrollSpeed Then
                    DisplayState.ScrollSpeed = DisplayState.MaxScrollSpeed
                End If
                If DisplayState.ScrollSpeed < -DisplayState.MaxScrollSpeed Then
                    DisplayState.ScrollSpeed = -DisplayState.MaxScrollSpeed
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles three kinds of release: a still click during coasting snaps to a row, a release in
    ''' the rail jumps there, and a still click while stopped selects a row or toggles its checkbox.
    ''' </summary>
    Private Sub FilePictureBox_MouseUp(sender As Object, e As MouseEventArgs) Handles FilePictureBox.MouseUp
        ドラッグ中 = False

        ' A click that did not move, made while the list is coasting, only stops it. It waits for
        ' a timer step to finish, then rounds ScrollPosition to the nearest row, so 130 with IconSize
        ' 50 becomes 150. 位置合わせ中 keeps the timer still meanwhile and blocks re-entry.
        If (マウス押下X = e.X And マウス押下Y = e.Y) AndAlso Math.Abs(DisplayState.ScrollSpeed) >= 1 Then
            ' A second snap request that arrives while one is running is dropped.
            If 位置合わせ中 Then Exit Sub
            Do While 自動移動中
                Thread.Sleep(10)
            Loop
            位置合わせ中 = True
            ' Rounds to the nearest row by adding half a row before truncating.
            DisplayState.ScrollPosition = CInt(Fix((DisplayState.ScrollPosition + DisplayState.IconSize / 2) / DisplayState.IconSize) * DisplayState.IconSize)
            DisplayState.ScrollSpeed = 0
            FilePictureBox.Refresh()
            位置合わせ中 = False
            Exit Sub
        End If

        ' Clicking in the rail animates the list to the matching row and stops any coasting. This
        ' happens only when IsLoading is off; otherwise MouseMove handles the rail.
        If e.X > FilePictureBox.Width - xレール終 Then
            If Not DisplayState.IsLoading Then
                ' Uses the same proportional mapping, row flooring and three-row limit as the
                ' thumb drag in MouseMove.
                Dim pos As Integer = CInt(e.Y / FilePictureBox.Height * DisplayState.Items.Length * DisplayState.IconSize)
                pos = CInt(Int(pos / DisplayState.IconSize) * DisplayState.IconSize)
                If pos < 0 Then pos = 0
                If pos > (DisplayState.Items.Length - 3) * DisplayState.IconSize Then
                    pos = (DisplayState.Items.Length - 3) * DisplayState.IconSize
                End If
                ScrollToOffset(DisplayState.ScrollPosition, pos)
                DisplayState.ScrollSpeed = 0
                Exit Sub
            End If
        ElseIf マウス押下X = e.X And マウス押下Y = e.Y Then
            If DisplayState.ScrollSpeed = 0 Then
                ' SelectedIndex is read before it is overwritten, so the toggle can tell whether
                ' this click hit the entry that was already selected.
                Dim 前の選択 As Integer = DisplayState.SelectedIndex
                Dim name As String
                Dim n2 As Integer = CInt(Int(CDbl(DisplayState.ScrollPosition + マウス押下Y) / CDbl(DisplayState.IconSize)))
                If n2 < 0 Then n2 = 0
                If n2 > DisplayState.Items.Length - 1 Then n2 = DisplayState.Items.Length - 1

                DisplayState.SelectedRow = n2
                DisplayState.SelectedIndex = CInt(GetSortValue(n2))
                name = DisplayState.Items(n2).フルパス

                ' An entry cannot be checked when its bin file is missing, it is marked deleted,
                ' its duplicate count is 1 or more, or a file already exists at its original path.
                Dim 選択不可 As Boolean = False
                If Not DisplayState.Items(DisplayState.SelectedIndex).ファイルが存在する Then 選択不可 = True
                If DisplayState.Items(DisplayState.SelectedIndex).ファイル削除 Then 選択不可 = True
                If DisplayState.Items(DisplayState.SelectedIndex).重複回数 >= 1 Then 選択不可 = True
                If DisplayState.Items(DisplayState.SelectedIndex).重複回数 >= 1 Then 選択不可 = True
                If File.Exists(DisplayState.Items(DisplayState.SelectedIndex).フルパス) Then 選択不可 = True

                ' Every column scales with IconSize / 25. At IconSize 50 the checkbox is 15 * 2 =
                ' 30 pixels wide, measured from チェックボックスX.
                Dim 倍率 As Single = CSng(1 * DisplayState.IconSize / 25)
                ' Clicking the box of an entry that cannot be checked only beeps. Clicking
                ' elsewhere on its row still selects it.
                If 選択不可 Then
                    If チェックボックスX <= マウス押下X And マウス押下X <= チェックボックスX + 15 * 倍率 Then
                        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Beep)
                    End If
                ElseIf 前の選択 = DisplayState.SelectedIndex AndAlso (チェックボックスX <= マウス押下X And マウス押下X <= チェックボックスX + 15 * 倍率) Then
                    Dim checkedNow As Boolean = DisplayState.Items(DisplayState.SelectedIndex).チェック済
                    checkedNow = Not checkedNow
                    DisplayState.Items(DisplayState.SelectedIndex).チェック済 = checkedNow
                    全ファイル数とチェック済ファイル数を表示する()
                End If
                FilePictureBox.Refresh()
            End If
            ' If the list is still moving, its speed drops to a crawl of ±1.
            If DisplayState.ScrollSpeed <> 0 Then
                DisplayState.ScrollSpeed = Math.Sign(DisplayState.ScrollSpeed)
                Exit Sub
            End If
        ElseIf DisplayState.ScrollSpeed <> 0 Then
            DisplayState.IsBusy = True
        End If
    End Sub

    ''' <summary>
    ''' Draws only the rows in view. ScrollPosition is the scroll offset of the list in pixels. 先頭行 is
    ''' the first row it reaches and ずれ is how many pixels of that row lie above the top edge. For
    ''' example, ScrollPosition 130 with rows of 50 starts at row 2, drawn from y = -30.
    ''' </summary>
    Private Sub FilePictureBox_Paint(sender As Object, e As PaintEventArgs) Handles FilePictureBox.Paint
        ' Nothing is drawn until Load has set the sizes, sort order and tables.
        If frmLoading Then Exit Sub

        ' Number of whole rows that fit in the box. For example, a height of 300 with rows of 35
        ' gives 8.
        Dim 行数 As Integer = CInt(Int(FilePictureBox.Height / DisplayState.IconSize))
        Dim 番号フォント As New Font(" ", 10 * DisplayState.ScaleX)
        ' Column widths scale with the row size. At IconSize 50 the checkbox is 34, the bracket 80
        ' and the name 240 pixels; the number column stays at 30.
        Dim 倍率 As Single = CSng(1 * DisplayState.IconSize / 25)
        Dim チェック幅 As Integer = CInt(17 * 倍率)
        Dim 括弧幅 As Integer = CInt(40 * 倍率)
        Dim 番号幅 As Integer = 30
        Dim 名前幅 As Integer = CInt(120 * 倍率)
        ' TextScrollColumn is the start position for Mid below. Padding with TextScrollColumn + 1 spaces keeps
        ' the length argument of those Mid calls from going negative, which would throw. The
        ' scrollbar minimum of 1 keeps the start position valid.
        Dim 空白 As String = StrDup(DisplayState.TextScrollColumn + 1, " ")
        ' Two-line and three-line probe strings. Measuring them tells whether that many lines of
        ' text fit in one row.
        Dim 二行 As String = "■" & vbCrLf & "■"
        Dim 三行 As String = "■" & vbCrLf & "■" & vbCrLf & "■"
        Dim 二行可 As Boolean = False
        Dim 三行可 As Boolean = False
        Dim 改行フォント As New Font(Control.DefaultFont.Name, 9)

        ' In two-line mode this finds the largest font from 8 to 30 points whose three-line probe
        ' is still shorter than a row. Setting fs to 10000 ends the search at the first size that
        ' is too tall. If three lines never fit, the 9-point font is kept.
        If 二行表示 Then
            Dim 仮フォント As New Font(Control.DefaultFont.Name, 9)
            Dim 仮サイズ As SizeF = e.Graphics.MeasureString(三行, 仮フォント)
            If 仮サイズ.Height < DisplayState.IconSize Then 三行可 = True
            仮サイズ = e.Graphics.MeasureString(二行, 仮フォント)
            If 仮サイズ.Height < DisplayState.IconSize Then 二行可 = True
            If 三行可 Then
                For fs As Integer = 8 To 30
                    Dim 試しフォント As New Font(Control.DefaultFont.Name, fs)
                    仮サイズ = e.Graphics.MeasureString(三行, 試しフォント)
                    If 仮サイズ.Height < DisplayState.IconSize Then
                        改行フォント = 試しフォント
                    Else
                        fs = 10000
                    End If
                Next
            End If
        End If

        Dim 行高 As Integer = DisplayState.IconSize
        Dim 先頭行 As Integer = CInt(Int(DisplayState.ScrollPosition / 行高))
        Dim ずれ As Integer = DisplayState.ScrollPosition - 先頭行 * 行高
        Dim 基準フォント As New Font(" ", DisplayState.FontSize)
        Dim 基準サイズ As SizeF = e.Graphics.MeasureString("#", 基準フォント)
        Dim 文字率 As Single = 基準サイズ.Height / DisplayState.FontSize

        ' Loops one row above and one row below the full rows, so that rows cut off at the top or
        ' bottom edge are still drawn.
        For td As Integer = -1 To 0 + 行数 + 1
            Dim 字サイズ括弧 As Integer = DisplayState.FontSize + 1
            Dim 字サイズ名前 As Integer = DisplayState.FontSize + 1
            Dim fNo As Integer = td + 先頭行
            ' 行No keeps the display row for the stripe colour and the number text, while fNo
            ' becomes the Items index.
            Dim 行No As Integer = fNo

            ' Display rows outside the list, above the first row or below the last one, are left
            ' blank.
            If fNo <= DisplayState.Items.Length - 1 And fNo >= 0 Then
                ' SortOrder picks which Cells table maps a display row to an Items index. SortOrder 3
                ' reads the last-modified table and 4 the creation table, matching GetSortValue
                ' and OrderComboBox_SelectedIndexChanged. A new key must be added in all three
                ' places.
                Select Case DisplayState.SortOrder
                    Case 0
                        fNo = DisplayState.Cells(fNo).No一フォルダ順
                    Case 1
                        fNo = DisplayState.Cells(fNo).No二ファイル順
                    Case 2
                        fNo = DisplayState.Cells(fNo).No三拡張子順
                    Case 4
                        fNo = DisplayState.Cells(fNo).No四create作成日時順
                    Case 3
                        fNo = DisplayState.Cells(fNo).No五last更新日時順
                    Case 5
                        fNo = DisplayState.Cells(fNo).No六階層順
                    Case 6
                        fNo = DisplayState.Cells(fNo).No七チェック済の数順
                    Case 9
                        fNo = DisplayState.Cells(fNo).No九ファイルサイズ順
                End Select

                ' The date shown is the creation time, except in the last-modified order
                ' (SortOrder 3), which shows that time instead.
                Dim 日時 As String = "作成 " + DisplayState.Items(fNo).createファイル作成日時
                If DisplayState.SortOrder = 3 Then
                    日時 = "更新 " + DisplayState.Items(fNo).last更新日時
                End If
                Dim 名前 As String = DisplayState.Items(fNo).ファイル名NoExt
                ' The middle term is multiplied by 0, so y reduces to td * 行高 - ずれ.
                Dim y As Integer = CInt(td * 行高 + Int(先頭行 / 行高) * 0 - ずれ)
                Dim x As Integer = 0
                Dim 色種 As Integer = 0
                Dim brush As SolidBrush = New SolidBrush(Color.Black)

                ' Stripes follow the display row, not the item, so they stay fixed as the order
                ' changes.
                If 行No Mod 2 = 0 Then
                    Dim 縞ブラシ As New SolidBrush(Color.FromArgb(255, 240, 240, 240))
                    e.Graphics.FillRectangle(縞ブラシ, 0, y, FilePictureBox.Width, DisplayState.IconSize)
                End If

                ' Unless an entry is marked 通常色, its text is grey when its bin file is gone and
                ' blue when a file exists at its original path.
                If Not DisplayState.Items(fNo).通常色 Then
                    If Not DisplayState.Items(fNo).ファイルが存在する Then
                        brush = New SolidBrush(Color.Gray)
                    ElseIf DisplayState.Items(fNo).フォルダー込みファイルが存在する Then
                        brush = New SolidBrush(Color.Blue)
                    End If
                End If

                ' The selected entry gets a full-width blue bar, or a grey bar when its bin file
                ' is gone, with white text.
                If fNo = DisplayState.SelectedIndex Then
                    If Not DisplayState.Items(fNo).ファイルが存在する Then
                        色種 = 1
                    End If
                    Dim 背景色 As Color = Color.Blue
                    If 色種 = 2 Then 背景色 = Color.DarkSlateBlue
                    If 色種 = 1 Then 背景色 = Color.Gray
                    e.Graphics.FillRectangle(New SolidBrush(背景色), x, y, FilePictureBox.Width, DisplayState.IconSize + 2)
                    brush = New SolidBrush(Color.White)
                End If

                Dim 表示 As String = "(" + DisplayState.Items(fNo).ファイル名xext + ")  " + DisplayState.Items(fNo).ファイル名NoExt + DisplayState.Items(fNo).ファイル名xext
                Dim 括弧 As String = "(" + DisplayState.Items(fNo).ファイル名xext.ToLower + ")"
                Dim ファイル名 As String = DisplayState.Items(fNo).ファイル名NoExt + DisplayState.Items(fNo).ファイル名xext
                ' An extension of "###" is left off the displayed file name.
                If DisplayState.Items(fNo).ファイル名xext = "###" Then
                    表示 = "(" + DisplayState.Items(fNo).ファイル名xext + ")  " + DisplayState.Items(fNo).ファイル名NoExt
                    ファイル名 = DisplayState.Items(fNo).ファイル名NoExt
                End If

                ' The bracket column shows the lowercased extension. Folders show "(Dir)", entries
                ' whose bin file is gone show "( - )", and the duplicate, depth and size orders
                ' show that value instead.
                If DisplayState.Items(fNo).フォルダー Then
                    括弧 = "(Dir)"
                ElseIf Not DisplayState.Items(fNo).ファイルが存在する Then
                    括弧 = "( - )"
                End If

                If DisplayState.SortOrder = 6 Then
                    Dim 回数 As String = DisplayState.Items(fNo).重複回数.ToString
                    括弧 = "(" + 回数 + "回)"
                ElseIf DisplayState.SortOrder = 5 Then
                    Dim 深さ As String = DisplayState.Items(fNo).階層の深さ.ToString
                    括弧 = "(" + 深さ + "\)"
                ElseIf DisplayState.SortOrder = 9 Then
                    Dim 大きさ As String = DisplayState.Items(fNo).ファイルサイズstr
                    括弧 = "(" + 大きさ + ")"
                End If

                ' Long names are cut to fit the name column. Prefixes are tried from Len - 5
                ' characters downwards, each followed by "～" and measured together with the
                ' extension or folder suffix, and the first that fits is kept. Setting k to 0 ends
                ' the search.
                Dim 小フォント As New Font(Control.DefaultFont.Name, 8)
                Dim 名前寸法 As SizeF = e.Graphics.MeasureString(ファイル名, 小フォント)
                If 名前寸法.Width > 名前幅 Then
                    Dim 後ろ As String = ""
                    後ろ = DisplayState.Items(fNo).ファイル名xext
                    If DisplayState.Items(fNo).フォルダー Then
                        後ろ = " フォルダ"
                    End If
                    For k As Integer = Len(ファイル名) - 5 To 1 Step -1
                        Dim 切り詰め As String = Mid(ファイル名, 1, k) + "～"
                        名前寸法 = e.Graphics.MeasureString(切り詰め + 後ろ, 小フォント)
                        If 名前寸法.Width < 名前幅 Then
                            ファイル名 = 切り詰め
                            k = 0
                        End If
                    Next
                End If
                ' The folder suffix is added after any cutting, so folders always show it.
                If DisplayState.Items(fNo).フォルダー Then
                    ファイル名 += " フォルダ"
                End If

                Dim 番号寸法 As SizeF = e.Graphics.MeasureString("100", 番号フォント)
                Dim 番号上 As Integer = CInt((DisplayState.IconSize - 番号寸法.Height) / 2)

                ' An empty extension gives "()". It is widened with spaces so the bracket column
                ' keeps a similar width.
                If 括弧 = "()" Then
                    括弧 = "(     )"
                End If

                Dim 括弧フォント As Font
                Dim 括弧寸法 As SizeF
                ' Shrinks from FontSize by one point until the text is narrower than 括弧幅 and lower
                ' than the row. The loop runs at least once.
                Do
                    字サイズ括弧 -= 1
                    括弧フォント = New Font(Control.DefaultFont.Name, 字サイズ括弧)
                    括弧寸法 = e.Graphics.MeasureString(括弧, 括弧フォント)
                Loop While 括弧寸法.Width >= 括弧幅 Or 括弧寸法.Height >= DisplayState.IconSize
                ' Centres the bracket text vertically in the row.
                Dim 括弧上 As Integer = CInt((DisplayState.IconSize - 括弧寸法.Height) / 2)

                Dim 名前フォント As Font
                Dim 名前枠 As SizeF
                ' Shrinks the name font one point at a time. Once the size reaches 4, only the
                ' height test keeps the loop going.
                Do
                    字サイズ名前 -= 1
                    名前フォント = New Font(" ", 字サイズ名前)
                    名前枠 = e.Graphics.MeasureString(ファイル名, 名前フォント)
                Loop While (名前枠.Width >= 名前幅 And 字サイズ名前 > 4) Or 名前枠.Height >= DisplayState.IconSize
                ' Centres the name vertically in the row.
                Dim 名前上 As Integer = CInt((DisplayState.IconSize - 名前枠.Height) / 2)

                ' Columns from left to right are: number (30) plus a 15-pixel gap, checkbox,
                ' bracket, name, then path. At IconSize 50 the checkbox starts at 45, the bracket
                ' at 79, the name at 159 and the path at 399.
                x = 0
                ' The number shown is the display row plus RowNumberBase, so it follows screen
                ' position rather than the item.
                e.Graphics.DrawString(" " + CStr(行No + DisplayState.RowNumberBase), 番号フォント, brush, x, y + 番号上 + 1)
                x += 番号幅
                x += 15
                Dim チェックX As Integer = x
                x += チェック幅
                x += 0
                e.Graphics.DrawString(括弧, 括弧フォント, brush, x, y + 括弧上)
                x += 括弧幅
                e.Graphics.DrawString(ファイル名, 名前フォント, brush, x, y + 名前上)

                ' The details are depth, size and date, and appear only when ShowTimeCount is set.
                Dim 詳細 As String = ""
                If ShowTimeCount Then
                    Dim 深さ文字 As String = CStr(DisplayState.Items(fNo).階層の深さ) + "\"
                    Dim サイズ文字 As String = DisplayState.Items(fNo).ファイルサイズstr
                    ' A depth text of length 2 is one digit plus "\". It gets two extra spaces, so
                    ' the sizes after it line up with those after two-digit depths.
                    If Len(深さ文字) = 2 Then
                        深さ文字 += "  "
                    End If
                    詳細 = 詳細 + 深さ文字 + " " + サイズ文字 + "  " + 日時 + " "
                End If
                If 詳細 <> "" Then
                    詳細 = " ( " + 詳細 + " ) "
                End If

                ' The path font is 0.36 of the row height, so 18 points at IconSize 50. Two-line
                ' mode uses the font found above instead.
                Dim パスフォント As New Font(Control.DefaultFont.Name, CSng(0.36 * DisplayState.IconSize))
                If 二行表示 Then
                    パスフォント = 改行フォント
                End If
                Dim パス寸法 As SizeF = e.Graphics.MeasureString("■", パスフォント)
                Dim パス上 As Integer = CInt((DisplayState.IconSize - パス寸法.Height) / 2 + 1)
                Dim パス As String = DisplayState.Items(fNo).フルパス

                Dim 一行 As Boolean = True
                ' Two-line mode puts the path on the first line and the details below it, both
                ' shifted by TextScrollColumn. This applies only when two lines fit within IconSize - 3;
                ' otherwise it falls back to one line.
                If 二行表示 Then
                    一行 = False
                    ' With no details, the path is drawn alone, from its first character, without
                    ' the TextScrollColumn shift.
                    If 詳細 = "" Then
                    Else
                        パス寸法 = e.Graphics.MeasureString(二行, パスフォント)
                        If パス寸法.Height > DisplayState.IconSize - 3 Then
                            一行 = True
                        Else
                            詳細 = Mid(詳細 + 空白, DisplayState.TextScrollColumn, Len(詳細) + Len(空白) - DisplayState.TextScrollColumn + 1)
                            パス = Mid(パス + 空白, DisplayState.TextScrollColumn, Len(パス) + Len(空白) - DisplayState.TextScrollColumn + 1)
                            パス = パス + vbCrLf + 詳細
                        End If
                    End If
                    If Not 一行 Then
                        パス寸法 = e.Graphics.MeasureString(パス, パスフォント)
                        パス上 = CInt((DisplayState.IconSize - パス寸法.Height) / 2 + 1)
                        x += 名前幅
                        e.Graphics.DrawString(パス, パスフォント, brush, x, y + パス上)
                    End If
                End If
                ' In one-line mode the details come before the path, and both are shifted by
                ' TextScrollColumn characters.
                If 一行 Then
                    パス = 詳細 + パス
                    パス += 空白
                    パス = Mid(パス, DisplayState.TextScrollColumn, Len(パス) - DisplayState.TextScrollColumn + 1)
                    x += 名前幅
                    e.Graphics.DrawString(パス, パスフォント, brush, x, y + パス上)
                End If

                ' Draws the checkbox at the column start, centred vertically, with a side of 15 *
                ' 倍率 pixels. The position is kept for the hit test in MouseUp.
                x = チェックX
                チェックボックスX = x
                Dim 箱 As Integer = CInt(15 * 倍率)
                y = CInt(y + (DisplayState.IconSize / 2 - 箱 / 2))
                Dim 灰色 As Boolean = False
                Dim 箱ブラシ As SolidBrush = New SolidBrush(Color.White)
                ' Entries that cannot be checked get a light grey box with a diagonal line:
                ' duplicates, deleted entries and entries whose original path holds a file.
                ' Entries whose bin file is gone get a misty rose box.
                If DisplayState.Items(fNo).重複回数 >= 1 Then
                    箱ブラシ = DirectCast(Brushes.LightGray, SolidBrush)
                    灰色 = True
                ElseIf DisplayState.Items(fNo).ファイル削除 Then
                    箱ブラシ = DirectCast(Brushes.LightGray, SolidBrush)
                    灰色 = True
                ElseIf DisplayState.Items(fNo).フォルダー込みファイルが存在する Then
                    箱ブラシ = DirectCast(Brushes.LightGray, SolidBrush)
                    灰色 = True
                ElseIf Not DisplayState.Items(fNo).ファイルが存在する Then
                    箱ブラシ = DirectCast(Brushes.MistyRose, SolidBrush)
                    灰色 = True
                End If
                e.Graphics.FillRectangle(箱ブラシ, x, y, 箱, 箱)

                ' The translucent inner frame is drawn three times with the same colour, so its
                ' alpha builds up.
                Dim 枠色 As Color = Color.FromArgb(30, 80, 80, 80)
                e.Graphics.DrawRectangle(New Pen(枠色, 3), x + 1, y + 1, 箱 - 2, 箱 - 2)
                e.Graphics.DrawRectangle(New Pen(枠色, 1), x + 1, y + 1, 箱 - 2, 箱 - 2)
                e.Graphics.DrawRectangle(New Pen(枠色, 1), x + 1, y + 1, 箱 - 2, 箱 - 2)
                If 灰色 Then
                    枠色 = Color.FromArgb(30, 0, 0, 0)
                    e.Graphics.DrawLine(New Pen(枠色, 3), x + 箱, y, x, y + 箱)
                End If
                e.Graphics.DrawRectangle(Pens.Gray, x, y, 箱, 箱)

                ' Entries marked deleted get a red cross inside the box.
                If DisplayState.Items(fNo).ファイル削除 Then
                    Dim 赤ペン As New Pen(Color.Red, 2)
                    e.Graphics.DrawLine(赤ペン, x + 1, y + 1, x + 箱 - 2, y + 箱 - 2)
                    e.Graphics.DrawLine(赤ペン, x + 1, y + 箱 - 2, x + 箱 - 2, y + 1)
                End If

                ' The check mark is centred over a 17 * 倍率 square, which is a little wider than
                ' the 15 * 倍率 box, and is scaled by ScaleX.
                If DisplayState.Items(fNo).チェック済 Then
                    Dim 記号サイズ As Single = 11 * 倍率 * DisplayState.ScaleX
                    箱 = CInt(17 * 倍率)
                    Dim 記号 As String = "✔"
                    Dim 記号寸法 As SizeF = e.Graphics.MeasureString(記号, New Font(" ", 記号サイズ))
                    Dim cx As Integer = CInt(x + 箱 / 2 - 記号寸法.Width / 2)
                    Dim cy As Integer = CInt(y + 箱 / 2 - 記号寸法.Height / 2)
                    e.Graphics.DrawString(記号, New Font(" ", 記号サイズ), Brushes.Blue, cx, cy)
                End If

                If fNo = DisplayState.SelectedRow Then
                    フォーカスファイル名 = ファイル名
                End If
            End If
        Next

        ' The rail thumb's top is the top row's share of the list times the box height, and the
        ' thumb covers three rows. For example, row 50 of 100 in a 300-pixel box gives a top of
        ' 150 and a bottom of 159.
        Dim 濃色 As Color = Color.FromArgb(100, 0, 0, 0)
        Dim 上端 As Integer = CInt(DisplayState.ScrollPosition / 行高 / DisplayState.Items.Length * FilePictureBox.Height)
        Dim 下端 As Integer = CInt((DisplayState.ScrollPosition / 行高 + 3) / DisplayState.Items.Length * FilePictureBox.Height)
        Dim レールX As Integer = FilePictureBox.Width - xレール終
        Dim 薄色 As Color = Color.FromArgb(50, 0, 0, 0)
        e.Graphics.FillRectangle(New SolidBrush(薄色), レールX, 0, xレール終, FilePictureBox.Height)
        e.Graphics.FillRectangle(New SolidBrush(濃色), レールX, 上端 - 1 - 1, xレール終, 下端 - 上端 + 2 + 2)
        ' The thumb turns red while the list coasts or ScrollToOffset is animating.
        If Not (DisplayState.ScrollSpeed = 0) Or DisplayState.IsDragging Then
            薄色 = Color.FromArgb(255, 255, 0, 0)
            e.Graphics.FillRectangle(New SolidBrush(薄色), レールX, 上端 - 1 - 1, xレール終, 下端 - 上端 + 2 + 2)
        End If
        薄色 = Color.FromArgb(50, 0, 0, 0)
        e.Graphics.DrawRectangle(New Pen(薄色), 0, 0, FilePictureBox.Width - 1, FilePictureBox.Height - 1)
    End Sub

    ''' <summary>
    ''' Re-reads from disk whether each bin file and each original-path file exists, then repaints.
    ''' It runs after every bulk check change and after delete or restore.
    ''' </summary>
    Private Sub Q即時()
        Dim i As Integer
        For i = 0 To DisplayState.Items.Length - 1

            Dim copyExists As Boolean = File.Exists(DisplayState.Items(i).フォルダー込みパス)
            Dim originalExists As Boolean = File.Exists(DisplayState.Items(i).フルパス)
            DisplayState.Items(i).フォルダー込みファイルが存在する = originalExists

            DisplayState.Items(i).ファイルが存在する = copyExists

        Next i
        FilePictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' Animates ScrollPosition from n1 to n2 and repaints each step. The step is a quarter of the
    ''' remaining distance raised to the power 0.9, at least 1 and at most 250 pixels. From 0 to
    ''' 1000 the second step is about 125. When IsLoading is set the jump is immediate, and the
    ''' routine always ends exactly at n2.
    ''' </summary>
    Public Sub ScrollToOffset(ByVal n1 As Integer, ByVal n2 As Integer)
        ' Each step is never longer than the remaining distance, because diff^0.9 / 4 is below
        ' diff and a distance of 1 gives a step of 1. The position therefore lands exactly on n2,
        ' where the step becomes 0 and the loop ends.
        If n1 <> n2 Then
            Dim カゲン As Single = 1
            If n1 > n2 Then
                カゲン = -1
            End If
            Dim sign As Integer = CInt(カゲン)
            ' The animation starts from n1, even if ScrollPosition currently holds another value.
            DisplayState.ScrollPosition = n1

            ' IsDragging turns the rail thumb red while the animation runs.
            DisplayState.IsDragging = True
            If DisplayState.IsLoading = False Then
                Do
                    DisplayState.ScrollPosition = CInt(DisplayState.ScrollPosition + カゲン)
                    Dim 差 As Integer = Math.Abs(DisplayState.ScrollPosition - n2)
                    カゲン = CSng(Math.Sign(カゲン) * Math.Pow(差, 0.9) / 4)
                    If 0 < カゲン And カゲン < 1 Then カゲン = 1
                    If 0 > カゲン And カゲン > -1 Then カゲン = -1
                    If Math.Abs(カゲン) > 250 Then カゲン = 250 * Math.Sign(カゲン)

                    FilePictureBox.Refresh()
                    If カゲン = 0 Then Exit Do
                    If Math.Sign(カゲン) <> Math.Sign(sign) Then Exit Do
                Loop
            End If

        End If

        ' Both branches end here, so the final offset is always exactly n2.
        DisplayState.IsDragging = False
        DisplayState.ScrollPosition = n2
        FilePictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Counts checked entries and invalid ones, where invalid means the bin file is gone or a file
    ''' exists at the original path. For example, 10 entries with 2 invalid and 3 checked give
    ''' "全ファイル数 10  ×無効 2  ✓選択 3".
    ''' </summary>
    Private Sub 全ファイル数とチェック済ファイル数を表示する()

        Dim すうチェック As Integer = 0
        Dim すうパス As Integer = 0

        ' Each entry adds at most one to the invalid count, even when both conditions hold.
        For i As Integer = 0 To DisplayState.Items.Length - 1
            If DisplayState.Items(i).チェック済 = True Then すうチェック += 1
            If DisplayState.Items(i).ファイルが存在する = False Then
                すうパス += 1
            ElseIf DisplayState.Items(i).フォルダー込みファイルが存在する = True Then
                すうパス += 1
            End If
        Next i

        Dim lbl As Label
        If すうチェック = 0 Then
            LabelTotalLinks.Text = "全ファイル数 " + CStr(DisplayState.Items.Length)

            If すうパス >= 1 Then
                lbl = LabelTotalLinks
                lbl.Text += "  " + "×" + "無効" + " " + すうパス.ToString
            End If
        Else
            LabelTotalLinks.Text = "全ファイル数 " + CStr(DisplayState.Items.Length)

            If すうパス >= 1 Then
                lbl = LabelTotalLinks
                lbl.Text += "  " + "×" + "無効" + " " + すうパス.ToString
            End If

            lbl = LabelTotalLinks
            lbl.Text += "  " + "✓" + "選択" + " " + すうチェック.ToString
        End If
        チェック済の数 = すうチェック

        ' Delete-checked and restore are enabled only while at least one entry is checked.
        If すうチェック = 0 Then
            DeleteCheckedCheckBox.Enabled = False
            RestoreAllCheckBox.Enabled = False
        Else
            DeleteCheckedCheckBox.Enabled = True
            RestoreAllCheckBox.Enabled = True
        End If

    End Sub

    Private Sub 秒タイマー(sender As Object, e As EventArgs) Handles RefreshTimer.Tick

        ' Sets IsPaused once each time the seconds move into a new 3-second bucket: 0-2, 3-5 and
        ' so on.
        Static s As Integer = -1
        Dim s_ As Integer
        s_ = CInt(Int(Now.Second / 3))
        If s <> s_ Then
            s = s_
            DisplayState.IsPaused = True
        End If

        ' Shutdown countdown: tm is captured by the first tick that sees frmInitializing, and the
        ' program ends once six seconds have passed.
        If frmInitializing = True Then
            RefreshTimer.Interval = 1000
            Static tm As DateTime = Now
            Dim a As Integer
            a = CInt(DateDiff(DateInterval.Second, tm, Now))
            If a >= 6 Then
                ExitApp()
            End If
        End If

        ' No scrolling happens during loading or while MouseUp is snapping to a row.
        If frmLoading = True Then Exit Sub
        If 位置合わせ中 = True Then Exit Sub

        自動移動中 = True

        ' Moves twice per tick. A speed of 4 at 32 ms therefore gives about 250 pixels a second.
        If DisplayState.ScrollSpeed <> 0 Then
            For i As Integer = 1 To 2

                Dim n As Integer
                n = CInt(Int(DisplayState.ScrollPosition / DisplayState.IconSize))

                If DisplayState.ScrollSpeed > 0 Then
                    DisplayState.ScrollPosition += DisplayState.ScrollSpeed
                    ' The largest offset is IconSize * (Items.Length - 3), which keeps the last
                    ' three rows in view. Reaching either end stops the motion.
                    If DisplayState.ScrollPosition > DisplayState.IconSize * (DisplayState.Items.Length - 3) Then
                        DisplayState.ScrollPosition = DisplayState.IconSize * (DisplayState.Items.Length - 3)

                        DisplayState.ScrollSpeed = 0
                    End If
                Else
                    DisplayState.ScrollPosition += DisplayState.ScrollSpeed
                    If DisplayState.ScrollPosition < 0 Then
                        DisplayState.ScrollPosition = 0

                        DisplayState.ScrollSpeed = 0
                    End If
                End If

                Dim n2 As Integer
                n2 = CInt(Int(DisplayState.ScrollPosition / DisplayState.IconSize))
                ' Friction: the speed loses 1 each time the top row changes. A speed of 10 with
                ' rows of 35 falls to 9 after the first row boundary is crossed.
                If DisplayState.ScrollSpeed <> 0 Then
                    If n <> n2 Then
                        DisplayState.ScrollSpeed = Math.Sign(DisplayState.ScrollSpeed) * (Math.Abs(DisplayState.ScrollSpeed) - 1)
                    End If
                End If

                ' Once stopped, the list snaps to the nearest row. For example, 130 with rows of
                ' 50 leaves a remainder of 30, which is at least half a row, so it becomes 150;
                ' 120 would become 100.
                If DisplayState.ScrollSpeed = 0 Then
                    Dim amari As Integer
                    amari = CInt(DisplayState.ScrollPosition - Int(DisplayState.ScrollPosition / DisplayState.IconSize) * DisplayState.IconSize)
                    If amari < DisplayState.IconSize / 2 Then
                        DisplayState.ScrollPosition = CInt(Int(DisplayState.ScrollPosition / DisplayState.IconSize) * DisplayState.IconSize)
                    Else
                        DisplayState.ScrollPosition = CInt(Int(DisplayState.ScrollPosition / DisplayState.IconSize) * DisplayState.IconSize + DisplayState.IconSize)
                    End If
                End If
            Next i
            FilePictureBox.Refresh()
        End If

        ' Braking after a release: the speed drops by 1 per tick while its size is 3 or more, and
        ' IsBusy clears once it is 3 or less. A speed of 8 goes 7, 6, 5, 4, 3, 2, and the row
        ' friction then takes over.
        If DisplayState.IsBusy = True Then
            Dim a As Integer = Math.Abs(DisplayState.ScrollSpeed)
            If a >= 3 Then
                DisplayState.ScrollSpeed = (a - 1) * Math.Sign(DisplayState.ScrollSpeed)
            End If
            If a <= 3 Then
                DisplayState.IsBusy = False
            End If
        End If
        自動移動中 = False

    End Sub

    ''' <summary>
    ''' Returns the Items index shown at display row うぃんどうレールNo in the current order. A SortOrder with
    ''' no table returns 0.
    ''' </summary>
    Public Function GetSortValue(ByVal うぃんどうレールNo As Integer) As Object
        Dim rNo As Integer
        Select Case DisplayState.SortOrder
            Case 1
                rNo = DisplayState.Cells(うぃんどうレールNo).No二ファイル順
            Case 0
                rNo = DisplayState.Cells(うぃんどうレールNo).No一フォルダ順
            Case 2
                rNo = DisplayState.Cells(うぃんどうレールNo).No三拡張子順
            Case 3
                rNo = DisplayState.Cells(うぃんどうレールNo).No五last更新日時順
            Case 4
                rNo = DisplayState.Cells(うぃんどうレールNo).No四create作成日時順
            Case 5
                rNo = DisplayState.Cells(うぃんどうレールNo).No六階層順
            Case 6
                rNo = DisplayState.Cells(うぃんどうレールNo).No七チェック済の数順
            Case 9
                rNo = DisplayState.Cells(うぃんどうレールNo).No九ファイルサイズ順
        End Select
        Return rNo
    End Function

    ''' <summary>
    ''' An empty bin folder is removed first, so an empty folder also ends in the "not found" exit
    ''' below.
    ''' </summary>
    Private Sub フォルダーアイコンにして復元ファイル検索()
        フォルダーアイコンをゴミ箱もどきにして終了()

        Dim lng As Integer
        Dim lst As String()

        ' Enabling the timer with frmInitializing set makes the program end about six seconds
        ' later even if the message is never dismissed.
        If Not Directory.Exists(SharedState.TrashFolder) Then
            RefreshTimer.Enabled = True
            frmInitializing = True
            MsgBox("ゴミ箱もどきフォルダが見つからないので強制終了します")
            ExitApp()
        Else
            lst = Directory.GetFiles(SharedState.TrashFolder)
            If lst.Length = 0 Then
                RefreshTimer.Enabled = True
                frmInitializing = True
                MsgBox("ゴミ箱もどきフォルダの中身が空なので強制終了します")
                ExitApp()
            End If
        End If

        ' Counter starts at -1, so the first file found overwrites entry 0. Entry 0 is given blank
        ' text in case no file is added.
        lng = 0
        SharedState.Counter = -1

        DisplayState.Items(0).フルパス = " "
        DisplayState.Items(0).ファイル名xext = " "

        SharedState.LinkTrackingTitle = "_ファイル検索"
        SharedState.ProgressForm.Show()
        SharedState.ProgressForm.ResetDisplay()

        ' The folder is listed again. Files that vanish before they are read are skipped by the
        ' File.Exists test below.
        Dim filelistlast As String() = Directory.GetFiles(SharedState.TrashFolder)
        Dim a As Integer
        For a = 0 To filelistlast.Length - 1

            Dim fファイルパスオリジナル As String
            Dim f As String
            fファイルパスオリジナル = filelistlast(a)
            f = DecodeFileName(fファイルパスオリジナル)

            If File.Exists(fファイルパスオリジナル) Then

                Dim ext As String
                ext = Path.GetExtension(f).ToLower
                SharedState.Counter += 1
                ' Items grows by one entry for each file kept.
                ReDim Preserve DisplayState.Items(SharedState.Counter)

                ' フォルダー込みパス is the file inside the bin folder; フルパス is the original path decoded
                ' from its name.
                DisplayState.Items(SharedState.Counter).フォルダー込みパス = fファイルパスオリジナル

                DisplayState.Items(SharedState.Counter).フルパス = f

                DisplayState.Items(SharedState.Counter).ファイル名NoExt = Path.GetFileNameWithoutExtension(f)
                DisplayState.Items(SharedState.Counter).ファイル名xext = Path.GetExtension(f)
                DisplayState.Items(SharedState.Counter).ファイルが存在する = True

                Dim size As Long

                size = FileLen(fファイルパスオリジナル)
                DisplayState.Items(SharedState.Counter).ファイルサイズ = size
                DisplayState.Items(SharedState.Counter).ファイルサイズstr = ファイルサイズstr(size)
                ' Depth is the number of backslashes in the original path, so "C:\dir\a.txt" has
                ' depth 2.
                DisplayState.Items(SharedState.Counter).階層の深さ = CountPathSeparators(f)

                Dim dt As DateTime
                dt = File.GetCreationTime(fファイルパスオリジナル)
                DisplayState.Items(SharedState.Counter).createファイル作成日時 = 日時str(dt)

                dt = File.GetLastWriteTime(fファイルパスオリジナル)
                DisplayState.Items(SharedState.Counter).last更新日時 = 日時str(dt)
                ' Records whether something already exists at the original path. Paint, the
                ' counters and the check rules all read this flag.
                If File.Exists(f) Then
                    DisplayState.Items(SharedState.Counter).フォルダー込みファイルが存在する = True
                Else
                    DisplayState.Items(SharedState.Counter).フォルダー込みファイルが存在する = False
                End If

                ' Uses the icon associated with the original path. When extraction throws, a copy
                ' of the drawn trash icon is used instead.
                Try
                    DisplayState.Items(SharedState.Counter).BitmapImage = CType(System.Drawing.Icon.ExtractAssociatedIcon(f).ToBitmap().Clone(), Bitmap)

                Catch ex As Exception

                    DisplayState.Items(SharedState.Counter).BitmapImage = CType(DisplayState.TrashIcon.Clone(), Bitmap)

                End Try

                ' Shows the current path and the running count against the folder total on the
                ' progress form.
                SharedState.SearchText = f
                SharedState.ProgressCount = "+" + CStr(SharedState.Counter)
                SharedState.ProgressCount = SharedState.ProgressCount + " (" + CStr(a) + "/" + CStr(filelistlast.Length) + ")"
                SharedState.ProgressForm.UpdateDisplay()
                Application.DoEvents()
            End If

            ' The same 3-second IsPaused pulse as the timer, kept going because this loop blocks
            ' the timer.
            Static im As Integer = -1
            Dim im2 As Integer
            im2 = CInt(Int(Now.Second / 3))
            If im <> im2 Then
                im = im2
                DisplayState.IsPaused = True
                Application.DoEvents()
            End If

        Next
        ' Finds the longest original path length.
        For d As Integer = 0 To DisplayState.Items.Length - 1

            Dim f As String
            f = DisplayState.Items(d).フルパス
            If lng < Len(f) Then
                lng = Len(f)
            End If
        Next d

        ' The path scrollbar's range is the longest path plus the length of a sample details
        ' string. LargeChange is added because a scrollbar's user-reachable value stops at Maximum
        ' - LargeChange + 1.
        lng = lng + Len("( \10  重15回  作成 23/12/31 23:59:59  )")
        FileScrollBar.Maximum = lng + FileScrollBar.LargeChange

    End Sub

    ''' <summary>
    ''' Builds the 23 x 23 fallback icon: the glyph with a white outline 5 pixels wide, then again
    ''' with a red outline 3 pixels wide and yellow text, stored as TrashIcon.
    ''' </summary>
    Private Sub frmFlash()
        Dim bm As New Bitmap(23, 23)
        Dim fnt2 As New Font(" ", 11 * DisplayState.ScaleX)

        DrawGlyph("無", 2, 3, 5, fnt2, Color.White, Color.Yellow, bm)
        DrawGlyph("無", 2, 3, 3, fnt2, Color.Red, Color.Yellow, bm)

        DisplayState.TrashIcon = CType(bm.Clone(), Bitmap)
    End Sub

    ''' <summary>
    ''' Overload that draws into a bitmap by opening a Graphics on it and passing it to the private
    ''' overload.
    ''' </summary>
    Public Sub DrawGlyph(ByVal s As String, ByVal x As Integer, ByVal y As Integer, ByVal outlineWidth As Integer, ByVal fnt As Font, ByVal outlineColor As Color, ByVal textColor As Color, ByRef bm As Bitmap)
        Dim g As Graphics

        g = Graphics.FromImage(bm)

        DrawGlyph(s, x, y, outlineWidth, fnt, outlineColor, textColor, g)
    End Sub

    ''' <summary>
    ''' Draws outlined text. s is drawn in outlineColor at every offset within a diamond of radius
    ''' outlineWidth (|dx| + |dy| &lt;= outlineWidth), then once in textColor at the centre.
    ''' outlineWidth = 3 gives 25 outline draws.
    ''' </summary>
    Private Sub DrawGlyph(ByVal s As String, ByVal x As Integer, ByVal y As Integer, ByVal outlineWidth As Integer, ByVal fnt As Font, ByVal outlineColor As Color, ByVal textColor As Color, ByVal g As Graphics)
        Dim brush2nd As SolidBrush
        Dim brush1st As New SolidBrush(outlineColor)
        brush2nd = New SolidBrush(textColor)

        ' Row i of the diamond spans ±(outlineWidth - |i|) vertically. For width 3 that gives
        ' 1+3+5+7+5+3+1 = 25 offsets.
        For i As Integer = -outlineWidth To outlineWidth
            Dim min As Integer = outlineWidth - Math.Abs(i)
            For f As Integer = -min To min
                g.DrawString(s, fnt, brush1st, CSng(x + i), CSng(y + f))
            Next
        Next
        g.DrawString(s, fnt, brush2nd, CSng(x), CSng(y))
    End Sub

    ''' <summary>
    ''' Builds the display-row to Items-index tables in DisplayState.Cells for every sort key,
    ''' reporting each step on the progress form. Each bubble sort swaps only on a strict
    ''' comparison, so equal keys keep the order they arrived in. The starting order therefore
    ''' serves as the tie-breaker.
    ''' </summary>
    Public Sub SortFiles()
        Dim kt As Integer '進捗数値
        Dim go As Integer '合計数値
        ' cs is the working permutation of Items indices, and ns２s holds the full paths it is
        ' sorted by.
        Dim cs(DisplayState.Items.Length - 1) As Integer
        Dim ns２s(DisplayState.Items.Length - 1) As String

        For i As Integer = 0 To DisplayState.Items.Length - 1
            cs(i) = i
            ns２s(i) = DisplayState.Items(i).フルパス
        Next

        kt = 0
        go = 12

        ' One Cells entry for each item. Every key fills its own field across all entries.
        ReDim DisplayState.Cells(DisplayState.Items.Length - 1)
        SharedState.LinkTrackingTitle = "ファイル順番設定中"
        SharedState.SearchText = ""
        SharedState.FilterText = ""
        SharedState.ProgressCount = ""

        ' Progress stride: one "*" every Items.Length / 16 outer passes, at least 1. For example,
        ' 100 items give a stride of 6, and stars at i = 0, 6, …, 96 make 17.
        Dim ISOファイル数 As Integer
        ISOファイル数 = CInt(Int(DisplayState.Items.Length / 8 / 2))
        If ISOファイル数 <= 0 Then ISOファイル数 = 1

        For i As Integer = 0 To cs.Length - 1
            cs(i) = i
        Next
        ' no２s is the saved order that the size, modified, depth and duplicate sorts restart from.
        Dim no２s(ns２s.Length - 1) As Integer
        no２s = CType(cs.Clone, Integer())

        ' The block runs twice. Four steps in each of the two passes plus four after the loop make
        ' the 12 in go.
        Dim once As Boolean = True

        ' In the first pass the size sort starts from the original order. In the second pass it
        ' starts from the first pass's extension order, so equal sizes fall back to extension and
        ' then name.
        Do
            '①フルパス順
            Thread.Sleep(100)
            kt += 1
            SharedState.ProgressCount = CStr(kt) + "/" + CStr(go)
            SharedState.SearchText = "フォルダ順並び替え"
            SharedState.ProgressForm.UpdateDisplay()
            Application.DoEvents()

            ' Case-insensitive sort by full path.
            For i As Integer = 0 To ns２s.Length - 1
                For k As Integer = 0 To ns２s.Length - 1 - 1
                    Dim str1 As String = ns２s(cs(k)).ToLower
                    Dim str2 As String = ns２s(cs(k + 1)).ToLower
                    If str2 < str1 Then
                        Dim tmp1 As Integer = cs(k)
                        Dim tmp2 As Integer = cs(k + 1)
                        cs(k + 1) = tmp1
                        cs(k) = tmp2
                    End If
                Next
            Next i
            For i As Integer = 0 To ns２s.Length - 1
                DisplayState.Cells(i).No一フォルダ順 = cs(i)
            Next
            Thread.Sleep(100)

            '②ファイル順
            kt += 1
            SharedState.ProgressCount = CStr(kt) + "/" + CStr(go)
            SharedState.SearchText = "ファイル順並び替え"
            SharedState.ProgressForm.UpdateDisplay()
            Application.DoEvents()

            For i As Integer = 0 To ns２s.Length - 1
                For k As Integer = 0 To ns２s.Length - 1 - 1
                    Dim str1 As String = DisplayState.Items(cs(k)).ファイル名NoExt.ToLower
                    Dim str2 As String = DisplayState.Items(cs(k + 1)).ファイル名NoExt.ToLower
                    If str2 < str1 Then
                        Dim tmp1 As Integer = cs(k)
                        Dim tmp2 As Integer = cs(k + 1)
                        cs(k + 1) = tmp1
                        cs(k) = tmp2
                    End If
                Next k
                ' Adds a progress star and pumps messages, so the progress form stays responsive
                ' during the long sort.
                If i Mod ISOファイル数 = 0 Then

                    SharedState.SearchText &= "*"
                    SharedState.ProgressForm.UpdateDisplay()
                    Application.DoEvents()

                End If
            Next i

            For i As Integer = 0 To ns２s.Length - 1
                DisplayState.Cells(i).No二ファイル順 = cs(i)
            Next

            Thread.Sleep(100)

            'ファイルサイズ順
            kt += 1
            SharedState.ProgressCount = CStr(kt) + "/" + CStr(go)
            SharedState.SearchText = "ファイルサイズ順並び替え"
            SharedState.ProgressForm.UpdateDisplay()
            Application.DoEvents()

            ' Restarts from the saved order instead of the name order.
            For i As Integer = 0 To ns２s.Length - 1
                cs(i) = no２s(i)
            Next i
            For i As Integer = 0 To ns２s.Length - 1

                For b1 As Integer = 0 To ns２s.Length - 1 - 1
                    Dim sz1 As Long = DisplayState.Items(cs(b1)).ファイルサイズ
                    Dim sz2 As Long = DisplayState.Items(cs(b1 + 1)).ファイルサイズ
                    If sz2 < sz1 Then
                        Dim tmp1 As Integer = cs(b1)
                        Dim tmp2 As Integer = cs(b1 + 1)
                        cs(b1 + 1) = tmp1
                        cs(b1) = tmp2
                    End If
                Next

                If i Mod ISOファイル数 = 0 Then

                    SharedState.SearchText &= "*"
                    SharedState.ProgressForm.UpdateDisplay()
                    Application.DoEvents()

                End If
            Next i

            For i As Integer = 0 To ns２s.Length - 1
                DisplayState.Cells(i).No九ファイルサイズ順 = cs(i)
            Next

            Thread.Sleep(100)

            '拡張子順
            kt += 1
            SharedState.ProgressCount = CStr(kt) + "/" + CStr(go)
            SharedState.SearchText = "拡張子順並び替え"
            SharedState.ProgressForm.UpdateDisplay()
            Application.DoEvents()

            For i As Integer = 0 To ns２s.Length - 1
                For k As Integer = 0 To ns２s.Length - 1 - 1
                    Dim xno1 As Integer = cs(k)
                    Dim xno2 As Integer = cs(k + 1)
                    Dim str1 As String = DisplayState.Items(xno1).ファイル名xext.ToLower
                    Dim str2 As String = DisplayState.Items(xno2).ファイル名xext.ToLower
                    ' Sorts by extension, and by name when two extensions are equal.
                    Dim kookan As Boolean = False
                    If str2 < str1 Then
                        kookan = True
                    ElseIf str2 = str1 Then
                        str1 = DisplayState.Items(xno1).ファイル名NoExt.ToLower
                        str2 = DisplayState.Items(xno2).ファイル名NoExt.ToLower
                        If str2 < str1 Then kookan = True
                    End If

                    If kookan Then
                        Dim tmp1 As Integer = cs(k)
                        Dim tmp2 As Integer = cs(k + 1)
                        cs(k + 1) = tmp1
                        cs(k) = tmp2
                    End If
                Next
                If i Mod ISOファイル数 = 0 Then

                    SharedState.SearchText &= "*"
                    SharedState.ProgressForm.UpdateDisplay()
                    Application.DoEvents()

                End If
            Next

            For i As Integer = 0 To ns２s.Length - 1
                DisplayState.Cells(i).No三拡張子順 = cs(i)
            Next

            ' Saves the extension order. Later sorts start from it, so their ties fall back to
            ' extension and name.
            no２s = CType(cs.Clone(), Integer())
            If once = False Then
                Exit Do
            End If
            once = False
        Loop

        Thread.Sleep(100)
        kt += 1
        SharedState.ProgressCount = CStr(kt) + "/" + CStr(go)
        SharedState.SearchText = "作成順並び替え"
        SharedState.ProgressForm.UpdateDisplay()
        Application.DoEvents()

        For i As Integer = 0 To ns２s.Length - 1
            For k As Integer = 0 To ns２s.Length - 1 - 1
                Dim f1 As String = DisplayState.Items(cs(k)).createファイル作成日時
                Dim f2 As String = DisplayState.Items(cs(k + 1)).createファイル作成日時

                ' Dates are "yy/MM/dd HH:mm:ss" strings. A year starting with 9 gets the prefix
                ' "19" and any other year "20", so those years sort before later ones when
                ' compared as text.
                Dim y1 As String
                Dim y2 As String
                y1 = "20"
                y2 = "20"

                If Mid(f1, 1, 1) = "9" Then
                    y1 = "19"
                End If
                If Mid(f2, 1, 1) = "9" Then
                    y2 = "19"
                End If

                If (y2 + f2) < (y1 + f1) Then
                    Dim tmp1 As Integer = cs(k)
                    Dim tmp2 As Integer = cs(k + 1)
                    cs(k + 1) = tmp1
                    cs(k) = tmp2
                End If
            Next

            If i Mod ISOファイル数 = 0 Then

                SharedState.SearchText &= "*"

                SharedState.ProgressForm.UpdateDisplay()
                Application.DoEvents()

            End If

        Next

        For i As Integer = 0 To ns２s.Length - 1
            DisplayState.Cells(i).No四create作成日時順 = cs(i)
        Next

        Thread.Sleep(100)
        kt += 1
        SharedState.ProgressCount = CStr(kt) + "/" + CStr(go)
        SharedState.SearchText = "更新順並び替え"
        SharedState.ProgressForm.UpdateDisplay()
        Application.DoEvents()

        ' The modified-time sort restarts from the saved order; the creation sort continued from
        ' the last extension order held in cs.
        For i As Integer = 0 To ns２s.Length - 1
            cs(i) = no２s(i)
        Next i
        For i As Integer = 0 To ns２s.Length - 1
            For k As Integer = 0 To ns２s.Length - 1 - 1
                Dim f1 As String = DisplayState.Items(cs(k)).last更新日時
                Dim f2 As String = DisplayState.Items(cs(k + 1)).last更新日時

                Dim y1 As String
                Dim y2 As String
                y1 = "20"
                y2 = "20"

                If Mid(f1, 1, 1) = "9" Then
                    y1 = "19"
                End If
                If Mid(f2, 1, 1) = "9" Then
                    y2 = "19"
                End If

                If (y2 + f2) < (y1 + f1) Then
                    Dim tmp1 As Integer = cs(k)
                    Dim tmp2 As Integer = cs(k + 1)
                    cs(k + 1) = tmp1
                    cs(k) = tmp2
                End If
            Next

            If i Mod ISOファイル数 = 0 Then

                SharedState.SearchText &= "*"

                SharedState.ProgressForm.UpdateDisplay()
                Application.DoEvents()

            End If

        Next

        For i As Integer = 0 To ns２s.Length - 1
            DisplayState.Cells(i).No五last更新日時順 = cs(i)
        Next

        Thread.Sleep(100)
        kt += 1
        SharedState.ProgressCount = CStr(kt) + "/" + CStr(go)
        SharedState.SearchText = "階層順並び替え"
        SharedState.ProgressForm.UpdateDisplay()
        Application.DoEvents()

        ' Sort by path depth, from the saved order.
        For i As Integer = 0 To ns２s.Length - 1
            cs(i) = no２s(i)
        Next i

        For i As Integer = 0 To ns２s.Length - 1
            For k As Integer = 0 To ns２s.Length - 1 - 1
                Dim 率１ As Integer = DisplayState.Items(cs(k)).階層の深さ
                Dim 率２ As Integer = DisplayState.Items(cs(k + 1)).階層の深さ
                If 率２ < 率１ Then
                    Dim no1 As Integer = cs(k)
                    Dim no2 As Integer = cs(k + 1)
                    cs(k + 1) = no1
                    cs(k) = no2
                End If
            Next
            If i Mod ISOファイル数 = 0 Then

                SharedState.SearchText &= "*"

                SharedState.ProgressForm.UpdateDisplay()
                Application.DoEvents()

            End If
        Next

        For i As Integer = 0 To ns２s.Length - 1
            DisplayState.Cells(i).No六階層順 = cs(i)
        Next

        Thread.Sleep(100)
        kt += 1
        SharedState.ProgressCount = CStr(kt) + "/" + CStr(go)
        SharedState.SearchText = "重複回数順並び替え"
        SharedState.ProgressForm.UpdateDisplay()
        Application.DoEvents()

        ' Sort by duplicate count, from the saved order.
        For i As Integer = 0 To ns２s.Length - 1
            cs(i) = no２s(i)
        Next i

        ' This sort is descending (it swaps when the next count is larger), unlike the other keys.
        ' The result goes to No七チェック済の数順, which SortOrder 6 and "重複順" read.
        For i As Integer = 0 To ns２s.Length - 1
            For k As Integer = 0 To ns２s.Length - 1 - 1
                Dim 率１ As Integer = DisplayState.Items(cs(k)).重複回数
                Dim 率２ As Integer = DisplayState.Items(cs(k + 1)).重複回数
                If 率２ > 率１ Then
                    Dim no1 As Integer = cs(k)
                    Dim no2 As Integer = cs(k + 1)
                    cs(k + 1) = no1
                    cs(k) = no2
                End If
            Next
            If i Mod ISOファイル数 = 0 Then

                SharedState.SearchText &= "*"

                SharedState.ProgressForm.UpdateDisplay()
                Application.DoEvents()

            End If
        Next

        For i As Integer = 0 To ns２s.Length - 1
            DisplayState.Cells(i).No七チェック済の数順 = cs(i)
        Next

        Thread.Sleep(200)
        SharedState.ProgressForm.Hide()

    End Sub

    ''' <summary>
    ''' Maps a file name in the bin folder back to its original full path. A trailing "_" is
    ''' dropped. A full-width yen sign becomes a backslash and a full-width colon becomes ":". A
    ''' doubled full-width character stands for one literal full-width character. For example,
    ''' "C：￥dir￥a.txt_" gives "C:\dir\a.txt", and "a￥￥b" gives "a￥b". A lone "：" between two "￥"
    ''' is dropped: it marks a "\" followed by "\" or "￥", so "a￥：￥￥b" gives "a\￥b".
    ''' </summary>
    Public Function DecodeFileName(ByVal 元ファイル As String) As String

        Dim 変換後ファイル As String
        Dim fn As String = Path.GetFileName(元ファイル)

        ' The trailing "_" is taken off before decoding.
        If Strings.Right(fn, 1) = "_" Then
            fn = Mid(fn, 1, Len(fn) - 1)
        End If

        変換後ファイル = ""
        Dim s As String = ""
        Dim s2 As String = ""
        For i As Integer = 1 To Len(fn)
            s = Mid(fn, i, 1)
            If s = "￥" Then
                ' Looks at the character pair starting here. The extra space keeps Mid valid at
                ' the last character.
                s2 = Mid(fn + " ", i, 2)
                If s2 = "￥￥" Then
                    s = "￥"
                    i = i + 1
                Else
                    s = Chr(92)
                End If
            ElseIf s = "：" Then
                s2 = Mid(fn + " ", i, 2)
                If s2 = "：：" Then
                    s = "："
                    i = i + 1
                ElseIf Mid(" " + fn, i, 3) = "￥：￥" Then
                    s = ""
                Else
                    s = ":"
                End If
            End If

            変換後ファイル += s
        Next
        Dim d As String
        ' The first three characters are overwritten with those of the bin folder's path, so the
        ' decoded path is placed on the bin folder's drive. For example, with a bin folder under
        ' D:\ the result "C:\dir\a.txt" becomes "D:\dir\a.txt".
        d = Mid(SharedState.TrashFolder, 1, 3)
        Mid(変換後ファイル, 1, 3) = d

        Return 変換後ファイル
    End Function

    ''' <summary>
    ''' Changes row size and keeps the same top row. For example, value 11 on a 1080-pixel screen
    ''' gives RowHeight CInt(55 * 1080 / 800) = 74. A top row of 10 then sits at offset 740, and
    ''' FontSize becomes CInt(59.2) = 59.
    ''' </summary>
    Private Sub TrackSize_Scroll(sender As Object, e As EventArgs) Handles TrackSize.Scroll

        ' The top row is read before the size changes, so it can be restored at the new row
        ' height.
        Dim n As Integer = CInt(Int(DisplayState.ScrollPosition / DisplayState.IconSize))

        マウスホイール値 = TrackSize.Value * 5
        Dim 画面高さ As Integer = My.Computer.Screen.Bounds.Height
        DisplayState.RowHeight = CInt(マウスホイール値 * 画面高さ / 800)
        DisplayState.IconSize = DisplayState.RowHeight

        DisplayState.ScrollPosition = n * DisplayState.IconSize
        DisplayState.FontSize = CInt(20 * DisplayState.IconSize / 25)

        FilePictureBox.Refresh()
    End Sub

    ' リサイズ中には発生しない
    Private Sub フォーム_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Nothing happens until Load has finished.
        If frmLoading = True Then Exit Sub
        フォームのリサイズとアンカー設定()

    End Sub

    ' リサイズ中にも発生する
    Private Sub フォーム_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If frmLoading = True Then Exit Sub

    End Sub

    ''' <summary>
    ''' Recomputes the scale from the client height, lays out all controls again, then places the
    ''' labels and the list box to fill the window.
    ''' </summary>
    Private Sub フォームのリサイズとアンカー設定()
        If frmLoading = True Then Exit Sub

        ' Changing control and form sizes can raise resize events. The static flag turns those
        ' nested calls into no-ops.
        Static frmDoubleResize As Boolean = False
        If frmDoubleResize = True Then Exit Sub
        frmDoubleResize = True

        Dim r As Rectangle = My.Computer.Screen.WorkingArea
        Dim sw As Integer = r.Width
        Dim sh As Integer = r.Height

        Dim formW As Integer
        Dim formH As Integer
        Dim clientW As Integer
        Dim clientH As Integer

        formW = Width
        formH = Height

        clientW = ClientSize.Width
        clientH = ClientSize.Height

        ' Values start one below the current size, so the first call always sees a change.
        Static 前回フォーム幅 As Integer = Me.Width - 1
        Static 前回フォーム高さ As Integer = Me.Height - 1
        Static 前回クライアント幅 As Integer = ClientSize.Width - 1
        Static 前回クライアント高さ As Integer = ClientSize.Height - 1
        Static 一つ目サイズ中のとき As DateTime = Now

        Dim once As Boolean = False
        Dim high As Single
        high = DisplayState.ScaleY

        ' The scale is set only when the client height changed; otherwise the previous ScaleY
        ' stays. The height is capped at the working area's height.
        If clientH <> 前回クライアント高さ Then

            If clientH > sh Then
                clientH = sh
                formH = clientH + Height - ClientSize.Height
            End If
            Dim df As Integer
            df = formW - clientW 'サイズ変更で目減りした幅
            ' Scale against the design height of 432. For example, a client height of 864 gives 2,
            ' and the design width of 697 then gives a width of 1394.
            high = CSng(clientH / フォームサイズ基準H) 'サイズ変更した倍率
            clientW = CInt(フォームサイズ基準W * high)
            formW = clientW + df
        End If

        ' ScaleY multiplies every design coordinate in ApplyControlBounds.
        DisplayState.ScaleY = high

        フォームサイズに応じた表示()

        前回フォーム幅 = Me.Width
        前回フォーム高さ = Me.Height
        前回クライアント幅 = ClientSize.Width
        前回クライアント高さ = ClientSize.Height

        ' The bottom label is pinned to the bottom-right corner, with the total label and
        ' scrollbar on its line and the top label over the same column.
        LabelBottom.Top = ClientSize.Height - LabelBottom.Height
        LabelTotalLinks.Top = LabelBottom.Top
        LabelBottom.Left = ClientSize.Width - LabelBottom.Width
        LabelTop.Left = LabelBottom.Left

        FileScrollBar.Top = LabelBottom.Top
        FileScrollBar.BringToFront()

        TopPanel.Width = ClientSize.Width

        ' The list fills the full width and all the height between the top and bottom labels.
        FilePictureBox.Width = ClientSize.Width
        FilePictureBox.Height = ClientSize.Height - LabelTop.Height - LabelBottom.Height
        FilePictureBox.Refresh()

        一つ目サイズ中のとき = Now

        frmDoubleResize = False

    End Sub

    ''' <summary>
    ''' A change of window state, other than to Minimized (value 1), relays out at once. Otherwise a
    ''' relayout happens only when the size really differs from the last one seen.
    ''' </summary>
    Private Sub フォーム_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        ' Starts at -10, which matches no window state, so the first event always counts as a
        ' change.
        Static LastWindowState As Integer = -10

        Dim n As Integer = CInt(Me.WindowState)

        If LastWindowState = n Then

        Else

            LastWindowState = n

            If n <> 1 Then
                フォームのリサイズとアンカー設定()
                Exit Sub
            End If

        End If

        Static LastWidth As Integer = 100

        Static LastHeight As Integer = 100

        If Not (Me.Width = LastWidth) Or Not (Me.Height = LastHeight) Then

            LastWidth = Me.Width
            LastHeight = Me.Height

            フォームのリサイズとアンカー設定()

        End If

    End Sub

    ''' <summary>
    ''' Keeps the same entry focused across a change of order. The Items index under SelectedRow is
    ''' read before SortOrder changes, its row in the new table is searched (i = 1000000 ends the loop),
    ''' and the list animates from the old offset to that row.
    ''' </summary>
    Private Sub OrderComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles OrderComboBox.SelectedIndexChanged

        ' The focused entry's Items index is read through the old SortOrder, before it changes.
        Dim cs As Integer = CInt(GetSortValue(DisplayState.SelectedRow))
        Dim ind As String

        ind = OrderComboBox.SelectedItem.ToString
        Select Case ind
            Case "フルパス順"
                DisplayState.SortOrder = 0
            Case "ファイル順"
                DisplayState.SortOrder = 1
            Case "拡張子順"
                DisplayState.SortOrder = 2
            Case "更新日時順"
                DisplayState.SortOrder = 3
            Case "作成日時順"
                DisplayState.SortOrder = 4
            Case "階層順"
                DisplayState.SortOrder = 5
            Case "重複順"
                DisplayState.SortOrder = 6
            Case "ファイルサイズ順"
                DisplayState.SortOrder = 9
        End Select

        Dim u As Integer
        For i As Integer = 0 To DisplayState.Items.Length - 1
            Select Case ind
                Case "フルパス順"
                    u = DisplayState.Cells(i).No一フォルダ順
                Case "ファイル順"
                    u = DisplayState.Cells(i).No二ファイル順
                Case "拡張子順"
                    u = DisplayState.Cells(i).No三拡張子順
                Case "更新日時順"
                    u = DisplayState.Cells(i).No五last更新日時順
                Case "作成日時順"
                    u = DisplayState.Cells(i).No四create作成日時順
                Case "階層順"
                    u = DisplayState.Cells(i).No六階層順
                Case "重複順"
                    u = DisplayState.Cells(i).No七チェック済の数順
                Case "ファイルサイズ順"
                    u = DisplayState.Cells(i).No九ファイルサイズ順
            End Select
            If cs = u Then
                DisplayState.SelectedRow = i
                i = 1000000
            End If
        Next

        Dim 帳尻 As Integer
        帳尻 = DisplayState.ScrollPosition

        ' The target offset puts the focused entry on the top row. For example, new row 40 with
        ' rows of 35 gives 1400, and the list animates there from the old offset.
        DisplayState.ScrollPosition = DisplayState.SelectedRow * DisplayState.IconSize

        Dim a As Integer
        a = DisplayState.ScrollPosition

        ScrollToOffset(帳尻, a)
    End Sub

    ''' <summary>
    ''' Formats a byte count with decimal units: below 1000 as bytes, then K, M and G, with one
    ''' decimal for small values. For example, 999 gives "999B", 2345 gives "2.3K", 54321 gives
    ''' "54K" and 1234567890 gives "1.2G".
    ''' </summary>
    Private Function ファイルサイズstr(ByVal longKyo As Long) As String

        Dim sizestr As String
        sizestr = " - "

        If longKyo < 1000 Then

            sizestr = CType(longKyo, String) + "B"

        ElseIf longKyo < 10000 Then
            ' Truncates to tenths of a K. For example, 2345 gives Int(23.45) / 10 = 2.3.
            Dim xkazu As Single
            xkazu = CType(Int(longKyo / 100) / 10, Single)

            sizestr = CType(xkazu, String) + "K"

        ElseIf longKyo < 1000000 Then
            Dim xkazu As Single
            xkazu = CType(Int(longKyo / 1000), Single)

            sizestr = CType(xkazu, String) + "K"

        ElseIf longKyo < 10000000 Then
            ' Tenths of an M. For example, 3456789 gives 3.4.
            Dim xkazu As Single
            xkazu = CType(Int(longKyo / 100 / 1000) / 10, Single)

            sizestr = CType(xkazu, String) + "M"
            ' A length of 2 means a whole number such as "3M". It is recomputed in hundredths and
            ' the last digit dropped. 3000000 gives Int(301) / 100 = 3.01, then "3.0", then
            ' "3.0M".
            If Len(sizestr) = 2 Then
                xkazu = CType(Int(longKyo / 10 / 1000 + 1) / 100, Single)
                Dim s As String
                s = CType(xkazu, String)
                s = Mid(s, 1, Len(s) - 1)
                sizestr = s + "M"

            End If

        ElseIf longKyo < 1000000000 Then
            Dim xkazu As Single
            xkazu = CType(Int(longKyo / 1000 / 1000), Single)

            sizestr = CType(xkazu, String) + "M"

        ElseIf longKyo < 10000000000 Then
            ' Tenths of a G, with the same whole-number fix as the M case, so 2000000000 gives
            ' "2.0G".
            Dim xkazu As Single
            xkazu = CType(Int(longKyo / 100 / 1000 / 1000) / 10, Single)

            sizestr = CType(xkazu, String) + "G"
            If Len(sizestr) = 2 Then
                xkazu = CType(Int(longKyo / 10 / 1000 / 1000 + 1) / 100, Single)

                Dim s As String
                s = CType(xkazu, String)
                s = Mid(s, 1, Len(s) - 1)
                sizestr = s + "G"
            End If

        Else

            ' From 10^10 bytes up, the value is shown in whole G.
            Dim xkazu As Single
            xkazu = CType(Int(longKyo / 1000 / 1000 / 1000), Single)
            sizestr = CType(xkazu, String) + "G"

        End If
        Return sizestr
    End Function

    ''' <summary>
    ''' Counts backslashes. "C:\dir\a.txt" gives 2 and "C:\a.txt" gives 1.
    ''' </summary>
    Public Function CountPathSeparators(ByVal ファイルパス As String) As Integer

        Dim 率 As Integer = 0
        Dim idx As Integer = 1
        For idx = 1 To Len(ファイルパス)
            If Mid(ファイルパス, idx, 1) = "\" Then 率 += 1

        Next

        Return 率

    End Function

    ''' <summary>
    ''' Formats a time as "yy/MM/dd HH:mm:ss", with each field cut or padded to two digits. The date
    ''' sorts compare these strings.
    ''' </summary>
    Private Function 日時str(ByVal dt As DateTime) As String
        Dim text As String = ""
        text = Strings.Right("00" + CStr(dt.Year), 2) + "/"
        text = text + Strings.Right("00" + CStr(dt.Month), 2) + "/"
        text = text + Strings.Right("00" + CStr(dt.Day), 2) + " "
        text = text + Strings.Right("00" + CStr(dt.Hour), 2) + ":"
        text = text + Strings.Right("00" + CStr(dt.Minute), 2) + ":"
        text += Strings.Right("00" + CStr(dt.Second), 2)
        Return text

    End Function

#Region "チェックボックス類"

    ''' <summary>
    ''' The check boxes below are all repaint switches or one-shot action buttons.
    ''' </summary>
    Private Sub TimeCountCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles TimeCountCheckBox.CheckedChanged
        ShowTimeCount = TimeCountCheckBox.Checked
        FilePictureBox.Refresh()
    End Sub

    Private Sub LineBreakCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles LineBreakCheckBox.CheckedChanged
        二行表示 = LineBreakCheckBox.Checked
        FilePictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' TextScrollColumn is the character position where the path text starts. The scrollbar minimum of 1
    ''' matches Mid, which counts from 1.
    ''' </summary>
    Private Sub FileScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles FileScrollBar.Scroll
        DisplayState.TextScrollColumn = FileScrollBar.Value

        FilePictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Works as a button: an unchecked state is ignored, and the box clears itself at the end,
    ''' which raises this event again and leaves at the first line.
    ''' </summary>
    Private Sub CheckAllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAllCheckBox.CheckedChanged

        If CheckAllCheckBox.Checked = False Then Exit Sub
        Dim n As Integer
        For n = 0 To DisplayState.Items.Length - 1
            If DisplayState.Items(n).チェック済 = True Then Continue For
            If DisplayState.Items(n).ファイル削除 = True Then Continue For

            ' Checks only entries that are not checked yet, not marked deleted, still in the bin
            ' folder and with nothing at their original path.
            Dim flag As Boolean
            flag = File.Exists(DisplayState.Items(n).フォルダー込みパス)
            If flag = False Then Continue For

            flag = File.Exists(DisplayState.Items(n).フルパス)
            If flag = True Then Continue For

            DisplayState.Items(n).チェック済 = True

        Next n
        Q即時()

        全ファイル数とチェック済ファイル数を表示する()
        FilePictureBox.Refresh()

        ' Clearing the box raises CheckedChanged again, which returns at once.
        CheckAllCheckBox.Checked = False

    End Sub

    ''' <summary>
    ''' Clears every check, with no exceptions, then refreshes the existence flags and the counter.
    ''' </summary>
    Private Sub UncheckAllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles UncheckAllCheckBox.CheckedChanged
        If UncheckAllCheckBox.Checked = False Then Exit Sub
        Dim n As Integer
        For n = 0 To DisplayState.Items.Length - 1
            DisplayState.Items(n).チェック済 = False
        Next n
        Q即時()

        全ファイル数とチェック済ファイル数を表示する()
        FilePictureBox.Refresh()

        UncheckAllCheckBox.Checked = False

    End Sub

    ''' <summary>
    ''' Flips the check only on entries that are not deleted, are still in the bin folder and have
    ''' nothing at their original path; other entries keep their state.
    ''' </summary>
    Private Sub InvertCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles InvertCheckBox.CheckedChanged

        If InvertCheckBox.Checked = False Then Exit Sub
        Dim n As Integer
        For n = 0 To DisplayState.Items.Length - 1

            If DisplayState.Items(n).ファイル削除 = True Then Continue For

            Dim flag As Boolean
            flag = File.Exists(DisplayState.Items(n).フォルダー込みパス)
            If flag = False Then Continue For

            flag = File.Exists(DisplayState.Items(n).フルパス)
            If flag = True Then Continue For

            DisplayState.Items(n).チェック済 = Not DisplayState.Items(n).チェック済

        Next n
        Q即時()

        全ファイル数とチェック済ファイル数を表示する()
        FilePictureBox.Refresh()

        InvertCheckBox.Checked = False
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then permanently deletes the checked bin files. Answering No changes
    ''' nothing, and the box clears itself either way.
    ''' </summary>
    Private Sub DeleteCheckedCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles DeleteCheckedCheckBox.CheckedChanged
        If DeleteCheckedCheckBox.Checked = False Then Exit Sub

        If MsgBox("選択項目全てを完全削除しますか、完全削除すると元には戻りません", vbYesNo) = MsgBoxResult.No Then

        Else

            ソフト完全削除()

            全ファイル数とチェック済ファイル数を表示する()

            Q即時()

        End If

        DeleteCheckedCheckBox.Checked = False

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then permanently deletes every bin file whether it is checked or not.
    ''' </summary>
    Private Sub DeleteAllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles DeleteAllCheckBox.CheckedChanged

        If DeleteAllCheckBox.Checked = False Then Exit Sub

        If MsgBox("チェックあるなしにかかわらず、全てを完全削除しますか、完全削除すると元には戻りません", vbYesNo) = MsgBoxResult.No Then

        Else

            ソフト問答無用全部完全削除()

        End If

        DeleteAllCheckBox.Checked = False

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then moves the checked files back to their original paths.
    ''' </summary>
    Private Sub RestoreAllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles RestoreAllCheckBox.CheckedChanged
        If RestoreAllCheckBox.Checked = False Then Exit Sub

        If MsgBox("選択項目全てを元の位置に戻しますか", vbYesNo) = MsgBoxResult.No Then
            RestoreAllCheckBox.Checked = False

            Exit Sub
        End If

        ソフト元の位置に戻す()

        全ファイル数とチェック済ファイル数を表示する()

        Q即時()

        RestoreAllCheckBox.Checked = False

    End Sub

    ''' <summary>
    ''' Deletes the bin file of each checked entry, with the form hidden and progress shown. すうパス
    ''' counts checked entries, and すうダメ counts files confirmed gone after Delete.
    ''' </summary>
    Private Sub ソフト完全削除()

        SharedState.LinkTrackingTitle = "削除　"
        Me.Hide()
        SharedState.ProgressForm.Show()
        SharedState.ProgressForm.ResetDisplay()

        Dim すうパス As Integer = 0
        Dim すうダメ As Integer = 0
        Dim i As Integer

        For i = 0 To DisplayState.Items.Length - 1
            Dim ファイルパス As String
            ファイルパス = DisplayState.Items(i).フォルダー込みパス

            If DisplayState.Items(i).チェック済 = True Then
                すうパス += 1
                If File.Exists(ファイルパス) = True Then

                    ' A failed delete is ignored, and the entry keeps its check.
                    Try
                        File.Delete(ファイルパス)
                        Thread.Sleep(10)
                        ' Success is judged by the file being gone after a 10 ms pause. The entry
                        ' is then unchecked and marked missing.
                        If File.Exists(ファイルパス) = False Then
                            すうダメ += 1
                            DisplayState.Items(i).チェック済 = False
                            DisplayState.Items(i).ファイルが存在する = False

                        End If
                    Catch ex As Exception
                    End Try
                End If

                SharedState.ProgressCount = "+" + すうダメ.ToString
                SharedState.ProgressCount += "/" + CStr(DisplayState.Items.Length)
                SharedState.SearchText = ファイルパス
                SharedState.FilterText = ""
                SharedState.ProgressForm.UpdateDisplay()
                Application.DoEvents()

            End If
        Next i

        'フォルダー内に残っている項目を数える
        Dim すうパス2 As Integer = 0
        Dim すうダメ2 As Integer = 0
        ' Counts the entries whose bin file is gone, across the whole list.
        For i = 0 To DisplayState.Items.Length - 1
            すうパス2 += 1
            Dim ファイルパス As String
            ファイルパス = DisplayState.Items(i).フォルダー込みパス
            If File.Exists(ファイルパス) = False Then
                すうダメ2 += 1
            End If
        Next

        Dim s As String
        s = ""
        SharedState.ProgressForm.Hide()
        ' When every bin file is gone, the empty folder is removed and the program ends. The
        ' six-second timer exit also covers a message box that is left open.
        If すうパス2 >= 1 And すうダメ2 = すうパス2 Then
            s = "該当項目の完全削除に成功し、フォルダ内の項目がなくなったので、強制終了します"
            フォルダーアイコンをゴミ箱もどきにして終了()
            frmInitializing = True
            MsgBox(s)
            ExitApp()
        End If
        '対象ファイル数が0の場合
        If すうパス = 0 Then
            s = "削除すべき項目がみつかりませんでした"
            '削除できたものが対象ファイル数と等しい場合
        ElseIf すうダメ = すうパス Then
            s = "該当項目の完全削除に成功しました"
            '削除できたものが対象ファイル数より少ない場合
        ElseIf すうダメ < すうパス Then
            s = CType(すうパス, String) + " 個の該当項目のうち " + すうダメ.ToString + "個を完全削除しました"
        End If

        MsgBox(s)
        Me.Show()
        FilePictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Like the checked delete, but over every entry, and it also ends the program when every file
    ''' it found was deleted.
    ''' </summary>
    Private Sub ソフト問答無用全部完全削除()

        SharedState.LinkTrackingTitle = "削除　"
        Me.Hide()
        SharedState.ProgressForm.Show()
        SharedState.ProgressForm.ResetDisplay()

        Dim すうパス As Integer = 0
        Dim すうダメ As Integer = 0
        Dim i As Integer

        ' Every entry is counted as a target, including those whose bin file is already gone,
        ' which then count as not deleted.
        For i = 0 To DisplayState.Items.Length - 1
            Dim ファイルパス As String
            ファイルパス = DisplayState.Items(i).フォルダー込みパス
            すうパス += 1
            If File.Exists(ファイルパス) = True Then

                Try
                    File.Delete(ファイルパス)
                    Thread.Sleep(10)
                    If File.Exists(ファイルパス) = False Then
                        すうダメ += 1
                        DisplayState.Items(i).チェック済 = False
                        DisplayState.Items(i).ファイルが存在する = False

                    End If
                Catch ex As Exception
                End Try
            End If

            SharedState.ProgressCount = "+" + すうダメ.ToString
            SharedState.ProgressCount += "/" + CStr(DisplayState.Items.Length)
            SharedState.SearchText = ファイルパス
            SharedState.FilterText = ""
            SharedState.ProgressForm.UpdateDisplay()
            Application.DoEvents()

        Next i

        'フォルダー内に残っている項目を数える
        Dim すうパス2 As Integer = 0
        Dim すうダメ2 As Integer = 0
        For i = 0 To DisplayState.Items.Length - 1
            すうパス2 += 1
            Dim ファイルパス As String
            ファイルパス = DisplayState.Items(i).フォルダー込みパス
            If File.Exists(ファイルパス) = False Then
                すうダメ2 += 1
            End If
        Next

        Dim s As String
        s = ""
        SharedState.ProgressForm.Hide()
        ' Ends the program when no bin file remains, whether or not this run deleted them.
        If すうパス2 >= 1 And すうダメ2 = すうパス2 Then
            s = "完全削除に成功しました、強制終了します"
            フォルダーアイコンをゴミ箱もどきにして終了()
            frmInitializing = True
            MsgBox(s)
            ExitApp()
        End If
        '対象ファイル数が0の場合
        If すうパス = 0 Then
            ' With at least one entry, no targets is impossible here; reaching this branch needs
            ' an empty list.
            s = "項目がみつかりませんでした"
            '削除できたものが対象ファイル数と等しい場合
        ElseIf すうダメ = すうパス Then
            s = "完全削除に成功しました"

            フォルダーアイコンをゴミ箱もどきにして終了()
            frmInitializing = True
            MsgBox(s)
            ExitApp()
            '削除できたものが対象ファイル数より少ない場合
        ElseIf すうダメ < すうパス Then
            s = CType(すうパス, String) + " 個の項目のうち " + すうダメ.ToString + "個を完全削除しました"
        End If

        MsgBox(s)
        Me.Show()
        FilePictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' Moves each checked bin file back to its decoded original path. data counts files that left
    ''' the bin folder.
    ''' </summary>
    Private Sub ソフト元の位置に戻す()
        SharedState.LinkTrackingTitle = "元に戻す　"
        Me.Hide()
        SharedState.ProgressForm.Show()
        SharedState.ProgressForm.ResetDisplay()

        Dim すうパス As Integer = 0
        Dim data As Integer = 0
        Dim i As Integer

        For i = 0 To DisplayState.Items.Length - 1
            Dim ファイル As String
            Dim 変換後ファイル As String

            ファイル = DisplayState.Items(i).フォルダー込みパス
            変換後ファイル = DisplayState.Items(i).フルパス

            Dim フォルダー込みファイル As String
            フォルダー込みファイル = ""

            If DisplayState.Items(i).チェック済 = True Then
                すうパス += 1
                If File.Exists(ファイル) = True Then

                    Try

                        ' Two or more backslashes mean the path is not directly in a drive root,
                        ' so its folder is created if needed. "C:\a.txt" has only one and skips
                        ' this step.
                        If CountPathSeparators(変換後ファイル) >= 2 Then

                            フォルダー込みファイル = Path.GetDirectoryName(変換後ファイル)
                            If Directory.Exists(フォルダー込みファイル) = False Then
                                Directory.CreateDirectory(フォルダー込みファイル)
                            End If

                        End If

                        ' A file already at the original path is deleted first, so the move can
                        ' take its place.
                        If File.Exists(変換後ファイル) = True Then
                            File.Delete(変換後ファイル)
                        End If

                        File.Move(ファイル, 変換後ファイル)
                        Thread.Sleep(10)
                        ' Success is judged by the bin file being gone after the move. The entry
                        ' is then unchecked and marked as no longer in the bin folder.
                        If File.Exists(ファイル) = False Then
                            data += 1
                            DisplayState.Items(i).チェック済 = False
                            DisplayState.Items(i).ファイルが存在する = False

                        End If
                    Catch ex As Exception
                    End Try

                End If

                SharedState.ProgressCount = "+" + data.ToString
                SharedState.ProgressCount += "/" + CStr(DisplayState.Items.Length)
                SharedState.SearchText = 変換後ファイル
                SharedState.FilterText = ""

                SharedState.ProgressForm.UpdateDisplay()
                Application.DoEvents()

            End If
        Next i

        'フォルダー内に残っている項目を数える
        Dim すうパス2 As Integer = 0
        Dim data2 As Integer = 0
        ' Counts the entries whose bin file is gone, across the whole list.
        For i = 0 To DisplayState.Items.Length - 1

            すうパス2 += 1
            Dim ファイル As String
            ファイル = DisplayState.Items(i).フォルダー込みパス
            If File.Exists(ファイル) = False Then
                data2 += 1
            End If
        Next

        Dim s As String
        s = ""

        ' When no bin file remains, the empty folder is removed and the program ends, before the
        ' progress form is hidden.
        If すうパス2 >= 1 And data2 = すうパス2 Then
            s = "該当項目の戻しに成功し、フォルダ内の項目がなくなったので、強制終了します"
            フォルダーアイコンをゴミ箱もどきにして終了()
            frmInitializing = True
            MsgBox(s)
            ExitApp()
        End If

        SharedState.ProgressForm.Hide()
        If すうパス = 0 Then
            s = "戻すべき項目がみつかりませんでした"

        ElseIf data = すうパス Then
            s = "該当項目の戻しに成功しました"
        ElseIf data < すうパス Then
            s = CType(すうパス, String) + " 個の該当項目のうち " + CType(data, String) + "個を元の位置に戻しました"
        End If
        MsgBox(s)
        Me.Show()
        FilePictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' Removes the bin folder only when it holds no files and no subfolders. Any error, including a
    ''' missing folder, is ignored.
    ''' </summary>
    Private Sub フォルダーアイコンをゴミ箱もどきにして終了()

        Try
            If (Directory.GetFiles(SharedState.TrashFolder).Length = 0 And Directory.GetDirectories(SharedState.TrashFolder).Length = 0) Then
                Directory.Delete(SharedState.TrashFolder)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Stores the box state in DisplayState.IsEnabled and repaints.
    ''' </summary>
    Private Sub BeforeOptionCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles BeforeOptionCheckBox.CheckedChanged
        DisplayState.IsEnabled = BeforeOptionCheckBox.Checked
        FilePictureBox.Refresh()

    End Sub

#End Region

    ''' <summary>
    ''' On its first call only, this sets the client size to the 697 x 432 design size times ScaleY;
    ''' every call then lays out all controls again.
    ''' </summary>
    Private Sub フォームサイズに応じた表示()
        Static formInitializing As Boolean = True

        If formInitializing = True Then
            formInitializing = False
            ApplyControlBounds(ラベルフォーム, "-", "-", 697, 432, "-", "-", "-")
        End If

        全コントロール再配置()

    End Sub

    ''' <summary>
    ''' ScaleX is the fixed reference width divided by the measured width of "■" at 80 points,
    ''' truncated to six decimals. A measured width twice the reference gives 0.5.
    ''' </summary>
    Private Sub 倍率測定()
        Dim 桁 As Single
        Dim 寸法 As SizeF
        Dim bmp As New Bitmap(96, 96)
        Dim 基準幅 As Single
        Dim 実測幅 As Single
        Dim g As Graphics = Graphics.FromImage(bmp)
        寸法 = g.MeasureString("■", New Font(" ", 80))
        Dim 標準幅 As Single = 156.3542F
        基準幅 = 156.3542F
        実測幅 = 寸法.Width
        桁 = 1000000.0F
        DisplayState.ScaleX = 基準幅 / 実測幅
        DisplayState.ScaleX = Int(DisplayState.ScaleX * 桁) / 桁
        実測幅 = Control.DefaultFont.Size * DisplayState.ScaleX * DisplayState.ScaleY
    End Sub

    ''' <summary>
    ''' Positions, sizes and fonts a control from design values. "-" means leave that part alone,
    ''' and numbers passed in become strings that Val reads back. Coordinates are multiplied by
    ''' ScaleY, so with ScaleY 2 the list box goes to (0, 160) with size 1600 x 592.
    ''' </summary>
    Public Sub ApplyControlBounds(ByVal 対象 As Object, ByVal 位置X As String, ByVal 位置Y As String, ByVal 幅 As String, ByVal 高さ As String, ByVal 書体名 As String, ByVal 書体サイズ As String, ByVal 書体スタイル As String)
        Dim 値1 As Integer
        Dim 値2 As Integer
        Dim fnt As Font

        ' The form marker sets the client size instead of a control's bounds.
        If 対象.Equals(ラベルフォーム) Then
            If 幅 = "-" And 高さ = "-" Then
            Else
                値1 = CInt(Val(幅) * DisplayState.ScaleY)
                値2 = CInt(Val(高さ) * DisplayState.ScaleY)
                Me.ClientSize = New Size(値1, 値2)
            End If
            Me.Refresh()
            Exit Sub
        End If

        ' The font marker only records a new default font through the save flag, which later "-"
        ' font parts fall back to.
        If 対象.Equals(ラベルフォント) Then
            fnt = フォント作成(書体名, 書体サイズ, 書体スタイル, True)
            Exit Sub
        End If

        Dim obj As Object = 対象
        ' Location is set unless both coordinates are "-". A single "-" reads as 0 through Val.
        If 位置X = "-" And 位置Y = "-" Then
        Else
            値1 = CInt(Val(位置X) * DisplayState.ScaleY)
            値2 = CInt(Val(位置Y) * DisplayState.ScaleY)
            obj.Location = New Point(値1, 値2)
        End If

        If 幅 = "-" And 高さ = "-" Then
        Else
            値1 = CInt(Val(幅) * DisplayState.ScaleY)
            値2 = CInt(Val(高さ) * DisplayState.ScaleY)
            obj.Size = New Point(値1, 値2)
        End If

        ' The font is replaced unless all three font parts are "-".
        If 書体名 = "-" And 書体サイズ = "-" And 書体スタイル = "-" Then
        Else
            obj.font = フォント作成(書体名, 書体サイズ, 書体スタイル, False)
        End If
        obj = Nothing
    End Sub

    ''' <summary>
    ''' Builds a font from text parts. The size is multiplied by both ScaleY and ScaleX, and style
    ''' letters R, B, I, U and S are OR-ed together, so "BI" gives bold italic. Any "-" part falls
    ''' back to the saved default.
    ''' </summary>
    Private Function フォント作成(ByVal 書体名 As String, ByVal 書体サイズ As String, ByVal 書体スタイル As String, ByVal 保存する As Boolean) As Font
        Dim スタイル As FontStyle
        Dim fnt As Font
        Dim サイズ As Single
        Dim i As Integer
        Dim c As String

        Static 既定名 As String = Control.DefaultFont.Name
        Static 既定サイズ As Single = Control.DefaultFont.Size
        Static 既定スタイル As FontStyle = Control.DefaultFont.Style
        Static 既定フォント As Font = Control.DefaultFont

        ' All three parts "-" return the saved default font itself.
        If 書体名 = "-" And 書体サイズ = "-" And 書体スタイル = "-" Then
            Return 既定フォント
        End If

        サイズ = CSng(Val(書体サイズ) * DisplayState.ScaleY * DisplayState.ScaleX)
        ' Letters other than R, B, I, U and S are ignored. R adds nothing, since Regular is 0.
        For i = 1 To Len(書体スタイル)
            c = Mid(書体スタイル, i, 1)
            If c = "R" Then スタイル = スタイル Or FontStyle.Regular
            If c = "B" Then スタイル = スタイル Or FontStyle.Bold
            If c = "I" Then スタイル = スタイル Or FontStyle.Italic
            If c = "U" Then スタイル = スタイル Or FontStyle.Underline
            If c = "S" Then スタイル = スタイル Or FontStyle.Strikeout
        Next

        If 書体名 = "-" Then 書体名 = 既定名
        If 書体サイズ = "-" Then サイズ = 既定サイズ
        If 書体スタイル = "-" Then スタイル = 既定スタイル

        fnt = New Font(書体名, サイズ, スタイル)
        ' With the save flag set, the new font becomes the default for later "-" parts.
        If 保存する Then
            既定名 = 書体名
            既定サイズ = サイズ
            既定スタイル = スタイル
            既定フォント = fnt
        End If
        Return fnt
    End Function

    ''' <summary>
    ''' Lays out every control from design coordinates on an 800-wide grid, scaled by ScaleY.
    ''' </summary>
    Private Sub 全コントロール再配置()
        If 配置中 Then Exit Sub
        配置中 = True

        ' Resets the default font first, so later calls that pass "-" for a font part use this
        ' default.
        ApplyControlBounds(ラベルフォント, "-", "-", "-", "-", "MS UI Gothic", 9, "R")
        ApplyControlBounds(FilePictureBox, 0, 80, 800, 296, "-", "-", "-")
        ApplyControlBounds(LabelTotalLinks, 16, 384, 125, 16, "MS UI Gothic", 12.0!, "R")
        ApplyControlBounds(TrackSize, 544, 40, 120, 32, "-", "-", "-")
        ApplyControlBounds(LabelBottom, 648, 376, 48, 56, "-", "-", "-")
        ApplyControlBounds(LabelTop, 648, 0, 48, 80, "-", "-", "-")
        ApplyControlBounds(OrderComboBox, 512, 8, 152, 28, "MS UI Gothic", 15.0!, "R")
        ApplyControlBounds(TimeCountCheckBox, 360, 8, 131, 20, "-", "-", "-")
        ApplyControlBounds(LineBreakCheckBox, 360, 32, 75, 20, "-", "-", "-")
        ApplyControlBounds(TopPanel, 0, 0, 800, 80, "MS UI Gothic", 12.0!, "R")
        ApplyControlBounds(DeleteAllCheckBox, 176, 56, 129, 20, "MS UI Gothic", 12.0!, "-")
        ApplyControlBounds(BeforeOptionCheckBox, 360, 56, 113, 20, "-", "-", "-")
        ApplyControlBounds(RestoreAllCheckBox, 176, 8, 138, 20, "MS UI Gothic", 12.0!, "-")
        ApplyControlBounds(DeleteCheckedCheckBox, 176, 32, 171, 20, "MS UI Gothic", 12.0!, "-")
        ApplyControlBounds(UncheckAllCheckBox, 8, 32, 145, 20, "-", "-", "-")
        ApplyControlBounds(CheckAllCheckBox, 8, 8, 157, 20, "-", "-", "-")
        ApplyControlBounds(FileScrollBar, 312, 376, 384, 32, "-", "-", "-")
        ApplyControlBounds(HintLabel, 0, 416, 682, 14, "MS UI Gothic", 10.0!, "R")
        ApplyControlBounds(InvertCheckBox, 8, 56, 147, 20, "-", "-", "-")
        ApplyControlBounds(SizeLabel, 504, 40, 47, 16, "-", "-", "-")

        配置中 = False
    End Sub

End Class
