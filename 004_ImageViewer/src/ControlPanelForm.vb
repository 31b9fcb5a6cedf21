''' <summary>
''' Works as a floating control panel for the viewer: its buttons and drags rewrite the shared
''' ViewerState rectangle, the alpha value AlphaMax and a set of one-shot mode flags, then call
''' 描画座標を移動中 so the viewer window redraws. UpdateLabels shows the rectangle as left ZoomX, top
''' ZoomY, width PanX and height PanY. Every control is placed by 配置, which passes design
''' coordinates on a 160-unit square through ApplyControlSettings scaled by _scale, so resizing only
''' changes _scale and runs that layout again. Before most edits, 名前を付けたパネルの管理 or マウス押下による移動者選択
''' consumes whichever one-shot flag is set and loads the matching stored rectangle. Panel3数値入力
''' offers step-wise editing on Single copies of the rectangle, with a step of 1, 2, 4 or 8.
''' </summary>
Public Class ControlPanelForm
    ''' <summary>
    ''' Pixels per design unit: the layout is drawn on a 160-unit square, so a client width of 200
    ''' gives _scale 1.25 and every design coordinate is multiplied by it.
    ''' </summary>
    Public _scale As Single = 1
    ''' <summary>
    ''' Set True at the end of Load and False when the user closes the form, which only hides it.
    ''' </summary>
    Public _isShown As Boolean = False
    ''' <summary>
    ''' Re-entry guard for the page-turn handlers; while it is True the two page buttons also paint
    ''' a yellow disc.
    ''' </summary>
    Private M連続送り中 As Boolean = False
    ''' <summary>
    ''' Y of the press on Label濃く薄く, the origin that each MouseMove measures its vertical drag from.
    ''' </summary>
    Private マウス押下時の開始座標Y As Integer = 0
    Private bmp拡大部分作成用 As New Bitmap(48, 48)
    Private M元の大きさに対する拡大率 As Integer = 100
    ''' <summary>
    ''' Client size recorded after each layout pass; the first Resize after ResizeBegin compares
    ''' against it to decide whether width or height drives _scale.
    ''' </summary>
    Private M前回の幅 As Integer
    Private M前回の高さ As Integer
    ''' <summary>
    ''' Lower bound for a width-driven scale; M最小値Y is the lower bound when height drives it, and
    ''' M最大値X is the upper bound in both cases.
    ''' </summary>
    Private M最小値 As Integer = 100
    Private M最小値Y As Integer = 100
    Private M最大値X As Integer = 400
    Private M最大値Y As Integer = 400
    ''' <summary>
    ''' Chosen on the first Resize after ResizeBegin and kept until the next drag starts, so a
    ''' resize without ResizeBegin reuses the last choice.
    ''' </summary>
    Private M幅を優先する As Boolean = False
    Private M大きさの変更中にTrue As Boolean = False
    ''' <summary>
    ''' Direction picked on Button中心: 0 idle, 1 and 2 move ZoomY by minus and plus the drag
    ''' distance, 3 and 4 move ZoomX by minus and plus; Paint labels them 上, 下, 左 and 右.
    ''' </summary>
    Private M八方向 As Integer
    ''' <summary>
    ''' These two labels are never shown; ApplyControlSettings compares its sender against them to
    ''' choose the form-size branch and the default-font branch.
    ''' </summary>
    Private labelの大きさをトレースする As New Label
    Private labelのフォントをトレースする As New Label
    Private M前回の位置 As Integer
    ''' <summary>
    ''' Re-entry guard for 配置; Resize also exits while it is set, because setting ClientSize during
    ''' layout raises Resize.
    ''' </summary>
    Private コントロール配置中 As Boolean = False
    Private F拡大中 As Boolean = False
    Private マウス座標X As Integer
    Private マウス座標Y As Integer
    Private F縮小中 As Boolean = False
    ''' <summary>
    ''' Rounded drag distance from the centre of Button中心, 0 to 32; Paint widens the drawn fan as it
    ''' grows.
    ''' </summary>
    Private M円度 As Integer = 1
    ''' <summary>
    ''' Lets the first PositionWindow call place the form without testing overlap with the
    ''' rectangle.
    ''' </summary>
    Private F初回配置 As Boolean = True
    Private Fかなり上押下中 As Boolean = False
    Private Fかなり下押下中 As Boolean = False
    ''' <summary>
    ''' Step size for the numeric panel, cycled 1, 2, 4, 8 by Button微サイズ and used by every arrow,
    ''' alpha and angle step.
    ''' </summary>
    Private M選択中のラジオボタン As Integer = 1
    ''' <summary>
    ''' Single copies of ZoomX, ZoomY, PanX and PanY; fractions from aspect-ratio resizing
    ''' accumulate here between clicks, while ViewerState receives only the truncated values.
    ''' </summary>
    Private 現在の座標X保留 As Single
    Private 現在の座標Y保留 As Single
    Private 現在の幅保留 As Single
    Private 現在の高さ保留 As Single
    ''' <summary>
    ''' Alpha as a percentage from 5 to 100; ViewerState.AlphaMax holds the same value on a 0 to 255
    ''' scale.
    ''' </summary>
    Private 濃さ As Integer = 100

    Public Enum Mode
        Mode0 = 0
        Mode1 = 1
        Mode2 = 2
        Mode3 = 3
        Mode4 = 4
        Mode5 = 5
    End Enum

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します

    End Sub

    ''' <summary>
    ''' Only a user close is cancelled and turned into a hide with the normal panel on top, so the
    ''' next show starts there; closes for any other reason go ahead.
    ''' </summary>
    Private Sub Form操作ボタン_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Panel3数値入力.SendToBack()
        Panel普通.BringToFront()
        Me.Hide()

        Me._isShown = False

    End Sub

    Private Sub Form操作ボタン_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' For example, NextIndex 1280 gives _scale 0.69; the same value is computed again below
        ' before layout.
        Me._scale = 0.69 * ViewerState.NextIndex / 1280

        ' For example, NextIndex 1280 gives an upper size bound of 400 pixels.
        Me.M最大値X = CInt(0.3125 * ViewerState.NextIndex)

        ' In the startup-shown state the form skips layout, placement and the cursor animation;
        ' every Paint handler also exits early in that state.
        If ViewerState.IsStartupShown Then Exit Sub
        ' Nearly invisible while the layout and the pause below run; opacity returns to 1 just
        ' before Show.
        Me.Opacity = 0.01
        ' Captions are cleared because the Paint handlers draw icons or text over these buttons.
        Me.Buttonバツ.Text = ""
        Me.Buttonヘルプ.Text = ""
        Me.Button円.Text = ""
        Me.Button何.Text = ""
        Me.Button小.Text = ""
        Me.Button大.Text = ""
        Me.Button中心.Text = ""
        Me.Buttonかなり下.Text = ""
        Me.Buttonかなり上.Text = ""
        Me.Buttonチョット下.Text = ""
        Me.Buttonチョット上.Text = ""

        Me.TopMost = True
        _scale = 0.69 * ViewerState.NextIndex / 1280

        フォント再描画()

        Me.Panel1.Location = New Point(0, 0)
        ' Blocks the UI thread for one second before the form is placed; no messages are processed
        ' meanwhile.
        System.Threading.Thread.Sleep(1000)
        PositionWindow()
        ViewerState.IsPreview = False
        ' Panel1 spans the top-left 120 by 120 design units, where 配置 puts the four チョット and かなり
        ' buttons.
        If ViewerState.IsCursorWrapped Then Me.Panel1.BringToFront()
        Me.Opacity = 1
        Me.Show()
        Application.DoEvents()
        Me.Refresh()

        ' AnimateMoveTo moves the mouse cursor, not the form, so the pointer ends 40 by 10 pixels
        ' inside the form's top-left corner.
        AnimateMoveTo(Me.Left + 40, Me.Top + 10)
        Me._isShown = True

    End Sub

    ''' <summary>
    ''' All six one-shot flags are cleared, then exactly one is set according to IsWindowed:
    ''' IsPointerMoved when not windowed, IsKeyDown when windowed. The next call to 名前を付けたパネルの管理 or
    ''' マウス押下による移動者選択 loads the rectangle paired with that flag.
    ''' </summary>
    Private Sub Button上矢印_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button上.Click
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsCursorWrapped = False
        If ViewerState.IsWindowed = False Then
            ViewerState.IsPointerMoved = True
        End If
        If ViewerState.IsWindowed Then
            ViewerState.IsKeyDown = True
        End If
        描画座標を移動中()
    End Sub

    ''' <summary>
    ''' Same pattern as Button上: IsKeyDown when not windowed, IsMouseDown when windowed.
    ''' </summary>
    Private Sub Button左矢印_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button左.Click
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsCursorWrapped = False
        If ViewerState.IsWindowed = False Then
            ViewerState.IsKeyDown = True
        End If
        If ViewerState.IsWindowed Then
            ViewerState.IsMouseDown = True
        End If
        描画座標を移動中()
    End Sub

    ''' <summary>
    ''' Same pattern as Button上: IsModifierDown when not windowed, IsPointerMoved when windowed.
    ''' </summary>
    Private Sub Button右矢印_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button右.Click
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsCursorWrapped = False
        If ViewerState.IsWindowed = False Then
            ViewerState.IsModifierDown = True
        End If
        If ViewerState.IsWindowed Then
            ViewerState.IsPointerMoved = True
        End If
        描画座標を移動中()
    End Sub

    ''' <summary>
    ''' Same pattern as Button上: IsMouseDown when not windowed, IsModifierDown when windowed.
    ''' </summary>
    Private Sub Button下矢印_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button下.Click
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsCursorWrapped = False
        If ViewerState.IsWindowed = False Then
            ViewerState.IsMouseDown = True
        End If
        If ViewerState.IsWindowed Then
            ViewerState.IsModifierDown = True
        End If
        描画座標を移動中()
    End Sub

    Private Sub Button元型_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button元型.Click
        ViewerState.ViewerWindowInstance.ApplyAutoSize()
        描画座標を移動中()
    End Sub

    ''' <summary>
    ''' The viewer is marked dormant in every case, but with export overwrite or hidden commands the
    ''' method stops there, leaving the panel visible and ImagesChanged untouched.
    ''' </summary>
    Private Sub Button円_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button円.Click
        ViewerState.IsCursorWrapped = False
        ViewerState.ViewerWindowInstance.Dormant = True
        If ViewerState.IsExportOverwrite Then Exit Sub
        If ViewerState.IsCommandHidden Then Exit Sub
        ViewerState.ViewerWindowInstance.ImagesChanged = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The Static F枠表示 survives between clicks, so clicks alternate: the first sets
    ''' IsBorderGlowing, the second sets IsBorderShown, and so on. The reset on the first line is
    ''' always overwritten by one branch. ProcessTick then applies the change at once.
    ''' </summary>
    Private Sub Buttonヘルプ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonヘルプ.Click
        ViewerState.IsBorderShown = False
        Static F枠表示 As Boolean = False
        If F枠表示 Then
            ViewerState.IsBorderShown = True
            ViewerState.IsBorderGlowing = False
        Else
            ViewerState.IsBorderGlowing = True
            ViewerState.IsBorderShown = False
        End If
        F枠表示 = Not F枠表示
        ViewerState.ViewerWindowInstance.IsRefreshRequested = True
        ViewerState.ViewerWindowInstance.ProcessTick()
    End Sub

    Private Sub Button何_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button何.Click
        ReturnToMain()
    End Sub

    ''' <summary>
    ''' Hides the panel, flashes the overlay and marks the colour picker as shown, handing control
    ''' back to the main screen.
    ''' </summary>
    Public Sub ReturnToMain()
        Me.Hide()
        ViewerState.OverlayInstance.ShowFlash()
        ViewerState.ColorPickerInstance._isShown = True
    End Sub

    ''' <summary>
    ''' Grows the width by 32 pixels, clamps it to M最小値..M最大値X, and derives _scale from it; 配置 then
    ''' sets the client area to 160×_scale square. For example, width 200 becomes 232 and _scale
    ''' 1.45.
    ''' </summary>
    Private Sub Button大_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button大.Click
        Dim competentX As Integer
        Dim increment As Integer = 32
        competentX = Me.ClientSize.Width + increment
        If (competentX < Me.M最小値) Then competentX = Me.M最小値
        If competentX > M最大値X Then competentX = M最大値X
        _scale = competentX / 160
        フォント再描画()
        ' Recorded after the layout so the next Resize compares against the size 配置 just set.
        M前回の幅 = Me.ClientSize.Width
        M前回の高さ = Me.ClientSize.Height

    End Sub

    ''' <summary>
    ''' Shrinks by 16 pixels with a fixed upper clamp of 400; for example, width 110 becomes 94, is
    ''' raised to M最小値 100, and _scale becomes 0.625.
    ''' </summary>
    Private Sub Button小_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button小.Click
        Dim competentX As Integer
        Dim increment As Integer = 16
        competentX = Me.ClientSize.Width - increment
        If (competentX < Me.M最小値) Then competentX = Me.M最小値
        If competentX > 400 Then competentX = 400
        _scale = competentX / 160
        フォント再描画()
        M前回の幅 = Me.ClientSize.Width
        M前回の高さ = Me.ClientSize.Height

    End Sub

    ''' <summary>
    ''' The flag is set and the button repainted before the blocking navigation, so the yellow disc
    ''' is visible while NavigatePage and the one-second pause run; TopMost is reasserted
    ''' afterwards.
    ''' </summary>
    Private Sub Button進む_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button進む.MouseUp
        If Me.M連続送り中 Then Exit Sub
        Me.M連続送り中 = True
        Me.Button進む.Refresh()
        ViewerState.ViewerWindowInstance.NavigatePage(1)
        ViewerState.ViewerWindowInstance._isPageTurned = True
        System.Threading.Thread.Sleep(1000)
        ViewerState.ViewerWindowInstance.IsLayoutDirty = False
        Me.M連続送り中 = False
        Me.Button進む.Refresh()
        Me.TopMost = True
    End Sub

    ''' <summary>
    ''' Mirror of Button進む with NavigatePage(-1).
    ''' </summary>
    Private Sub Button戻る_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button戻る.MouseUp
        If Me.M連続送り中 Then Exit Sub
        Me.M連続送り中 = True
        Me.Button戻る.Refresh()
        ViewerState.ViewerWindowInstance.NavigatePage(-1)
        ViewerState.ViewerWindowInstance._isPageTurned = True
        System.Threading.Thread.Sleep(1000)
        ViewerState.ViewerWindowInstance.IsLayoutDirty = False
        Me.M連続送り中 = False
        Me.Button戻る.Refresh()
        Me.TopMost = True
    End Sub

    Private Sub Label濃く薄く_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label濃く薄く.Click

    End Sub

    Private Sub PictureBox縮小_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox縮小.Click

    End Sub

    ''' <summary>
    ''' IsSharpened stays True for the whole drag and is cleared on MouseUp.
    ''' </summary>
    Private Sub Label濃く薄く_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label濃く薄く.MouseDown
        Me.マウス押下時の開始座標Y = e.Y
        ViewerState.IsSharpened = True
    End Sub

    Private Sub Label濃く薄く_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label濃く薄く.MouseUp
        ViewerState.IsSharpened = False
        描画座標を移動中()
    End Sub

    ''' <summary>
    ''' Only runs while a button is held. Each move event re-reads AlphaMax and adds the offset
    ''' measured from the press point, so holding the pointer above or below the press point keeps
    ''' changing the value on every event.
    ''' </summary>
    Private Sub Label濃く薄く_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label濃く薄く.MouseMove
        If e.Button = MouseButtons.None Then Exit Sub
        Dim 元の濃さ As Integer = ViewerState.AlphaMax
        ViewerState.ViewerWindowInstance._isTableSaved = False
        ViewerState.ViewerWindowInstance._isTableLoaded = False

        Dim competentY As Double
        Dim Y座標 As Integer = e.Y
        ' Offset is the vertical drag as a fraction of the label height times 12.8: on an 80-pixel
        ' label, 40 pixels above the press point adds 6.4 per event, 40 below subtracts 6.4.
        competentY = -(Y座標 - Me.マウス押下時の開始座標Y) / Me.Label濃く薄く.Height * 256 / 20 + 元の濃さ
        ' Checked on the raw value before clamping: below 5 marks the table as loaded and unlocks
        ' settings, above 265 marks it saved and locks them. In export-overwrite mode the lock
        ' changes only when the export is confirmed, and then the thumbnail panels repaint.
        If competentY < 5 Then
            ViewerState.ViewerWindowInstance._isTableLoaded = True
            If Not ViewerState.IsExportOverwrite Then ViewerState.IsSettingsLocked = False

            If ViewerState.IsExportOverwrite And ViewerState.IsExportConfirmed Then
                ViewerState.IsSettingsLocked = False
                ViewerState.ThumbnailInstance.DrawPanel.Refresh()
                ViewerState.ThumbnailInstance.SelectionPanel.Refresh()
            End If
        End If
        If competentY > 265 Then
            ViewerState.ViewerWindowInstance._isTableSaved = True
            If Not ViewerState.IsExportOverwrite Then ViewerState.IsSettingsLocked = True

            If ViewerState.IsExportOverwrite And ViewerState.IsExportConfirmed Then
                ViewerState.IsSettingsLocked = True
                ViewerState.ThumbnailInstance.DrawPanel.Refresh()
                ViewerState.ThumbnailInstance.SelectionPanel.Refresh()
            End If
        End If
        ' Stored alpha is kept in 15..255, and capped at 153 when looping is disabled.
        If competentY < 15 Then
            competentY = 15
        End If
        If competentY > 255 Then
            competentY = 255
        End If
        If Not ViewerState.IsLoopingEnabled And competentY > 153 Then
            competentY = 153
        End If
        ViewerState.AlphaMax = CInt(competentY)

        描画座標を移動中()

    End Sub

    Private Sub PictureBox縮小_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox縮小.MouseMove
    End Sub

    Private Sub PictureBox縮小_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox縮小.Paint

    End Sub

    ''' <summary>
    ''' 度数の計算 gives the clockwise angle of the press point around the button centre with screen Y
    ''' pointing down: 0 right, 90 below, 180 left, 270 above. Ranges 0–45 and 315–360 map to 4,
    ''' 45–135 to 2, 135–205 to 3 and 205–315 to 1. A press exactly on the centre returns 0 and
    ''' picks 4.
    ''' </summary>
    Private Sub Button中心_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button中心.MouseDown
        Dim 方向 As Single
        Dim 中心 As Integer
        Dim X館 As Integer = e.X
        Dim Y館 As Integer = e.Y
        中心 = CInt(Me.Button中心.Width / 2)
        方向 = 度数の計算(中心, 中心, X館, Y館)
        If 方向 < 0 Then
            '方向の表示をしない
        ElseIf 方向 < 45 Then
            M八方向 = 4
        ElseIf 方向 < 135 Then
            M八方向 = 2
        ElseIf 方向 < 205 Then
            M八方向 = 3
        ElseIf 方向 < 315 Then
            M八方向 = 1
        ElseIf 方向 < 360 Then
            M八方向 = 4
        End If
        Me.Button中心.Refresh()
        マウス押下による移動者選択()
        描画座標を移動中()

    End Sub

    ''' <summary>
    ''' Loads a stored rectangle for the first set flag in the order IsPointerMoved, IsModifierDown,
    ''' IsKeyDown, IsHistoryFull. Only that flag is cleared, and nothing changes when none is set.
    ''' 名前を付けたパネルの管理 does the same job with a different priority order and also updates the Single
    ''' copies.
    ''' </summary>
    Private Sub マウス押下による移動者選択()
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
            ' History entries are read at HistoryHead: ZoomLevels and ZoomSteps give the position,
            ' RecentIndices and HistoryCounts give the size.
            ViewerState.IsHistoryFull = False
            Dim 位置 As Integer = ViewerState.HistoryHead
            ViewerState.PanX = ViewerState.RecentIndices(位置)
            ViewerState.PanY = ViewerState.HistoryCounts(位置)
            ViewerState.ZoomX = ViewerState.ZoomLevels(位置)
            ViewerState.ZoomY = ViewerState.ZoomSteps(位置)
        End If

    End Sub

    ''' <summary>
    ''' Back to 0, so Paint draws the idle cross again.
    ''' </summary>
    Private Sub Button中心_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button中心.MouseUp
        M八方向 = 0
        Me.Button中心.Refresh()
    End Sub

    ''' <summary>
    ''' While the button is held, each move event shifts the rectangle in the M八方向 direction by a
    ''' distance based on how far the pointer is from the button centre. Events repeating the
    ''' previous pixel are ignored through the Static previous point, so the rectangle moves only as
    ''' the pointer moves.
    ''' </summary>
    Private Sub Button中心_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button中心.MouseMove
        Static 前回のX As Integer = 0
        Static 前回のY As Integer = 0
        Dim 中心, 新しいX, 新しいY As Integer
        Dim 距離 As Single
        Dim 画面 As Rectangle
        Dim 画面幅, 画面高さ, X館, Y館, 余白 As Integer
        If e.Button = MouseButtons.None Then Exit Sub
        X館 = e.X
        Y館 = e.Y
        If X館 = 前回のX And Y館 = 前回のY Then Exit Sub
        前回のX = X館
        前回のY = Y館
        画面 = Global.App.Settings.Core.SystemInfo.Screen.Bounds
        画面幅 = ViewerState.SelectedIndex
        画面高さ = ViewerState.PreviousIndex
        中心 = CInt(Me.Button中心.Width / 2)
        距離 = Math.Sqrt((中心 - X館) ^ 2 + (中心 - Y館) ^ 2) / 中心 * 2 * 2
        If 距離 > 32 Then
            距離 = 32
        End If
        ' M円度 holds the rounded distance; the repaint makes the fan in Paint follow it.
        If M円度 <> 距離 Then
            M円度 = CInt(距離)
            Me.Button中心.Refresh()
        End If
        新しいX = CInt(ViewerState.ZoomX)
        新しいY = CInt(ViewerState.ZoomY)
        ' Crossing the centre line flips the direction along the same axis. Moving more than four
        ' half-widths outside the button on the other axis, with distance above 16, switches to
        ' that axis.
        Select Case M八方向
            Case 1
                If Y館 > 中心 Then
                    M八方向 = 2
                    Me.Button中心.Refresh()
                End If
                If 距離 > 16 And X館 < -中心 * 4 Then
                    M八方向 = 3
                    Me.Button中心.Refresh()
                End If
                If 距離 > 16 And X館 > 中心 * 4 Then
                    M八方向 = 4
                    Me.Button中心.Refresh()
                End If
            Case 2
                If Y館 < 中心 Then
                    M八方向 = 1
                    Me.Button中心.Refresh()
                End If
                If 距離 > 16 And X館 < -中心 * 4 Then
                    M八方向 = 3
                    Me.Button中心.Refresh()
                End If
                If 距離 > 16 And X館 > 中心 * 4 Then
                    M八方向 = 4
                    Me.Button中心.Refresh()
                End If
            Case 3
                If X館 > 中心 Then
                    M八方向 = 4
                    Me.Button中心.Refresh()
                End If
                If 距離 > 16 And Y館 < -中心 * 4 Then
                    M八方向 = 1
                    Me.Button中心.Refresh()
                End If
                If 距離 > 16 And Y館 > 中心 * 4 Then
                    M八方向 = 2
                    Me.Button中心.Refresh()
                End If
            Case 4
                If X館 < 中心 Then
                    M八方向 = 3
                    Me.Button中心.Refresh()
                End If
                If 距離 > 16 And Y館 < -中心 * 4 Then
                    M八方向 = 1
                    Me.Button中心.Refresh()
                End If
                If 距離 > 16 And Y館 > 中心 * 4 Then
                    M八方向 = 2
                    Me.Button中心.Refresh()
                End If
        End Select
        Select Case M八方向
            Case 1
                新しいY = CInt(新しいY - 距離)
            Case 2
                新しいY = CInt(新しいY + 距離)
            Case 3
                新しいX = CInt(新しいX - 距離)
            Case 4
                新しいX = CInt(新しいX + 距離)
        End Select
        余白 = 16
        If 新しいX + ViewerState.PanX < 0 + 余白 Then
            新しいX = CInt(余白 - ViewerState.PanX)
        End If
        If 新しいY + ViewerState.PanY < 0 + 余白 Then
            新しいY = CInt(余白 - ViewerState.PanY)
        End If
        If 新しいX > 画面幅 - 余白 Then
            新しいX = -余白 + 画面幅
        End If
        If 新しいY > 画面高さ - 余白 Then
            新しいY = -余白 + 画面高さ
        End If
        ViewerState.ZoomX = 新しいX
        ViewerState.ZoomY = 新しいY
        描画座標を移動中()
    End Sub

    Private Sub Buttonバツ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonバツ.Click
        ShowPanelLayout()
    End Sub

    ''' <summary>
    ''' Opens the numeric panel. A client width under 1.5×M最小値 is replaced by 2×M最小値, so with M最小値
    ''' 100 a 140-pixel form becomes 200 (_scale 1.25). It then snapshots the current rectangle into
    ''' the Single copies. Setting a radio button raises its CheckedChanged only if the value
    ''' changes, and that handler writes IsSettingsLocked back and redraws.
    ''' </summary>
    Public Sub ShowPanelLayout()
        Dim 拡大率 As Integer = Me.ClientSize.Width
        If 拡大率 < M最小値 * 1.5 Then 拡大率 = M最小値 * 2
        _scale = 拡大率 / 160
        フォント再描画()
        M前回の幅 = Me.ClientSize.Width
        M前回の高さ = Me.ClientSize.Height
        ' Converts 0..255 alpha to a rounded percent; for example, AlphaMax 153 gives 60.
        Me.濃さ = CInt(ViewerState.AlphaMax / 255 * 100)
        Me.Panel3数値入力.Location = New Point(0, 0)
        Me.Panel3数値入力.BringToFront()
        現在の座標X保留 = ViewerState.ZoomX
        現在の座標Y保留 = ViewerState.ZoomY
        現在の幅保留 = ViewerState.PanX
        現在の高さ保留 = ViewerState.PanY

        If ViewerState.IsSettingsLocked Then
            Me.RadioButton不透明.Checked = True
        Else
            Me.RadioButton半透明.Checked = True
        End If
        UpdateLabels()
    End Sub

    ''' <summary>
    ''' Draws a yellow disc with alpha 100 and a red outline into the 48×48 bitmap field.
    ''' </summary>
    Private Sub 拡大部分の画像作成()
        Dim sfb As SolidBrush = New SolidBrush(Color.FromArgb(100, 255, 255, 0))
        Dim g微小 As Graphics = Graphics.FromImage(bmp拡大部分作成用)
        g微小.FillEllipse(sfb, 0, 0, 47, 47)
        g微小.DrawEllipse(Pens.Red, 0, 0, 47, 47)

    End Sub

    ''' <summary>
    ''' Entering the form or the numeric panel syncs the radio buttons with IsSettingsLocked,
    ''' consumes any pending one-shot flag, and refreshes the readouts.
    ''' </summary>
    Private Sub Form操作ボタン_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter, Panel3数値入力.MouseEnter
        If ViewerState.IsSettingsLocked Then
            Me.RadioButton不透明.Checked = True
        Else
            Me.RadioButton半透明.Checked = True
        End If
        名前を付けたパネルの管理()
        UpdateLabels()
    End Sub

    ''' <summary>
    ''' Only recomputes _scale; no layout happens here, because ResizeEnd runs 配置. The Static flag
    ''' guards against nested Resize events.
    ''' </summary>
    Private Sub ControlPanelForm_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize

        If コントロール配置中 Then Exit Sub
        If ViewerState.IsStartupShown Then Exit Sub
        Dim AX, AY As Integer
        Static Fリサイズ処理中 As Boolean = False
        If Fリサイズ処理中 Then Exit Sub
        Fリサイズ処理中 = True
        AX = Me.ClientSize.Width
        AY = Me.ClientSize.Height
        If M大きさの変更中にTrue Then
            M大きさの変更中にTrue = False
            ' The axis that moved more since the recorded size drives the scale; for example, from
            ' 200×200 to 230×205 width wins and _scale becomes 230/160 = 1.4375.
            If Math.Abs(AX - M前回の幅) >= Math.Abs(AY - M前回の高さ) Then
                M幅を優先する = True
            Else
                M幅を優先する = False
            End If
        End If
        If M幅を優先する Then
            If AX < M最小値 Then AX = M最小値
            If AX > M最大値X Then AX = M最大値X
            _scale = AX / 160
        ElseIf Not M幅を優先する Then
            If AY < M最小値Y Then AY = M最小値Y
            ' The height path also uses M最大値X as its upper bound.
            If AY > M最大値X Then AY = M最大値X
            _scale = AY / 160
        End If

        M前回の幅 = Me.ClientSize.Width
        M前回の高さ = Me.ClientSize.Height
        Fリサイズ処理中 = False
    End Sub

    Private Sub ControlPanelForm_ResizeBegin(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeBegin
        If ViewerState.IsStartupShown Then Exit Sub
        M大きさの変更中にTrue = True
    End Sub

    ''' <summary>
    ''' 配置 forces the client area to a 160×_scale square, so after a drag the form snaps to a square
    ''' sized by whichever axis won in Resize.
    ''' </summary>
    Private Sub ControlPanelForm_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
        If ViewerState.IsStartupShown Then Exit Sub
        フォント再描画()
        M前回の幅 = Me.ClientSize.Width
        M前回の高さ = Me.ClientSize.Height

    End Sub

    ''' <summary>
    ''' The parameters and result have no declared type, so they are Object. The arctangent of the
    ''' slope gives a value in ±90 degrees, with a division by zero giving ±90. The sign checks then
    ''' move it into the right quadrant. For example, the point (−10,+10) from the centre gives −45,
    ''' then 315, plus 180 is 495, minus 360 is 135, below-left. The 0.001 nudge pushes exact values
    ''' such as 45 into the next range.
    ''' </summary>
    Private Function 度数の計算(ByVal X1, ByVal Y1, ByVal X2, ByVal Y2)
        Dim 度 As Single
        Dim 角度 As Single = Math.Atan(-(Y1 - Y2) / -(X1 - X2))
        度 = 角度 * 180 / Math.PI
        度 = 度 + 0.001
        If 度 < 0 Then
            度 = 度 + 360
        End If
        If 度 > 360 Then
            度 = 度 - 360
        End If
        If (Y1 - Y2) >= 0 Then
            If (X1 - X2) > 0 Then
                度 = 度 + 180
            ElseIf (X1 - X2) < 0 Then
                度 = 度 + 360
            End If
        Else
            If (X1 - X2) > 0 Then
                度 = 度 + 180
            ElseIf (X1 - X2) < 0 Then
                度 = 度 + 0
            End If
        End If

        ' Identical points would divide 0 by 0; the angle is forced to 0 instead.
        If (Y1 = Y2) And (X1 = X2) Then 度 = 0
        If 度 >= 360 Then
            度 = 度 - 360
        End If

        度数の計算 = 度
    End Function

    ''' <summary>
    ''' Scales the rectangle about its centre: a positive argument grows it, and zero or a negative
    ''' argument shrinks it. The centre is taken before scaling, then ZoomX/ZoomY are set back so
    ''' that centre holds. For example, PanX 2000, PanY 1000 and argument 2 give factor 1.02+0.01 =
    ''' 1.03, so the size becomes 2060×1030.
    ''' </summary>
    Private Sub 移動でX座標Y座標を変更する(ByVal btime移動で点線の線を引く As Integer)
        Dim 最小の大きさ As Single
        Dim cs移動倍率 As Single = 1.01
        ' The base factor rises with the current width: 1.01 below 1600, 1.02 from 1600, 1.03 from
        ' 2400, 1.04 from 3200.
        If ViewerState.PanX >= 3200 Then
            cs移動倍率 = 1.04
        ElseIf ViewerState.PanX >= 2400 Then
            cs移動倍率 = 1.03
        ElseIf ViewerState.PanX >= 1600 Then
            cs移動倍率 = 1.02
        End If
        Dim ct新幅位置計算用, ct新高さ位置計算用 As Integer
        Dim ctx幅 As Single = ViewerState.PanX
        Dim cty高さ As Single = ViewerState.PanY
        最小の大きさ = ViewerState.BlinkRate
        ct新幅位置計算用 = CInt(ViewerState.ZoomX + ViewerState.PanX / 2)
        ct新高さ位置計算用 = CInt(ViewerState.ZoomY + ViewerState.PanY / 2)

        If btime移動で点線の線を引く > 0 Then
            '拡大
            cs移動倍率 = cs移動倍率 + (btime移動で点線の線を引く - 1) / 100
            ctx幅 = ctx幅 * cs移動倍率
            cty高さ = cty高さ * cs移動倍率

            ' Growth is capped at LayoutColumns×8 by LayoutRows×8, but only once the width also
            ' reaches CurrentIndex (or the height reaches TotalCount); the cap sets both
            ' dimensions together.
            If ctx幅 > ViewerState.LayoutColumns * 8 And ctx幅 >= ViewerState.CurrentIndex Then
                ctx幅 = ViewerState.LayoutColumns * 8
                cty高さ = ViewerState.LayoutRows * 8
            End If
            If cty高さ > ViewerState.LayoutRows * 8 And cty高さ >= ViewerState.TotalCount Then
                ctx幅 = ViewerState.LayoutColumns * 8
                cty高さ = ViewerState.LayoutRows * 8
            End If
        Else
            '縮小
            cs移動倍率 = cs移動倍率 + ((0 - btime移動で点線の線を引く) + 1) / 100
            ctx幅 = ctx幅 / cs移動倍率
            cty高さ = cty高さ / cs移動倍率
            ' When either side falls below BlinkRate, the sides are compared. If width ≤ height
            ' and height is under BlinkRate, height becomes BlinkRate and width keeps the old
            ' PanX:PanY ratio. Otherwise, if width is under BlinkRate, width becomes BlinkRate and
            ' height keeps that ratio. The ratio uses the ViewerState values, which are not yet
            ' overwritten.
            If ctx幅 < 最小の大きさ Or cty高さ < 最小の大きさ Then
                If ctx幅 <= cty高さ Then
                    If cty高さ < 最小の大きさ Then
                        cty高さ = 最小の大きさ / ViewerState.PanY * ViewerState.PanY
                        ctx幅 = 最小の大きさ / ViewerState.PanY * ViewerState.PanX
                    End If
                Else
                    If ctx幅 < 最小の大きさ Then
                        ctx幅 = 最小の大きさ / ViewerState.PanX * ViewerState.PanX
                        cty高さ = 最小の大きさ / ViewerState.PanX * ViewerState.PanY
                    End If
                End If
            End If

        End If
        ViewerState.ZoomX = ct新幅位置計算用 - ctx幅 / 2
        ViewerState.ZoomY = ct新高さ位置計算用 - cty高さ / 2
        ViewerState.PanX = ctx幅
        ViewerState.PanY = cty高さ

        描画座標を移動中()
    End Sub

    ''' <summary>
    ''' Sender is late-bound, so any control with Location, Size and font works. Each numeric string
    ''' goes through Val and is scaled by _scale; for example, "120" at _scale 1.25 becomes 150. A
    ''' pair is skipped only when both halves are "-". If only one is "-", Val gives 0 for that
    ''' coordinate. Callers may pass Integers; they convert to String.
    ''' </summary>
    Public Sub ApplyControlSettings(ByVal sender As Object, ByVal Xstr As String, ByVal Ystr As String, ByVal Wstr As String, ByVal Hstr As String, ByVal Fname As String, ByVal Fsize As String, ByVal Fstyle As String)
        Dim 横, 縦 As Integer
        Dim 新フォント As Font
        Dim 新サイズ As Size

        ' Form-size branch: only the width and height matter here, and the method returns before
        ' touching any control.
        If sender.Equals(Me.labelの大きさをトレースする) Then
            'フォームの大きさ
            If Wstr = "-" And Hstr = "-" Then
            Else
                横 = CInt(Val(Wstr) * _scale)
                縦 = CInt(Val(Hstr) * _scale)
                新サイズ = New Size(横, 縦)
                Me.ClientSize = 新サイズ
            End If
            Me.Refresh()
            Return
        End If
        ' Font branch: builds the font with the store flag set, so it becomes the default that
        ' later "-" font fields resolve to; the returned object itself is not applied anywhere.
        If sender.Equals(Me.labelのフォントをトレースする) Then
            新フォント = フォント作成(Fname, Fsize, Fstyle, True)
            Return
        End If
        'X: 開始位置X座標
        'Y: 開始位置Y座標
        'W: 枠の幅 
        'H: 枠の高さ
        With sender
            If Xstr = "-" And Ystr = "-" Then
                'サイズの更新だけ行う
            Else
                横 = CInt(Val(Xstr) * _scale)
                縦 = CInt(Val(Ystr) * _scale)
                .Location = New Point(横, 縦)
            End If

            If Wstr = "-" And Hstr = "-" Then
                '位置の更新だけ行う
            Else
                横 = CInt(Val(Wstr) * _scale)
                縦 = CInt(Val(Hstr) * _scale)
                .Size = New Point(横, 縦)
            End If

            If Fname = "-" And Fsize = "-" And Fstyle = "-" Then
            Else
                .font = フォント作成(Fname, Fsize, Fstyle, False)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Static defaults persist across calls and start from Control.DefaultFont. All three fields
    ''' "-" returns the stored default font. The size is Fsize×_scale×LabelScale; for example, 18 at
    ''' _scale 1.25 and LabelScale 1 gives 22.5.
    ''' </summary>
    Private Function フォント作成(ByVal Fname As String, ByVal Fsize As String, ByVal Fstyle As String, ByVal F全フォントの文字を透明度から作成する As Boolean) As Font
        Static デフォルトフォント As String = Control.DefaultFont.Name
        Static デフォルトサイズ As Single = Control.DefaultFont.Size
        Static Fスタイル As FontStyle = Control.DefaultFont.Style
        Static Fフォント As Font = Control.DefaultFont

        If Fname = "-" And Fsize = "-" And Fstyle = "-" Then
            フォント作成 = Fフォント
            Exit Function
        End If

        Dim t新しい文字サイズ As Single : t新しい文字サイズ = Val(Fsize) * _scale * ViewerState.LabelScale
        Dim 新しい文字スタイル As FontStyle
        'B      システム フォント スタイルのうち、太字のスタイルを示します。
        'I システム フォント スタイルのうち、イタリックのスタイルを示します。
        'Regular        システム フォント スタイルのうち、標準 (アンダーライン、太字、イタリック、取り消し線を含まない) のスタイルを示します。
        'S      システム フォント スタイルのうち、取り消し線のスタイルを示します。
        'U      システム フォント スタイルのうち、下線のスタイルを示します。

        Dim 一文字ずつ As String
        ' Style letters are OR-ed together and unknown characters are ignored. FontStyle.Regular
        ' is 0, so "R" adds nothing and "BI" gives bold italic.
        For i As Integer = 1 To Len(Fstyle)
            一文字ずつ = Mid(Fstyle, i, 1)
            If 一文字ずつ = "R" Then 新しい文字スタイル = 新しい文字スタイル Or FontStyle.Regular
            If 一文字ずつ = "B" Then 新しい文字スタイル = 新しい文字スタイル Or FontStyle.Bold
            If 一文字ずつ = "I" Then 新しい文字スタイル = 新しい文字スタイル Or FontStyle.Italic
            If 一文字ずつ = "U" Then 新しい文字スタイル = 新しい文字スタイル Or FontStyle.Underline
            If 一文字ずつ = "S" Then 新しい文字スタイル = 新しい文字スタイル Or FontStyle.Strikeout
        Next

        ' Each field given as "-" falls back to its stored default on its own. The default size
        ' was already scaled when it was stored, so it is not scaled again.
        If Fname = "-" Then Fname = デフォルトフォント
        If Fsize = "-" Then t新しい文字サイズ = デフォルトサイズ
        If Fstyle = "-" Then 新しい文字スタイル = Fスタイル

        Dim 新フォント As Font = New Font(Fname, t新しい文字サイズ, 新しい文字スタイル)
        ' Only the call from the font-tracking label replaces the stored defaults; every other
        ' call leaves them as they are.
        If F全フォントの文字を透明度から作成する Then
            デフォルトフォント = Fname
            デフォルトサイズ = t新しい文字サイズ
            Fスタイル = 新しい文字スタイル
            Fフォント = 新フォント
        End If
        Return 新フォント

    End Function

    Private Sub フォント再描画() 'サイズボタンを使ってフォームのサイズを変更するとフォントが対応できないので、描きなおす。
        配置()
    End Sub

    ''' <summary>
    ''' Runs the same placement sequence as 配置 under the same guard, except that Button角度 and
    ''' Label角度 are not placed and Label100濃く薄く comes earlier.
    ''' </summary>
    Private Sub One_時間がかかる()
        If コントロール配置中 Then Exit Sub
        コントロール配置中 = True
        ApplyControlSettings(labelのフォントをトレースする, "-", "-", "-", "-", "MS UI Gothic", 9, "R")
        ApplyControlSettings(labelの大きさをトレースする, "-", "-", "160", "160", "-", "-", "-")

        ApplyControlSettings(PictureBox縮小, "0", "120", "80", "80", "-", "-", "-")

        ApplyControlSettings(Button何, "0", "0", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Buttonヘルプ, "0", "80", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button円, "80", "0", "40", "40", "MS UI Gothic", 18, "R")

        ApplyControlSettings(Label濃く薄く, "120", "40", "40", "80", "MS UI Gothic", 10, "R")
        ApplyControlSettings(Buttonバツ, "120", "0", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button中心, "40", "40", "40", "40", "MS UI Gothic", 3, "R")
        ApplyControlSettings(Button元型, "80", "80", "40", "40", "MS UI Gothic", 7, "R")

        ApplyControlSettings(Me.Button右, "80", "40", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button左, "0", "40", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button下, "40", "80", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button上, "40", "0", "40", "40", "MS UI Gothic", 18, "R")

        ApplyControlSettings(Button小, "0", "120", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button大, "40", "120", "40", "40", "MS UI Gothic", 18, "R")

        ApplyControlSettings(Button進む, "120", "120", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button戻る, "80", "120", "40", "40", "MS UI Gothic", 18, "R")

        Dim 幅高さ As Integer = 60
        Dim フォントサイズ As Integer = 30
        ApplyControlSettings(Buttonチョット下, 幅高さ, 幅高さ, 幅高さ, 幅高さ, "MS UI Gothic", フォントサイズ, "R")
        ApplyControlSettings(Buttonチョット上, 幅高さ, "0", 幅高さ, 幅高さ, "MS UI Gothic", フォントサイズ, "R")
        ApplyControlSettings(Buttonかなり下, "0", 幅高さ, 幅高さ, 幅高さ, "MS UI Gothic", フォントサイズ, "R")
        ApplyControlSettings(Buttonかなり上, "0", "0", 幅高さ, 幅高さ, "MS UI Gothic", フォントサイズ, "R")

        ApplyControlSettings(Panel1, "0", "0", 幅高さ + 幅高さ, 幅高さ + 幅高さ, "-", "-", "-")
        ApplyControlSettings(Panel普通, "0", "0", 204, 186, "-", "-", "-")
        ApplyControlSettings(Panel3数値入力, 208, "0", 204, 186, "-", "-", "-")

        ApplyControlSettings(RadioButton半透明, "8", "112", "59", "16", "MS UI Gothic", 9, "R")
        ApplyControlSettings(RadioButton不透明, "8", "94", "59", "16", "MS UI Gothic", 9, "R")

        ApplyControlSettings(Button下矢印, "72", "87", "32", "48", "MS UI Gothic", 9, "R")

        ApplyControlSettings(Label100濃く薄く, "8", "40", "26", "12", "MS UI Gothic", 9, "R")

        ApplyControlSettings(Button濃く薄く, "8", "2", "56", "32", "MS UI Gothic", 7, "R")
        ApplyControlSettings(Button微サイズ, "72", "55", "32", "32", "MS UI Gothic", 9, "R")
        ApplyControlSettings(Button1通常に戻す, "110", "2", "48", "46", "MS UI Gothic", 9, "R")
        ApplyControlSettings(Label座標表示, "7", "134", "101", "24", "ＭＳ 明朝", 9, "R")

        ApplyControlSettings(Button上矢印, "72", "7", "32", "48", "MS UI Gothic", 9, "R")
        ApplyControlSettings(Button左矢印, "24", "55", "49", "32", "MS UI Gothic", 8, "R")
        ApplyControlSettings(Button右矢印, "104", "56", "49", "32", "MS UI Gothic", 8, "R")

        ApplyControlSettings(NumericUpDownYsize, "216", "216", "64", "22", "MS UI Gothic", 11, "R")
        ApplyControlSettings(NumericUpDownXsize, "216", "192", "64", "22", "MS UI Gothic", 11, "R")
        コントロール配置中 = False

    End Sub

    ''' <summary>
    ''' The default font is set first so later "-" fonts resolve to it, then the form becomes a
    ''' 160-unit square. The main controls fill a 4×4 grid of 40-unit cells, and Label濃く薄く spans two
    ''' cells. The guard flag keeps the Resize raised by ClientSize from recomputing _scale
    ''' mid-layout.
    ''' </summary>
    Private Sub 配置()

        If コントロール配置中 Then Exit Sub
        コントロール配置中 = True
        ApplyControlSettings(labelのフォントをトレースする, "-", "-", "-", "-", "MS UI Gothic", 9, "R")
        ApplyControlSettings(labelの大きさをトレースする, "-", "-", "160", "160", "-", "-", "-")

        ApplyControlSettings(PictureBox縮小, "0", "120", "80", "80", "-", "-", "-")

        ApplyControlSettings(Button何, "0", "0", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Buttonヘルプ, "0", "80", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button円, "80", "0", "40", "40", "MS UI Gothic", 18, "R")

        ApplyControlSettings(Label濃く薄く, "120", "40", "40", "80", "MS UI Gothic", 10, "R")
        ApplyControlSettings(Buttonバツ, "120", "0", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button中心, "40", "40", "40", "40", "MS UI Gothic", 3, "R")
        ApplyControlSettings(Button元型, "80", "80", "40", "40", "MS UI Gothic", 7, "R")

        ApplyControlSettings(Me.Button右, "80", "40", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button左, "0", "40", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button下, "40", "80", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button上, "40", "0", "40", "40", "MS UI Gothic", 18, "R")

        ApplyControlSettings(Button小, "0", "120", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button大, "40", "120", "40", "40", "MS UI Gothic", 18, "R")

        ApplyControlSettings(Button進む, "120", "120", "40", "40", "MS UI Gothic", 18, "R")
        ApplyControlSettings(Button戻る, "80", "120", "40", "40", "MS UI Gothic", 18, "R")

        Dim hh As Integer = 60
        Dim ff As Integer = 30
        ApplyControlSettings(Buttonチョット下, hh, hh, hh, hh, "MS UI Gothic", ff, "R")
        ApplyControlSettings(Buttonチョット上, hh, "0", hh, hh, "MS UI Gothic", ff, "R")
        ApplyControlSettings(Buttonかなり下, "0", hh, hh, hh, "MS UI Gothic", ff, "R")
        ApplyControlSettings(Buttonかなり上, "0", "0", hh, hh, "MS UI Gothic", ff, "R")

        ApplyControlSettings(Panel1, "0", "0", hh + hh, hh + hh, "-", "-", "-")
        ApplyControlSettings(Panel普通, "0", "0", 204, 186, "-", "-", "-")
        ' Panel3数値入力 is placed at X 208, beside Panel普通 and outside the 160-unit client square,
        ' until ShowPanelLayout moves it to the origin.
        ApplyControlSettings(Panel3数値入力, 208, "0", 204, 186, "-", "-", "-")

        ApplyControlSettings(RadioButton半透明, "8", "112", "59", "16", "MS UI Gothic", 9, "R")
        ApplyControlSettings(RadioButton不透明, "8", "94", "59", "16", "MS UI Gothic", 9, "R")

        ApplyControlSettings(Button下矢印, "72", "87", "32", "48", "MS UI Gothic", 9, "R")

        ApplyControlSettings(Button濃く薄く, "8", "2", "56", "32", "MS UI Gothic", 7, "R")
        ApplyControlSettings(Button微サイズ, "72", "55", "32", "32", "MS UI Gothic", 9, "R")
        ApplyControlSettings(Button1通常に戻す, "110", "2", "48", "46", "MS UI Gothic", 9, "R")
        ApplyControlSettings(Label座標表示, "7", "134", "101", "24", "ＭＳ 明朝", 9, "R")

        ApplyControlSettings(Button上矢印, "72", "7", "32", "48", "MS UI Gothic", 9, "R")
        ApplyControlSettings(Button左矢印, "24", "55", "49", "32", "MS UI Gothic", 8, "R")
        ApplyControlSettings(Button右矢印, "104", "56", "49", "32", "MS UI Gothic", 8, "R")

        ApplyControlSettings(NumericUpDownYsize, "216", "216", "64", "22", "MS UI Gothic", 11, "R")
        ApplyControlSettings(NumericUpDownXsize, "216", "192", "64", "22", "MS UI Gothic", 11, "R")
        ApplyControlSettings(Button角度, "104", "88", "48", "32", "MS UI Gothic", 7, "R")
        ApplyControlSettings(Label100濃く薄く, "8", "40", "26", "12", "MS UI Gothic", 9, "R")
        ApplyControlSettings(Label角度, "104", "120", "26", "12", "MS UI Gothic", 9, "R")
        コントロール配置中 = False
    End Sub

    ''' <summary>
    ''' Draws the icon over the whole button. When looping is disabled it dims the face with
    ''' 120-alpha black, the same condition that caps alpha at 60%.
    ''' </summary>
    Private Sub Button円_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button円.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        e.Graphics.DrawImage(ViewerState.IconDelete, 0, 0, Button円.Width, Button円.Height)
        If ViewerState.IsLoopingEnabled = False Then
            Using b As New SolidBrush(Color.FromArgb(120, 0, 0, 0))
                e.Graphics.FillRectangle(b, 0, 0, Button円.Width, Button円.Height)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Uses Button円's size for this button; 配置 gives both the same 40×40 design size, so the icon
    ''' fills it.
    ''' </summary>
    Private Sub Button何_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button何.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        e.Graphics.DrawImage(ViewerState.IconMinimize, 0, 0, Button円.Width, Button円.Height)
        If ViewerState.IsLoopingEnabled = False Then
            Using b As New SolidBrush(Color.FromArgb(120, 0, 0, 0))
                e.Graphics.FillRectangle(b, 0, 0, Button円.Width, Button円.Height)
            End Using
        End If
    End Sub

    Private Sub Buttonヘルプ_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Buttonヘルプ.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        e.Graphics.DrawImage(ViewerState.IconPaste, 0, 0, Button円.Width, Button円.Height)
    End Sub

    ''' <summary>
    ''' MeasureString gives the text size, and half of it is subtracted from the button centre to
    ''' centre the text on a red fill.
    ''' </summary>
    Private Sub Buttonバツ_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Buttonバツ.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        Dim f As Font
        Dim strsize As Drawing.SizeF
        Dim s As String = "微"
        f = Me.Buttonバツ.Font
        strsize = e.Graphics.MeasureString(s, f)
        Dim locX As Integer = Me.Buttonバツ.Width / 2 - strsize.Width / 2
        Dim locY As Integer = Me.Buttonバツ.Height / 2 - strsize.Height / 2
        e.Graphics.FillRectangle(Brushes.Red, 0, 0, Me.Buttonバツ.Width, Me.Buttonバツ.Height)
        e.Graphics.DrawString(s, f, Brushes.Yellow, locX, locY)
    End Sub

    ''' <summary>
    ''' Loads any pending stored rectangle before zooming starts. CompactMode stays on until
    ''' MouseUp, which turns it off and calls RedrawView for a full redraw.
    ''' </summary>
    Private Sub Button大_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button大.MouseDown
        マウス押下による移動者選択()
        F拡大中 = True
        Button大.Refresh()
        マウス座標X = e.X
        マウス座標Y = e.Y
        ViewerState.ViewerWindowInstance.CompactMode = True
    End Sub

    ''' <summary>
    ''' Clears every one-shot flag so no stored rectangle replaces the one being zoomed, then
    ''' applies one grow step per move event.
    ''' </summary>
    Private Sub Button大_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button大.MouseMove
        If ViewerState.IsStartupShown Then Exit Sub
        If ViewerState.IsCursorWrapped Then Exit Sub
        If e.Button = MouseButtons.None Then Exit Sub

        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsCursorWrapped = False

        ' Step is the squared distance from the press point divided by 50, clamped to 1..3: 10
        ' pixels away gives 2, 15 pixels gives 4.5 and so 3.
        Dim F変化量 As Integer = CInt(Math.Abs((マウス座標X - e.X) ^ 2 + (マウス座標Y - e.Y) ^ 2) / 50)
        If (F変化量 < 1) Then F変化量 = 1
        If (F変化量 > 3) Then F変化量 = 3
        移動でX座標Y座標を変更する(F変化量)

    End Sub

    Private Sub Button大_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button大.MouseUp
        F拡大中 = False
        Button大.Refresh()
        ViewerState.ViewerWindowInstance.CompactMode = False
        ViewerState.ViewerWindowInstance.RedrawView()
    End Sub

    Private Sub Button大_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button大.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        e.Graphics.DrawImage(ViewerState.IconInactive, 0, 0, Button円.Width, Button円.Height)
        If F拡大中 Then
            Using pn As New Pen(Color.Yellow, 8)
                e.Graphics.DrawRectangle(pn, 0, 0, Button円.Width, Button円.Height)
            End Using
        End If
    End Sub

    Private Sub Button小_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button小.MouseDown
        マウス押下による移動者選択()
        F縮小中 = True
        Button小.Refresh()
        マウス座標X = e.X
        マウス座標Y = e.Y
        ViewerState.ViewerWindowInstance.CompactMode = True
    End Sub

    ''' <summary>
    ''' Mirror of Button大_MouseMove, passing the negated step so 移動でX座標Y座標を変更する shrinks.
    ''' </summary>
    Private Sub Button小_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button小.MouseMove
        If ViewerState.IsStartupShown Then Exit Sub
        If ViewerState.IsCursorWrapped Then Exit Sub
        If e.Button = MouseButtons.None Then Exit Sub

        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsCursorWrapped = False

        Dim F変化量 As Integer = CInt(Math.Abs((マウス座標X - e.X) ^ 2 + (マウス座標Y - e.Y) ^ 2) / 50)
        If (F変化量 < 1) Then F変化量 = 1
        If (F変化量 > 3) Then F変化量 = 3
        移動でX座標Y座標を変更する(-F変化量)

    End Sub

    Private Sub Button小_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button小.MouseUp
        F縮小中 = False
        Button小.Refresh()
        ViewerState.ViewerWindowInstance.CompactMode = False
        ViewerState.ViewerWindowInstance.RedrawView()
    End Sub

    Private Sub Button小_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button小.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        e.Graphics.DrawImage(ViewerState.IconSelected, 0, 0, Button円.Width, Button円.Height)
        If F縮小中 Then
            Using pn As New Pen(Color.Yellow, 8)
                e.Graphics.DrawRectangle(pn, 0, 0, Button円.Width, Button円.Height)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Yellow disc while a page turn runs; dimmed like Button円 when looping is disabled.
    ''' </summary>
    Private Sub Button進む_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button進む.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        e.Graphics.DrawImage(ViewerState.IconRotateLeft, 0, 0, Button円.Width, Button円.Height)
        If Me.M連続送り中 Then
            e.Graphics.FillEllipse(New SolidBrush(Color.Yellow), 0, 0, Button円.Width, Button円.Height)
        End If
        If ViewerState.IsLoopingEnabled = False Then
            Using b As New SolidBrush(Color.FromArgb(120, 0, 0, 0))
                e.Graphics.FillRectangle(b, 0, 0, Button円.Width, Button円.Height)
            End Using
        End If

    End Sub

    Private Sub Button戻る_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button戻る.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        e.Graphics.DrawImage(ViewerState.IconRotateRight, 0, 0, Button円.Width, Button円.Height)
        If Me.M連続送り中 Then
            e.Graphics.FillEllipse(New SolidBrush(Color.Yellow), 0, 0, Button円.Width, Button円.Height)
        End If
        If ViewerState.IsLoopingEnabled = False Then
            Using b As New SolidBrush(Color.FromArgb(120, 0, 0, 0))
                e.Graphics.FillRectangle(b, 0, 0, Button円.Width, Button円.Height)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' When idle, draws four red strokes from the edges toward the centre, stopping 0.4 half-widths
    ''' short. Otherwise it fans spokes every 2 degrees across the 90-degree sector of the
    ''' direction, trimming D点線の間隔 degrees from each end.
    ''' </summary>
    Private Sub Button中心_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button中心.Paint

        If ViewerState.IsStartupShown Then Exit Sub
        Dim D点線の間隔 As Integer
        Dim p As Pen
        Dim D開始角度 As Integer
        Dim D終了角度 As Integer
        Dim D中心 As Integer
        Dim s As String = ""
        p = New Pen(Color.Red, 4)
        Dim rad As Single = Math.PI / 180
        D中心 = Button中心.Width / 2
        ' The trim shrinks as M円度 grows: at 0 it is 40, leaving a 10-degree fan; at 32 it is 25,
        ' leaving 40 degrees.
        D点線の間隔 = 40 - 15 * M円度 / 16 / 2
        Select Case M八方向
            Case 1
                s = "上"
                D開始角度 = 225
                D終了角度 = 315
            Case 2
                s = "下"
                D開始角度 = 45
                D終了角度 = 135
            Case 3
                s = "左"
                D開始角度 = 135
                D終了角度 = 225
            Case 4
                s = "右"
                D開始角度 = 315
                ' The right sector runs from 315 past 360 to 405; cosine and sine wrap, so no
                ' normalising is needed.
                D終了角度 = 405
            Case 0
                Dim Dの線の長さ As Integer = D中心 * 0.4
                e.Graphics.DrawLine(p, D中心 - Dの線の長さ, D中心, 0, D中心)
                e.Graphics.DrawLine(p, D中心, D中心 - Dの線の長さ, D中心, 0)
                e.Graphics.DrawLine(p, D中心 + Dの線の長さ, D中心, D中心 + D中心, D中心)
                e.Graphics.DrawLine(p, D中心, D中心 + Dの線の長さ, D中心, D中心 + D中心)
                p.Dispose()
                Return

        End Select
        For D終点の計算式 As Integer = D開始角度 + D点線の間隔 To D終了角度 - D点線の間隔 Step 2
            Dim D線の終わりX As Integer = (Math.Cos(rad * D終点の計算式) * D中心) + D中心
            Dim D線の終わりY As Integer = (Math.Sin(rad * D終点の計算式) * D中心) + D中心
            e.Graphics.DrawLine(p, D線の終わりX, D線の終わりY, D中心, D中心)
        Next
        p.Dispose()

    End Sub

    ''' <summary>
    ''' Redraws the main viewer when looping is enabled, otherwise the second viewer, then keeps the
    ''' panel above whatever was redrawn.
    ''' </summary>
    Private Sub 描画座標を移動中()
        If ViewerState.IsLoopingEnabled Then
            ViewerState.ViewerWindowInstance.RedrawView()
        Else
            ViewerState.SecondViewerInstance.RedrawView()
        End If
        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' The cursor position read here does not affect the result. Note the stored values:
    ''' 移動時の現在の座標MX holds Width and 移動時の現在の幅MX holds Left.
    ''' </summary>
    Public Sub PositionWindow()
        Dim 移動時の現在の高さMY As Integer
        Dim 移動時の現在の幅MX As Integer
        Dim 移動時の現在の上端MY As Integer
        Dim 移動時の現在の座標MX As Integer
        Dim 移動時の座標X As Integer
        Dim 移動時の現在の座標X As Integer
        Dim 移動時の座標Y As Integer
        Dim 移動時の現在の座標Y As Integer

        Dim 移動前のカーソル位置V As Point = System.Windows.Forms.Cursor.Position '現在のカーソル位置を取得する
        移動時の現在の座標X = 移動前のカーソル位置V.X
        移動前のカーソル位置V = System.Windows.Forms.Cursor.Position
        移動時の現在の座標Y = 移動前のカーソル位置V.Y

        移動時の現在の座標MX = Me.Width
        移動時の現在の高さMY = Me.Height
        移動時の現在の幅MX = Me.Left
        移動時の現在の上端MY = Me.Top
        ' After the first call the form moves only when it overlaps the rectangle
        ' ZoomX..ZoomX+PanX by ZoomY..ZoomY+PanY; otherwise it stays put.
        If F初回配置 Then
        Else
            If (移動時の現在の座標MX + 移動時の現在の幅MX) < ViewerState.ZoomX Then Exit Sub '外側
            If 移動時の現在の幅MX > (ViewerState.ZoomX + ViewerState.PanX) Then Exit Sub
            If 移動時の現在の上端MY > (ViewerState.ZoomY + ViewerState.PanY) Then Exit Sub
            If (移動時の現在の高さMY + 移動時の現在の上端MY) < ViewerState.ZoomY Then Exit Sub
        End If

        If ViewerState.IsCursorWrapped Then
            移動時の座標X = 108
            移動時の座標Y = 移動時の座標X
        Else
            Global.App.Settings.Core.Imaging2.CanvasController.UpdateLayerBounds()
            ' One area: corners are tested in order on the rectangle's left and top, using
            ' SearchEnd and ReplaceCount as the far edges. For example, ZoomX 50 and ZoomY 300
            ' fail the first two tests and pass the third, so X becomes SearchEnd minus the form
            ' width. With several areas, ScreenAreaWidth and ExportQuality are the edges, and
            ' GreenLevel/BlueLevel are added as an offset.
            If ViewerState.RectPairs.Count() <= 1 Then
                '1以下画面
                If (ViewerState.ZoomX > 100) And (ViewerState.ZoomY > 100) Then
                    '左上
                    移動時の座標X = 0
                    移動時の座標Y = 0
                ElseIf (ViewerState.ZoomX > 100) And (ViewerState.ZoomY < (ViewerState.ReplaceCount - 100)) Then
                    '左下
                    移動時の座標X = 0
                    移動時の座標Y = (ViewerState.ReplaceCount - Me.Height)
                ElseIf (ViewerState.ZoomX < (ViewerState.SearchEnd - 100)) And (ViewerState.ZoomY > 100) Then
                    '右上
                    移動時の座標X = (ViewerState.SearchEnd - Me.Width)
                    移動時の座標Y = 0
                ElseIf ((ViewerState.ZoomX < (ViewerState.SearchEnd - 100)) And (ViewerState.ZoomY < (ViewerState.ReplaceCount - 100))) Then
                    '右下
                    移動時の座標X = (ViewerState.SearchEnd - Me.Width)
                    移動時の座標Y = (ViewerState.ReplaceCount - Me.Height)
                Else
                    移動時の座標X = 0
                    移動時の座標Y = 0
                End If
            Else
                '複数画面
                If (ViewerState.ZoomX > 100) And (ViewerState.ZoomY > 100) Then
                    '左上
                    移動時の座標X = 0
                    移動時の座標Y = 0
                ElseIf (ViewerState.ZoomX > 100) And (ViewerState.ZoomY < (ViewerState.ExportQuality - 100)) Then
                    '左下
                    移動時の座標X = 0
                    移動時の座標Y = (ViewerState.ExportQuality - Me.Height)
                ElseIf (ViewerState.ZoomX < (ViewerState.ScreenAreaWidth - 100)) And (ViewerState.ZoomY > 100) Then
                    '右上
                    移動時の座標X = (ViewerState.ScreenAreaWidth - Me.Width)
                    移動時の座標Y = 0
                ElseIf ((ViewerState.ZoomX < (ViewerState.ScreenAreaWidth - 100)) And (ViewerState.ZoomY < (ViewerState.ExportQuality - 100))) Then
                    '右下
                    移動時の座標X = (ViewerState.ScreenAreaWidth - Me.Width)
                    移動時の座標Y = (ViewerState.ExportQuality - Me.Height)
                Else
                    移動時の座標X = 0
                    移動時の座標Y = 0
                End If
                移動時の座標X += ViewerState.GreenLevel
                移動時の座標Y += ViewerState.BlueLevel
            End If
        End If

        Dim ars As New Point(移動時の座標X, 移動時の座標Y)
        Me.Location = ars
        F初回配置 = False
    End Sub

    ''' <summary>
    ''' Moves the mouse cursor, not the form, in a straight line from its current position to (theX,
    ''' theY), blocking the UI thread. The step count is 0.06 per pixel of horizontal distance (the
    ''' ×0.5 and ÷0.5 cancel), minimum 1, with 10 ms between steps. For example, 500 pixels gives 30
    ''' steps and 31 moves, about a third of a second.
    ''' </summary>
    Public Sub AnimateMoveTo(ByVal theX As Integer, ByVal theY As Integer)
        ViewerState.ViewerWindowInstance._isAnimating = True
        TopMost = True
        Dim 移動時の現在の座標X As Integer
        Dim 移動時の現在の座標Y As Integer
        Dim 移動時の座標MY As Integer
        Dim counts位置計算用 As Single
        Dim counte位置計算用 As Single

        Dim X As System.Drawing.Point '現在のカーソル位置を取得する
        X = System.Windows.Forms.Cursor.Position
        移動時の現在の座標X = X.X
        X = System.Windows.Forms.Cursor.Position
        移動時の現在の座標Y = X.Y

        移動時の座標MY = Math.Abs(theX - 移動時の現在の座標X)
        Dim 移動するためのタイマー数 As Integer = 80
        移動するためのタイマー数 = (((移動時の座標MY / 1000) * 60 * 0.5) / 0.5)
        If 移動するためのタイマー数 = 0 Then 移動するためのタイマー数 = 1

        Dim counts移動回数 As Integer
        For counts移動回数 = 0 To 移動するためのタイマー数
            counts位置計算用 = ((theX * counts移動回数 + 移動時の現在の座標X * (移動するためのタイマー数 - counts移動回数)) / 移動するためのタイマー数)
            counte位置計算用 = ((theY * counts移動回数 + 移動時の現在の座標Y * (移動するためのタイマー数 - counts移動回数)) / 移動するためのタイマー数)
            ViewerState.MoveCursorTo(counts位置計算用, counte位置計算用)
            Threading.Thread.Sleep(10)
        Next

        ViewerState.ViewerWindowInstance._isAnimating = False
    End Sub

    ''' <summary>
    ''' Panel1 is shown only in cursor-wrapped mode, and opacity is forced back to 1.
    ''' </summary>
    Public Sub RefreshDisplay()

        Panel1.Visible = ViewerState.IsCursorWrapped

        Me.Panel1.Refresh()
        Me.Refresh()
        Me.BringToFront()
        Me.Opacity = 1

    End Sub

    ''' <summary>
    ''' HistoryTail 2 while the pointer is over or clicks this button, 3 for Buttonチョット下, and 6 on
    ''' leaving, when RefreshWindowState is also called; the Paint handlers highlight the button
    ''' whose value is set.
    ''' </summary>
    Private Sub チョット上_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonチョット上.Click
        ViewerState.HistoryTail = 2
    End Sub

    Private Sub Buttonチョット下_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonチョット下.Click
        ViewerState.HistoryTail = 3
    End Sub

    Private Sub Buttonチョット上_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonチョット上.MouseEnter
        ViewerState.HistoryTail = 2
    End Sub

    Private Sub Buttonチョット上_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonチョット上.MouseLeave
        ViewerState.HistoryTail = 6
        ViewerState.ViewerWindowInstance.RefreshWindowState()
    End Sub

    Private Sub Buttonチョット下_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonチョット下.MouseEnter
        ViewerState.HistoryTail = 3
    End Sub

    Private Sub Buttonチョット下_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonチョット下.MouseLeave
        ViewerState.HistoryTail = 6
        ViewerState.ViewerWindowInstance.RefreshWindowState()
    End Sub

    ''' <summary>
    ''' Both small-step buttons share the same 60×60 design size, so filling with another button's
    ''' dimensions covers this one.
    ''' </summary>
    Private Sub チョット上_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Buttonチョット上.Paint
        If ViewerState.HistoryTail = 2 Then
            e.Graphics.FillRectangle(Brushes.Yellow, 0, 0, Buttonチョット下.Width, Buttonかなり下.Height)
        End If
        Dim strsize As Drawing.SizeF
        Dim s As String = "▲"
        strsize = e.Graphics.MeasureString(s, Me.Buttonチョット上.Font)
        Dim locX As Integer = Me.Buttonチョット上.Width / 2 - strsize.Width / 2
        Dim locY As Integer = Me.Buttonチョット上.Height / 2 - strsize.Height / 2
        e.Graphics.DrawString(s, Me.Buttonチョット上.Font, Brushes.Red, locX, locY)
    End Sub

    Private Sub Buttonチョット下_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Buttonチョット下.Paint
        If ViewerState.HistoryTail = 3 Then
            e.Graphics.FillRectangle(Brushes.Yellow, 0, 0, Buttonチョット下.Width, Buttonかなり下.Height)
        End If
        Dim strsize As Drawing.SizeF
        Dim s As String = "▼"
        strsize = e.Graphics.MeasureString(s, Me.Buttonチョット上.Font)
        Dim locX As Integer = Me.Buttonチョット上.Width / 2 - strsize.Width / 2
        Dim locY As Integer = Me.Buttonチョット上.Height / 2 - strsize.Height / 2
        e.Graphics.DrawString(s, Me.Buttonチョット上.Font, Brushes.Red, locX, locY)
    End Sub

    ''' <summary>
    ''' Shifts ZoomY up by half of ReplaceCount, clamps at 0, and sets HistoryTail 1 when clamped.
    ''' For example, with ReplaceCount 1080, ZoomY −1500 becomes −960, while −300 would reach 240
    ''' and is clamped to 0. The yellow highlight is painted before and removed after the refresh.
    ''' </summary>
    Private Sub Buttonかなり上_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonかなり上.Click
        Fかなり上押下中 = True
        Buttonかなり上.Refresh()
        Dim 移動量 As Integer = ViewerState.ReplaceCount / 2
        ViewerState.ZoomY += 移動量
        If ViewerState.ZoomY > 0 Then
            ViewerState.ZoomY = 0
            ViewerState.HistoryTail = 1
        End If
        ViewerState.ViewerWindowInstance.RefreshWindowState()
        Fかなり上押下中 = False
        Buttonかなり上.Refresh()
    End Sub

    ''' <summary>
    ''' Shifts ZoomY down by half of ReplaceCount, keeping the bottom edge ZoomY+PanY at least
    ''' ReplaceCount. For example, PanY 3000 and ZoomY −1500 give −2040, whose bottom 960 is too
    ''' small, so ZoomY becomes −1920 and HistoryTail 1.
    ''' </summary>
    Private Sub Buttonかなり下_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonかなり下.Click
        Fかなり下押下中 = True
        Buttonかなり下.Refresh()
        Dim 移動量 As Integer = ViewerState.ReplaceCount / 2
        ViewerState.ZoomY -= 移動量
        If ViewerState.ZoomY + ViewerState.PanY < ViewerState.ReplaceCount Then
            ViewerState.ZoomY = ViewerState.ReplaceCount - ViewerState.PanY
            ViewerState.HistoryTail = 1
        End If
        ViewerState.ViewerWindowInstance.RefreshWindowState()
        Fかなり下押下中 = False
        Buttonかなり下.Refresh()
    End Sub

    Private Sub Buttonかなり上_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Buttonかなり上.Paint
        If Fかなり上押下中 Then
            e.Graphics.FillRectangle(Brushes.Yellow, 0, 0, Buttonかなり上.Width, Buttonかなり上.Height)
        End If
        Dim strsize As Drawing.SizeF
        Dim s As String = "▲"
        strsize = e.Graphics.MeasureString(s, Me.Buttonかなり上.Font)
        Dim locX As Integer = Me.Buttonかなり上.Width / 2 - strsize.Width / 2
        Dim locY As Integer = Me.Buttonかなり上.Height / 2 - strsize.Height / 2
        ' The two triangles are offset up and down by 7/20 of the font size; for example, 30×1.25
        ' = 37.5 points gives 13 pixels.
        Dim ずらし As Integer = Me.Buttonかなり上.Font.Size / 20 * 7
        e.Graphics.DrawString(s, Me.Buttonかなり上.Font, Brushes.Red, locX, locY - ずらし)
        e.Graphics.DrawString(s, Me.Buttonかなり上.Font, Brushes.Red, locX, locY + ずらし)
    End Sub

    Private Sub Buttonかなり下_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Buttonかなり下.Paint
        If Fかなり下押下中 Then
            e.Graphics.FillRectangle(Brushes.Yellow, 0, 0, Buttonかなり上.Width, Buttonかなり上.Height)
        End If
        Dim strsize As Drawing.SizeF
        Dim s As String = "▼"
        strsize = e.Graphics.MeasureString(s, Me.Buttonかなり上.Font)
        Dim locX As Integer = Me.Buttonかなり上.Width / 2 - strsize.Width / 2
        Dim locY As Integer = Me.Buttonかなり上.Height / 2 - strsize.Height / 2
        Dim ずらし As Integer = Me.Buttonかなり上.Font.Size / 20 * 7
        e.Graphics.DrawString(s, Me.Buttonかなり上.Font, Brushes.Red, locX, locY - ずらし)
        e.Graphics.DrawString(s, Me.Buttonかなり上.Font, Brushes.Red, locX, locY + ずらし)
    End Sub

    Private Sub Button通常に戻す_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1通常に戻す.Click

        Panel3数値入力.SendToBack()
        Panel普通.BringToFront()
    End Sub

    Private Sub Button通常に戻す_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button1通常に戻す.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        Dim f As Font
        Dim strsize As Drawing.SizeF
        Dim s As String = "簡易へ"
        f = Me.Button1通常に戻す.Font
        strsize = e.Graphics.MeasureString(s, f)
        Dim locX As Integer = Me.Button1通常に戻す.Width / 2 - strsize.Width / 2
        Dim locY As Integer = Me.Button1通常に戻す.Height / 2 - strsize.Height / 2
        e.Graphics.FillRectangle(Brushes.Yellow, 2, 2, Me.Button1通常に戻す.Width - 4, Me.Button1通常に戻す.Height - 4)

        e.Graphics.DrawString(s, f, Brushes.Red, locX, locY)
    End Sub

    ''' <summary>
    ''' Cycles the step 1→2→4→8→1 and shows it as "±" and the number; any other value would stay
    ''' unchanged.
    ''' </summary>
    Private Sub Button微サイズ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button微サイズ.Click
        Select Case Me.M選択中のラジオボタン
            Case 1
                Me.M選択中のラジオボタン = 2
            Case 2
                Me.M選択中のラジオボタン = 4
            Case 4
                Me.M選択中のラジオボタン = 8
            Case 8
                Me.M選択中のラジオボタン = 1
        End Select
        Dim S_表示するテキスト As String = "±" & Me.M選択中のラジオボタン
        Me.Button微サイズ.Text = S_表示するテキスト

    End Sub

    ''' <summary>
    ''' Splits the button height into zones with CInt(y/height×4), which rounds halves to even. For
    ''' example, y 30 of 48 is 2.5 and becomes zone 2. Zone 1 or less moves up by the step, zone 2
    ''' grows the top edge, and 3 or more shrinks from the top.
    ''' </summary>
    Private Sub Button上矢印_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button上矢印.MouseDown
        Select Case CInt(e.Y / Me.Button上矢印.Height * 4)
            Case Is <= 1
                座標を更新(0, -1)
            Case 2
                位置とサイズを変更(0, 0, 1, 0)
            Case Is >= 3
                位置とサイズを変更(0, 0, -1, 0)
        End Select
    End Sub

    ''' <summary>
    ''' Zone 3 or more moves down, zone 2 grows the bottom edge with the top fixed, and zone 1 or
    ''' less shrinks the bottom.
    ''' </summary>
    Private Sub Button下矢印_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button下矢印.MouseDown
        Select Case CInt(e.Y / Me.Button下矢印.Height * 4)
            Case Is >= 3
                座標を更新(0, 1)
            Case 2
                位置とサイズを変更(0, 0, 0, 1)
            Case Is <= 1
                位置とサイズを変更(0, 0, 0, -1)
        End Select
    End Sub

    ''' <summary>
    ''' Zone 1 or less moves left, zone 2 grows the left edge, and 3 or more shrinks from the left.
    ''' </summary>
    Private Sub Button左矢印_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button左矢印.MouseDown
        Select Case CInt(e.X / Me.Button左矢印.Width * 4)
            Case Is >= 3
                位置とサイズを変更(-1, 0, 0, 0)
            Case 2
                位置とサイズを変更(1, 0, 0, 0)
            Case Is <= 1
                座標を更新(-1, 0)
        End Select
    End Sub

    ''' <summary>
    ''' Zone 3 or more moves right, zone 2 grows the right edge, and 1 or less shrinks it.
    ''' </summary>
    Private Sub Button右矢印_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button右矢印.MouseDown
        Select Case CInt(e.X / Me.Button右矢印.Width * 4)
            Case Is >= 3
                座標を更新(1, 0)
            Case 2
                位置とサイズを変更(0, 1, 0, 0)
            Case Is <= 1
                位置とサイズを変更(0, -1, 0, 0)
        End Select
    End Sub

    ''' <summary>
    ''' The Single copies are kept while they stay within 16 pixels of ViewerState, so fractional
    ''' parts carry over between clicks. A larger gap means the rectangle changed elsewhere, and the
    ''' copies are reloaded.
    ''' </summary>
    Private Sub 座標を更新(ByVal X軸 As Integer, ByVal Y軸 As Integer)
        名前を付けたパネルの管理()
        If Math.Abs(ViewerState.ZoomX - 現在の座標X保留) > 16 Or Math.Abs(ViewerState.ZoomY - 現在の座標Y保留) > 16 Or Math.Abs(ViewerState.PanX - 現在の幅保留) > 16 Or Math.Abs(ViewerState.PanY - 現在の高さ保留) > 16 Then
            現在の座標X保留 = ViewerState.ZoomX
            現在の座標Y保留 = ViewerState.ZoomY
            現在の幅保留 = ViewerState.PanX
            現在の高さ保留 = ViewerState.PanY
        End If

        If X軸 <> 0 Then 現在の座標X保留 += (X軸 * Me.M選択中のラジオボタン)
        If Y軸 <> 0 Then 現在の座標Y保留 += (Y軸 * Me.M選択中のラジオボタン)

        ' At least 100 pixels must stay inside the bounds. For example, with PanX 400 and step 8,
        ' X −298 (right edge 102) is allowed, but the next step to −306 is clamped to −300. The
        ' far limits are SelectedIndex−100 and PreviousIndex−100.
        If (現在の座標X保留 + ViewerState.PanX) < 100 Then
            現在の座標X保留 = (100 - ViewerState.PanX)
        End If
        If 現在の座標X保留 > (ViewerState.SelectedIndex - 100) Then 現在の座標X保留 = (ViewerState.SelectedIndex - 100)
        If (現在の座標Y保留 + ViewerState.PanY) < 100 Then
            現在の座標Y保留 = (100 - ViewerState.PanY)
        End If
        If 現在の座標Y保留 > (ViewerState.PreviousIndex - 100) Then 現在の座標Y保留 = (ViewerState.PreviousIndex - 100)

        ViewerState.ZoomX = Int(現在の座標X保留)
        ViewerState.ZoomY = Int(現在の座標Y保留)
        UpdateLabels()
        描画座標を移動中()
    End Sub

    ''' <summary>
    ''' Changes one edge by the step while keeping the aspect ratio LayoutColumns:LayoutRows,
    ''' re-centring the other axis. For example, with step 4, a 400×225 rectangle and a 16:9 layout,
    ''' growing the left edge gives 404×227.25, X minus 4 and Y minus 1.125. Bottom-edge changes
    ''' keep Y fixed.
    ''' </summary>
    Private Sub 位置とサイズを変更(ByVal 左端 As Integer, ByVal 右端 As Integer, ByVal 上端 As Integer, ByVal 下端 As Integer)
        名前を付けたパネルの管理()
        If Math.Abs(ViewerState.ZoomX - 現在の座標X保留) > 16 Or Math.Abs(ViewerState.ZoomY - 現在の座標Y保留) > 16 Or Math.Abs(ViewerState.PanX - 現在の幅保留) > 16 Or Math.Abs(ViewerState.PanY - 現在の高さ保留) > 16 Then
            現在の座標X保留 = ViewerState.ZoomX
            現在の座標Y保留 = ViewerState.ZoomY
            現在の幅保留 = ViewerState.PanX
            現在の高さ保留 = ViewerState.PanY
        End If
        Dim 新X, 新Y As Single
        Dim 新幅 As Single = 現在の幅保留
        Dim 新高さ As Single = 現在の高さ保留
        新X = 現在の座標X保留
        新Y = 現在の座標Y保留
        If 左端 > 0 Then
            新幅 += 左端 * Me.M選択中のラジオボタン
            新高さ = ViewerState.LayoutRows / ViewerState.LayoutColumns * 新幅
            新X -= 左端 * Me.M選択中のラジオボタン
            新Y -= (新高さ - 現在の高さ保留) / 2
        End If
        If 左端 < 0 Then
            新幅 += 左端 * Me.M選択中のラジオボタン
            新高さ = ViewerState.LayoutRows / ViewerState.LayoutColumns * 新幅
            新X -= 左端 * Me.M選択中のラジオボタン
            新Y -= (新高さ - 現在の高さ保留) / 2
        End If
        If 右端 > 0 Then
            新幅 += 右端 * Me.M選択中のラジオボタン
            新高さ = ViewerState.LayoutRows / ViewerState.LayoutColumns * 新幅
            新Y -= (新高さ - 現在の高さ保留) / 2
        End If
        If 右端 < 0 Then
            新幅 += 右端 * Me.M選択中のラジオボタン
            新高さ = ViewerState.LayoutRows / ViewerState.LayoutColumns * 新幅
            新Y -= (新高さ - 現在の高さ保留) / 2
        End If
        If 上端 > 0 Then
            新高さ += 上端 * Me.M選択中のラジオボタン
            新幅 = ViewerState.LayoutColumns / ViewerState.LayoutRows * 新高さ
            新Y -= 上端 * Me.M選択中のラジオボタン
            新X -= (新幅 - 現在の幅保留) / 2
        End If
        If 上端 < 0 Then
            新高さ += 上端 * Me.M選択中のラジオボタン
            新幅 = ViewerState.LayoutColumns / ViewerState.LayoutRows * 新高さ
            新Y -= 上端 * Me.M選択中のラジオボタン
            新X -= (新幅 - 現在の幅保留) / 2
        End If
        If 下端 > 0 Then
            新高さ += 下端 * Me.M選択中のラジオボタン
            新幅 = ViewerState.LayoutColumns / ViewerState.LayoutRows * 新高さ
            新X -= (新幅 - 現在の幅保留) / 2
            新Y = 現在の座標Y保留
        End If
        If 下端 < 0 Then
            新高さ += 下端 * Me.M選択中のラジオボタン
            新幅 = ViewerState.LayoutColumns / ViewerState.LayoutRows * 新高さ
            新X -= (新幅 - 現在の幅保留) / 2
            新Y = 現在の座標Y保留
        End If
        ' A size below BlinkRate or beyond any of the four bounds rejects the whole step without
        ' changing anything; an accepted position is then clamped so at least BlinkRate pixels
        ' stay on each side.
        If 新幅 < ViewerState.BlinkRate Then Exit Sub
        If 新高さ < ViewerState.BlinkRate Then Exit Sub
        If 新幅 > ViewerState.SelectedIndex Then Exit Sub
        If 新高さ > ViewerState.PreviousIndex Then Exit Sub
        If 新幅 > ViewerState.SearchEnd Then Exit Sub
        If 新高さ > ViewerState.ReplaceCount Then Exit Sub
        If 新X + 新幅 < ViewerState.BlinkRate Then 新X = ViewerState.BlinkRate - 新幅
        If 新Y + 新高さ < ViewerState.BlinkRate Then 新Y = ViewerState.BlinkRate - 新高さ
        If 新X > ViewerState.SearchEnd - ViewerState.BlinkRate Then 新X = ViewerState.SearchEnd - ViewerState.BlinkRate
        If 新Y > ViewerState.ReplaceCount - ViewerState.BlinkRate Then 新Y = ViewerState.ReplaceCount - ViewerState.BlinkRate
        現在の座標X保留 = 新X
        現在の座標Y保留 = 新Y
        現在の幅保留 = 新幅
        現在の高さ保留 = 新高さ
        ' Int truncates toward negative infinity, so −3.5 becomes −4, while the Single copies keep
        ' the fraction.
        ViewerState.ZoomX = Int(現在の座標X保留)
        ViewerState.ZoomY = Int(現在の座標Y保留)
        ViewerState.PanX = Int(現在の幅保留)
        ViewerState.PanY = Int(現在の高さ保留)
        UpdateLabels()
        描画座標を移動中()
    End Sub

    Private Sub Button上矢印_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button上矢印.Paint
    End Sub

    Private Sub Button下矢印_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button下矢印.Paint
    End Sub

    Private Sub Button左矢印_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button左矢印.Paint
    End Sub

    Private Sub Button右矢印_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Button右矢印.Paint
    End Sub

    ''' <summary>
    ''' CInt(x/width×4) is 2 or more from about three-eighths of the width, and that part raises the
    ''' alpha; the rest lowers it. The value is clamped to 5..100 percent, or 60 with looping
    ''' disabled; for example, 60 percent stores AlphaMax 153.
    ''' </summary>
    Private Sub Button濃く薄く_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button濃く薄く.MouseDown
        Dim 新しい濃さ As Integer = Me.濃さ
        Dim 位置 As Integer = CInt(e.X / Me.Button濃く薄く.Width * 4)
        If 位置 >= 2 Then
            新しい濃さ += Me.M選択中のラジオボタン
        ElseIf 位置 < 2 Then
            新しい濃さ -= Me.M選択中のラジオボタン
        End If
        If 新しい濃さ > 100 Then 新しい濃さ = 100
        If 新しい濃さ < 5 Then 新しい濃さ = 5
        If Not ViewerState.IsLoopingEnabled And 新しい濃さ > 60 Then 新しい濃さ = 60
        Me.濃さ = 新しい濃さ
        ViewerState.AlphaMax = CInt(Me.濃さ / 100 * 255)
        UpdateLabels()
        描画座標を移動中()
    End Sub

    ''' <summary>
    ''' The range end is inclusive: ZoomX 100 with PanX 400 shows as X  100～ 499 :W( 400). When
    ''' HistoryCursor is nonzero the bounds come from MainForm2 instead of the rectangle. The angle
    ''' is shown between −179 and 180, so 270 appears as −90.
    ''' </summary>
    Public Sub UpdateLabels()
        Me.Label100濃く薄く.Text = "透 : " & Me.濃さ & "%"
        Dim 角度 As Integer
        Me.Label座標表示.Text = "X " & 数値の書式(CInt(ViewerState.ZoomX)) & "～" & 数値の書式(CInt(ViewerState.ZoomX + ViewerState.PanX - 1)) & " :W(" & 数値の書式(CInt(ViewerState.PanX)) & ")" & vbCrLf & "Y " & 数値の書式(CInt(ViewerState.ZoomY)) & "～" & 数値の書式(CInt(ViewerState.ZoomY + ViewerState.PanY - 1)) & " :H(" & 数値の書式(CInt(ViewerState.PanY)) & ")"
        If ViewerState.HistoryCursor = 0 Then
            Me.Label100濃く薄く.Text = "透 : " & Me.濃さ & "%"
            Me.Label座標表示.Text = "X " & 数値の書式(CInt(ViewerState.ZoomX)) & "～" & 数値の書式(CInt(ViewerState.ZoomX + ViewerState.PanX - 1)) & " :W(" & 数値の書式(CInt(ViewerState.PanX)) & ")" & vbCrLf & "Y " & 数値の書式(CInt(ViewerState.ZoomY)) & "～" & 数値の書式(CInt(ViewerState.ZoomY + ViewerState.PanY - 1)) & " :H(" & 数値の書式(CInt(ViewerState.PanY)) & ")"
        Else
            Me.Label100濃く薄く.Text = "透 : " & Me.濃さ & "%"
            Me.Label座標表示.Text = "X " & 数値の書式(MainForm2.BoundsLeft) & "～" & 数値の書式(MainForm2.BoundsRight - 1) & " :W(" & 数値の書式(MainForm2.BoundsWidth) & ")" & vbCrLf & "Y " & 数値の書式(MainForm2.BoundsTop) & "～" & 数値の書式(MainForm2.BoundsBottom - 1) & " :H(" & 数値の書式(MainForm2.BoundsHeight) & ")"
        End If
        角度 = ViewerState.HistoryCursor
        If 角度 > 180 Then 角度 -= 360
        Me.Label角度.Text = "角 " & 角度 & "度"
    End Sub

    ''' <summary>
    ''' Reacts only to the button becoming checked, so one toggle of the pair makes one write and
    ''' one redraw.
    ''' </summary>
    Private Sub RadioButton不透明_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton不透明.CheckedChanged
        If Me.RadioButton不透明.Checked Then
            ViewerState.IsSettingsLocked = True
            描画座標を移動中()
        End If
    End Sub

    Private Sub RadioButton半透明_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton半透明.CheckedChanged
        If Me.RadioButton半透明.Checked Then
            ViewerState.IsSettingsLocked = False
            描画座標を移動中()
        End If
    End Sub

    ''' <summary>
    ''' Right-aligns to four characters: 7 gives three spaces then 7, and −12 gives a space then
    ''' −12. Values of −1000 or less, and 10000 or more, are returned unpadded.
    ''' </summary>
    Private Function 数値の書式(ByVal 値 As Integer) As String
        Dim s As String = "    " & 値.ToString()
        If 値 <= -1000 Then
            s = 値.ToString()
            Return s
        End If
        If 値 < 0 Then
            s = Strings.Right(s, 4)
        ElseIf 値 <= 9999 Then
            s = Strings.Right(s, 4)
        ElseIf 値 >= 10000 Then
            s = 値.ToString()
        End If
        Return s
    End Function

    ''' <summary>
    ''' Loads the stored rectangle for the first set flag in the order IsCursorWrapped,
    ''' IsPointerMoved, IsKeyDown, IsModifierDown, IsHistoryFull. It writes both ViewerState and the
    ''' Single copies, so the next step edit starts from that rectangle. Only the consumed flag is
    ''' cleared.
    ''' </summary>
    Private Sub 名前を付けたパネルの管理()
        If ViewerState.IsCursorWrapped Then
            ViewerState.ZoomX = ViewerState.SelectStartX
            ViewerState.ZoomY = ViewerState.SelectStartY
            ViewerState.PanX = ViewerState.DragEndX
            ViewerState.PanY = ViewerState.DragEndY
            現在の座標X保留 = ViewerState.SelectStartX
            現在の座標Y保留 = ViewerState.SelectStartY
            現在の幅保留 = ViewerState.DragEndX
            現在の高さ保留 = ViewerState.DragEndY
            ViewerState.IsCursorWrapped = False
        ElseIf ViewerState.IsPointerMoved Then
            ViewerState.ZoomX = ViewerState.SelectStartX
            ViewerState.ZoomY = ViewerState.SelectStartY
            ViewerState.PanX = ViewerState.DragEndX
            ViewerState.PanY = ViewerState.DragEndY
            現在の座標X保留 = ViewerState.SelectStartX
            現在の座標Y保留 = ViewerState.SelectStartY
            現在の幅保留 = ViewerState.DragEndX
            現在の高さ保留 = ViewerState.DragEndY
            ViewerState.IsPointerMoved = False
        ElseIf ViewerState.IsKeyDown Then
            現在の座標X保留 = ViewerState.ClipWidth
            現在の座標Y保留 = ViewerState.ClipHeight
            現在の幅保留 = ViewerState.PaddingLeft
            現在の高さ保留 = ViewerState.PaddingTop
            ViewerState.ZoomX = ViewerState.ClipWidth
            ViewerState.ZoomY = ViewerState.ClipHeight
            ViewerState.PanX = ViewerState.PaddingLeft
            ViewerState.PanY = ViewerState.PaddingTop
            ViewerState.IsKeyDown = False
        ElseIf ViewerState.IsModifierDown Then
            現在の座標X保留 = ViewerState.ViewportWidth
            現在の座標Y保留 = ViewerState.ViewportHeight
            現在の幅保留 = ViewerState.ClipX
            現在の高さ保留 = ViewerState.ClipY
            ViewerState.ZoomX = ViewerState.ViewportWidth
            ViewerState.ZoomY = ViewerState.ViewportHeight
            ViewerState.PanX = ViewerState.ClipX
            ViewerState.PanY = ViewerState.ClipY
            ViewerState.IsModifierDown = False
        ElseIf ViewerState.IsHistoryFull Then
            現在の座標X保留 = ViewerState.ZoomLevels(ViewerState.HistoryHead)
            現在の座標Y保留 = ViewerState.ZoomSteps(ViewerState.HistoryHead)
            現在の幅保留 = ViewerState.RecentIndices(ViewerState.HistoryHead)
            現在の高さ保留 = ViewerState.HistoryCounts(ViewerState.HistoryHead)
            ViewerState.ZoomX = ViewerState.ZoomLevels(ViewerState.HistoryHead)
            ViewerState.ZoomY = ViewerState.ZoomSteps(ViewerState.HistoryHead)
            ViewerState.PanX = ViewerState.RecentIndices(ViewerState.HistoryHead)
            ViewerState.PanY = ViewerState.HistoryCounts(ViewerState.HistoryHead)
            ViewerState.IsHistoryFull = False
        End If
        ' Runs every time, so the percent readout follows alpha changes made elsewhere; AlphaMax
        ' 200 gives 78.
        Me.濃さ = CInt(ViewerState.AlphaMax / 255 * 100)
    End Sub

    ''' <summary>
    ''' Adjusts AngleDelta by the step: clicks from about three-eighths of the width rightward add,
    ''' the left part subtracts.
    ''' </summary>
    Private Sub Button角度_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Button角度.MouseDown
        Dim 新しい角度 As Integer = MainForm2.AngleDelta
        Dim 位置 As Integer = CInt(e.X / Me.Button角度.Width * 4)
        If 位置 >= 2 Then
            新しい角度 += Me.M選択中のラジオボタン
        ElseIf 位置 < 2 Then
            新しい角度 -= Me.M選択中のラジオボタン
        End If
        ViewerState.PageSize = 1
        MainForm2.AngleDelta = 新しい角度
        ' Mod binds tighter than subtraction, so the offset (BaseAngle+PageOffset) is reduced
        ' modulo 360 first; adding 1080 keeps it non-negative for sums down to −1080. For example,
        ' AngleDelta 10 with BaseAngle 30 and PageOffset 0 gives 10 − 30 = −20.
        ViewerState.HistoryCursor = MainForm2.AngleDelta - (MainForm2.BaseAngle + ViewerState.PageOffset + 360 + 360 + 360) Mod 360
        描画座標を移動中()
        UpdateLabels()
    End Sub
End Class
