' Edits four keyframe tables held in MotionData: position, scale, rotation and transparency. Each
' table is drawn by hand in its own PictureBox, with NumericUpDown inputs for the selected row. A
' mouse-down records the click point and repaints at once. That paint decides whether the click
' hit the add or delete half of the row after the last key. Mouse-up then either resizes the key
' array or selects the row under the pointer and loads its values into the inputs. Input edits
' write straight into the selected key, then 数値変更PictureBox passes the group and row to MainForm.
' The two Recalculate methods turn per-key durations into running totals and place each scale,
' rotation and transparency key on the position timeline.
Option Strict Off
Option Explicit On
''' <summary>
''' Keeps no key data of its own. Everything it edits lives in the shared MotionData arrays, and it
''' drives My.Forms.MainForm for selection, canvas refresh, playback and the file dialogs.
''' </summary>
Public Class MotionEditorForm
    Public DefaultValues() As Short = New Short() {0, 10, 100, 10, 90, 90, 0, 90, 50, 50}
    ''' <summary>
    ''' Set True around code that assigns input values, so each ValueChanged handler returns before
    ''' writing that value back into MotionData or redrawing. It must go back to False afterwards,
    ''' or every later user edit is dropped.
    ''' </summary>
    Dim 数値変更中 As Boolean = False
    ''' <summary>
    ''' Index of the selected key in MotionData.PositionKeys. The position inputs, the cyan
    ''' highlight band and MainForm.SelectedIndex all follow it.
    ''' </summary>
    Dim 位置クリック上 As Integer = 0
    ''' <summary>
    ''' Index of the key drawn in the first data row of the position grid, that is, its scroll
    ''' offset. The wheel and drag handlers keep it between 0 and PositionKeys.Length - 1.
    ''' </summary>
    Dim 位置ロー4 As Integer = 0
    ''' <summary>
    ''' Drag anchor set on mouse-down: the press Y plus the pixel height of the current offset. A
    ''' drag therefore continues from the current scroll position instead of jumping back to key 0.
    ''' </summary>
    Dim 位置Y As Integer = 0
    ''' <summary>
    ''' The 拡大, 回転 and 透明 triples below play the same three roles for the scale, rotation and
    ''' transparency grids. Each triple is touched only by its own grid's handlers.
    ''' </summary>
    Dim 拡大クリック上 As Integer = 0
    Dim 拡大ロー4 As Integer = 0
    Dim 拡大Y As Integer = 0
    Dim 回転クリック上 As Integer = 0
    Dim 回転ロー4 As Integer = 0
    Dim 回転Y As Integer = 0
    Dim 透明クリック上 As Integer = 0
    Dim 透明ロー4 As Integer = 0
    Dim 透明Y As Integer = 0
    ''' <summary>
    ''' Last mouse-down point, shared by all four grids. The paint pass tests it against the
    ''' add/delete cell, and mouse-up compares it with the release point to tell a click from a
    ''' drag.
    ''' </summary>
    Dim クリックX As Integer
    Dim クリックY As Integer
    ''' <summary>
    ''' Mirrors RotationFractionCheckBox. When True, the rotation grid shows each total angle as
    ''' degrees 0 to 359 plus whole turns, instead of the raw sum.
    ''' </summary>
    Dim 角度表示端数 As Boolean = False
    ''' <summary>
    ''' 追加 and 削除 are set only inside the four Paint handlers, and every paint clears both first.
    ''' They are armed when the stored click lies on the left or right half of the add/delete cell.
    ''' Mouse-up reads them to choose between resizing the array and selecting a row.
    ''' </summary>
    Dim 追加 As Boolean
    Dim 削除 As Boolean
    ''' <summary>
    ''' While True, the paint pass ignores the stored click for add/delete. Mouse-down sets it
    ''' False. The wheel, or a move with no button over the position grid, sets it True, so a stale
    ''' click point cannot re-arm add/delete.
    ''' </summary>
    Dim 角度表示濃淡 As Boolean
    ''' <summary>
    ''' Public one-shot flag: when it is set, the next tab change skips the focus move and clears
    ''' the flag.
    ''' </summary>
    Public _skipNextTabChange As Boolean = False
    ''' <summary>
    ''' Starts True and is cleared as the last step of Load. While it is True, the input
    ''' ValueChanged handlers return at once, so filling inputs during load writes nothing into
    ''' MotionData or MainForm.
    ''' </summary>
    Dim 初期化完了 As Boolean = True
    ''' <summary>
    ''' Percentage that 画像サイズ計算 starts from before it limits the image to the screen.
    ''' </summary>
    Dim ビュー画像サイズ比率 As Single

    ''' <summary>
    ''' Closing becomes minimizing whenever MainForm.IsActive is False, so this form stays alive.
    ''' When IsActive is True the close goes ahead.
    ''' </summary>
    Private Sub Form数値_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If My.Forms.MainForm.IsActive = False Then
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. The ratio input, the trajectory list and the inputs are all filled while
    ''' 初期化完了 is still True, so none of those assignments write back. Only after MainForm is shown
    ''' is the flag cleared, and from then on user edits flow into the data.
    ''' </summary>
    Private Sub Form数値_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Uses the icon associated with the running executable.
        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        ' Assigned while loading, so ImageDesktopRatioInput_ValueChanged returns early and does
        ' not store the same value again.
        ImageDesktopRatioInput.Value = DisplaySettings.ImageDesktopRatio

        フォント倍率計算()
        MotionData.Tracker.FormViewer軌跡リスト再表示()
        軌該データ再表示()
        ' MainForm is shown from here, only after this form's grids and inputs hold the selected
        ' keys.
        My.Forms.MainForm.Show()
        初期化完了 = False
    End Sub

    ''' <summary>
    ''' Rebuilds all four key arrays from two literal tables. a1 is read as triples (PositionX,
    ''' StartFrame, EndFrame) and a2 as pairs (ValueX, second value). Each scan stops at the first
    ''' entry whose leading value is negative. Each array ends up exactly as long as the number of
    ''' entries read, 12 for both tables, because ReDim Preserve runs once per entry and the last
    ''' call fixes the final size even if the array was longer before.
    ''' </summary>
    Friend Sub 軌該データ設定()
        Dim a1 As Integer() = New Integer() {0, 0, 0, 1000, 100, 100, 2000, 50, 50, 3000, 10, 100, 4000, 70, 100, 5000, 10, 10, 0, 0, 0, 1000, 100, 100, 2000, 50, 50, 3000, 10, 100, 4000, 70, 100, 5000, 10, 10, -1, -1, -1}
        Dim a2 As Integer() = New Integer() {0, 0, 1000, 100, 2000, 50, 3000, 10, 4000, 70, 5000, 10, 0, 0, 1000, 100, 2000, 50, 3000, 10, 4000, 70, 5000, 10, -1, -1, -1}
        Dim line As String = ""
        Dim i1 As Integer = 0
        Dim i2 As Integer
        Dim ii1 As Integer
        Dim ii2 As Integer
        Dim ii3 As Integer
        ' Step 3 visits triple starts 0, 3, up to 36. Index 36 holds -1, so the loop leaves before
        ' i2 + 2 can run past the array; the bound 100 is never reached with this table.
        For i2 = 0 To 100 Step 3
            ii1 = a1(i2)
            If ii1 < 0 Then Exit For
            ii2 = a1(i2 + 1)
            ii3 = a1(i2 + 2)
            ' Grows the array to i1 + 1 elements and keeps the keys already written.
            ReDim Preserve MotionData.PositionKeys(i1)
            With MotionData.PositionKeys(i1)
                .PositionX = ii1
                .StartFrame = ii2
                .EndFrame = ii3
            End With
            line = line & Jushd3(i1, ii1, ii2, ii3) & vbCrLf
            i1 = i1 + 1
        Next
        ' The output index restarts for each array, and i2 restarts with each For, so the scale,
        ' rotation and transparency passes all read the same a2 pairs.
        i1 = 0
        For i2 = 0 To 100 Step 2
            ii1 = a2(i2)
            If ii1 < 0 Then Exit For
            ii2 = a2(i2 + 1)
            ReDim Preserve MotionData.ScaleKeys(i1)
            With MotionData.ScaleKeys(i1)
                .ValueX = ii1
                .KeyStart = ii2
            End With
            i1 = i1 + 1
        Next i2

        i1 = 0
        For i2 = 0 To 100 Step 2
            ii1 = a2(i2)
            If ii1 < 0 Then Exit For
            ' Rotation scales the pair's second value by 720/100: 100 becomes 720, 50 becomes 360,
            ' 10 becomes 72 and 70 becomes 504. Any source value above 150 would exceed 1080 and
            ' is capped at 1080.
            ii2 = CInt(a2(i2 + 1) * 720 / 100)
            If ii2 > 1080 Then ii2 = 1080
            ReDim Preserve MotionData.RotateKeys(i1)
            With MotionData.RotateKeys(i1)
                .ValueX = ii1
                .KeyEnd = ii2
            End With
            i1 = i1 + 1
        Next i2

        i1 = 0
        For i2 = 0 To 100 Step 2
            ii1 = a2(i2)
            If ii1 < 0 Then Exit For
            ii2 = a2(i2 + 1)
            ' Transparency steps are kept within 1 to 100, and zero or negative values become 5.
            ' The table's first pair (0, 0) therefore stores Step = 5 rather than 0.
            If ii2 <= 0 Then ii2 = 5
            If ii2 > 100 Then ii2 = 100
            ReDim Preserve MotionData.AlphaKeys(i1)
            With MotionData.AlphaKeys(i1)
                .ValueX = ii1
                .Step = ii2
            End With
            i1 = i1 + 1
        Next i2
    End Sub

    ''' <summary>
    ''' Measures a filled square glyph at size 80 on a scratch 96×96 bitmap. It stores the fixed
    ''' reference width divided by the measured width in AppState.FontScale. A measured width below
    ''' the reference gives a scale above 1; for example, 150 gives about 1.042.
    ''' </summary>
    Private Sub フォント倍率計算()
        Dim 文字サイズ As SizeF
        Dim bmp As Bitmap = New Bitmap(96, 96)
        Dim 基準幅 As Single
        Dim 測定幅 As Single
        Dim gr As Graphics = Graphics.FromImage(bmp)
        文字サイズ = gr.MeasureString("■", New Font(" ", 80))
        基準幅 = 156.3542F
        測定幅 = 文字サイズ.Width
        AppState.FontScale = 基準幅 / 測定幅
    End Sub

    ''' <summary>
    ''' Loads each group's inputs from that group's selected key. A NumericUpDown throws when given
    ''' a value outside Minimum..Maximum. The frame and percent inputs are therefore wrapped: on
    ''' failure, both the input and the stored key are reset to one fallback (50, or 0 for
    ''' rotation), so data and display agree. The time and wait assignments sit outside these Try
    ''' blocks.
    ''' </summary>
    Private Sub 軌該データ再表示()
        Dim i2 As Integer

        i2 = 位置クリック上
        ' PositionX feeds the time input and PositionY the wait input. StartFrame and EndFrame
        ' below feed the X and Y inputs.
        Me.PositionTimeInput.Value = MotionData.PositionKeys(i2).PositionX
        Me.PositionWaitInput.Value = MotionData.PositionKeys(i2).PositionY

        Try
            Me.PositionXInput.Value = MotionData.PositionKeys(i2).StartFrame
            Me.PositionYInput.Value = MotionData.PositionKeys(i2).EndFrame
        Catch ex As Exception
            Me.PositionXInput.Value = 50
            Me.PositionYInput.Value = 50
            MotionData.PositionKeys(i2).StartFrame = 50
            MotionData.PositionKeys(i2).EndFrame = 50
        End Try

        i2 = 拡大クリック上
        Me.ScaleTimeInput.Value = MotionData.ScaleKeys(i2).ValueX
        Me.ScaleWaitInput.Value = MotionData.ScaleKeys(i2).ValueY
        Try
            Me.ScalePercentInput.Value = MotionData.ScaleKeys(i2).KeyStart
        Catch ex As Exception
            Me.ScalePercentInput.Value = 50
            MotionData.ScaleKeys(i2).KeyStart = 50
        End Try

        i2 = 回転クリック上
        Me.RotationTimeInput.Value = MotionData.RotateKeys(i2).ValueX
        Me.RotationWaitInput.Value = MotionData.RotateKeys(i2).ValueY

        Try
            Me.RotationPercentInput.Value = MotionData.RotateKeys(i2).KeyEnd
        Catch ex As Exception
            Me.RotationPercentInput.Value = 0
            MotionData.RotateKeys(i2).KeyEnd = 0
        End Try

        i2 = 透明クリック上
        Me.TransparencyTimeInput.Value = MotionData.AlphaKeys(i2).ValueX
        Me.TransparencyWaitInput.Value = MotionData.AlphaKeys(i2).ValueY

        Try
            Me.TransparencyPercentInput.Value = MotionData.AlphaKeys(i2).Step
        Catch ex As Exception
            Me.TransparencyPercentInput.Value = 50
            MotionData.AlphaKeys(i2).Step = 50
        End Try

    End Sub

    ''' <summary>
    ''' Right-aligns four values in fields 2, 5, 3 and 3 characters wide, padding on the left and
    ''' keeping the rightmost characters. Jushd3(1, 1000, 100, 100) gives " 1  1000 100,100". A
    ''' value longer than its field loses its leading characters: 12345 in a 3-wide field shows as
    ''' 345.
    ''' </summary>
    Private Function Jushd3(v1 As Object, v2 As Object, v3 As Object, v4 As Object) As String
        Dim r1 As String = ""
        r1 = Strings.Right("  " & v1, 2) & " " & Strings.Right("    " & v2, 5) & " " & Strings.Right("   " & v3, 3) & "," & Strings.Right("  " & v4, 3)
        Return r1
    End Function

    ''' <summary>
    ''' Both guards come first, so nothing is written during load or while code fills the inputs.
    ''' Otherwise the selected key's PositionX takes the input value, then the trajectory list,
    ''' MainForm and this grid redraw.
    ''' </summary>
    Private Sub PositionTimeInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PositionTimeInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        ' Convert.ToInt32 rounds a Decimal to the nearest integer, and halves go to the even
        ' neighbour, so 2.5 would be stored as 2.
        MotionData.PositionKeys(位置クリック上).PositionX = System.Convert.ToInt32(Me.PositionTimeInput.Value)

        MotionData.Tracker.FormViewer軌跡リスト再表示()

        数値変更PictureBox(1)
        PositionPictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' Frame edits skip the trajectory list redraw that time and wait edits trigger, and go
    ''' straight to MainForm and the grid.
    ''' </summary>
    Private Sub PositionXInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PositionXInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.PositionKeys(位置クリック上).StartFrame = System.Convert.ToInt32(Me.PositionXInput.Value)
        数値変更PictureBox(1)
        PositionPictureBox.Refresh()
    End Sub

    Private Sub PositionYInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PositionYInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.PositionKeys(位置クリック上).EndFrame = System.Convert.ToInt32(Me.PositionYInput.Value)

        数値変更PictureBox(1)
        PositionPictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' The wait input writes PositionY, the stop time after this key's move.
    ''' </summary>
    Private Sub PositionWaitInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PositionWaitInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.PositionKeys(位置クリック上).PositionY = System.Convert.ToInt32(Me.PositionWaitInput.Value)
        MotionData.Tracker.FormViewer軌跡リスト再表示()
        数値変更PictureBox(1)
        PositionPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' The scale handlers follow the position pattern, acting on ScaleKeys(拡大クリック上) and telling
    ''' MainForm group 2.
    ''' </summary>
    Private Sub ScaleTimeInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScaleTimeInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.ScaleKeys(拡大クリック上).ValueX = System.Convert.ToInt32(Me.ScaleTimeInput.Value)
        MotionData.Tracker.FormViewer軌跡リスト再表示()
        数値変更PictureBox(2)
        ScalePictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps the scale percent at 1 or more: any value of 1 or less becomes 1, so 0 becomes 1. The
    ''' corrective assignment is wrapped in 数値変更中, so the nested ValueChanged it raises returns at
    ''' once instead of re-entering. KeyStart is then read back from the input, so it always matches
    ''' what is shown.
    ''' </summary>
    Private Sub ScalePercentInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScalePercentInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        Dim 値 As Integer = System.Convert.ToInt32(Me.ScalePercentInput.Value)
        If 値 <= 1 Then
            値 = 1
            数値変更中 = True
            Me.ScalePercentInput.Value = 値
            数値変更中 = False
        End If
        MotionData.ScaleKeys(拡大クリック上).KeyStart = System.Convert.ToInt32(Me.ScalePercentInput.Value)
        数値変更PictureBox(2)
        ScalePictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' The wait input writes ValueY, the stop time after this scale change.
    ''' </summary>
    Private Sub ScaleWaitInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScaleWaitInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.ScaleKeys(拡大クリック上).ValueY = System.Convert.ToInt32(Me.ScaleWaitInput.Value)
        MotionData.Tracker.FormViewer軌跡リスト再表示()
        数値変更PictureBox(2)
        ScalePictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Dragging with a button held scrolls the grid. The new offset is how far the pointer has
    ''' moved up from 位置Y, in sixths of the box height, floored by Int. With height 120 and a press
    ''' at y = 60 on offset 0, moving to y = 20 gives 40 / 120 × 6 = 2, so key 2 becomes the top
    ''' row. Moving below the anchor gives a negative value, which the range check rejects.
    ''' </summary>
    Private Sub PositionPictureBox_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PositionPictureBox.MouseMove
        Dim pointerX As Integer
        Dim pointerY As Integer
        ' A move with no button marks the stored click as stale, so the next paint will not arm
        ' add/delete. Only the position grid does this on plain moves.
        If eventArgs.Button = System.Windows.Forms.MouseButtons.None Then
            角度表示濃淡 = True
            Exit Sub
        End If
        pointerX = eventArgs.X
        pointerY = eventArgs.Y

        Dim ix1 As Integer = Int(-(pointerY - 位置Y) / Me.PositionPictureBox.Height * 6)
        If ix1 <> 位置ロー4 Then
            ' Offsets outside 0..Length - 1 are ignored, so dragging past either end just stops
            ' scrolling.
            If 0 <= ix1 And ix1 <= MotionData.PositionKeys.Length - 1 Then
                位置ロー4 = ix1
                Me.PositionPictureBox.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a header row, then up to five key rows 18 pixels apart starting at key 位置ロー4. If the
    ''' key list ends within those rows, it also draws the add/delete row. Column positions are
    ''' multiples of one character width: the width of "0000" divided by 4, plus 1. This paint also
    ''' arms add or delete, which is why MouseDown forces a synchronous Refresh before MouseUp reads
    ''' the flags.
    ''' </summary>
    Private Sub PositionPictureBox_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles PositionPictureBox.Paint
        Dim width As Single
        Dim mihon As Font
        Dim myGraphics As Graphics
        Dim mySize As SizeF
        追加 = False : 削除 = False
        mihon = New System.Drawing.Font("ＭＳ 明朝", 12)
        myGraphics = eventArgs.Graphics
        mySize = myGraphics.MeasureString("0000", mihon)
        width = mySize.Width / 4 + 1

        Dim line As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim s1 As String
        ' Highlight band y = (selected − offset + 1) × 18, where the +1 skips the header. Selected
        ' key 3 with offset 2 lands at 36, the second data row. A result of 0 means the selected
        ' key is just above the view and would cover the header, so it is not drawn. Other
        ' off-view keys land outside the five data rows.
        Dim ix1 As Integer = (位置クリック上 - 位置ロー4 + 1) * 18

        If ix1 <> 0 Then myGraphics.FillRectangle(Brushes.LightCyan, 0, ix1, Me.PositionPictureBox.Width, 18)
        ' c1 to c5 are column starts measured in character widths. This grid uses 15 and 24 for
        ' the middle columns, while the other three grids use 14 and 25.
        Dim c1 As Integer = 0
        Dim c2 As Integer = 3
        Dim c3 As Integer = 15
        Dim c4 As Integer = 24
        Dim c5 As Integer = 36
        line = 0
        x1 = CInt(width * c1) : y1 = line
        s1 = "No" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
        x1 = CInt(width * c2) : y1 = line
        s1 = "時間ms(総時間)" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
        x1 = CInt(width * c3) : y1 = line
        s1 = " x% , y%" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
        x1 = CInt(width * c4) : y1 = line
        s1 = "停止ms(総時間)" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
        x1 = CInt(width * c5) : y1 = line
        s1 = "移動開始　移動終了　停止終了"
        myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

        ' Five data rows at y = 18, 36, 54, 72 and 90; index is the key shown on each.
        For i11 As Integer = 0 To 4
            x1 = 0 : y1 = (i11 + 1) * 18
            Dim index As Integer = i11 + 位置ロー4
            If index <= MotionData.PositionKeys.Length - 1 Then

                x1 = CInt(width * c1)
                s1 = Strings.Right("  " & index, 2)
                ' Key 0 gets a fixed marker instead of its number.
                If index = 0 Then s1 = "始"
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                x1 = CInt(width * c2)
                With MotionData.PositionKeys(index)
                    ' Each duration column shows the key's own value with a plus sign, followed by
                    ' its running total in brackets, each cut to 5 characters. The totals, Length
                    ' here and Time in the wait column, come from RecalculatePositionTiming or
                    ' RecalculateScaleTiming, not from this paint.
                    s1 = Strings.Right("    +" & .PositionX, 5) & " (" & Strings.Right("    " & .Length, 5) & ")"
                    Call drawline(myGraphics, x1)
                    myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                    x1 = CInt(width * c3)
                    s1 = Strings.Right("   " & .StartFrame, 3) & " ," & Strings.Right("   " & .EndFrame, 3)
                    Call drawline(myGraphics, x1)
                    myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                    x1 = CInt(width * c4)
                    s1 = Strings.Right("    +" & .PositionY, 5) & " (" & Strings.Right("    " & .Time, 5) & ")"
                    Call drawline(myGraphics, x1)
                    myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                    ' The last column shows this key's interval. It starts one past the previous
                    ' key's Time (0 for key 0), runs to its Length (end of move) and then to its
                    ' Time (end of stop). With durations 0 and 1000 and no waits, key 1 shows 1 ～
                    ' 1000 ～ 1000.
                    Dim st As Integer = 0
                    If index >= 1 Then
                        st = MotionData.PositionKeys(index - 1).Time + 1
                    End If
                    Dim s2 As Integer = MotionData.PositionKeys(index).Length
                    Dim s3 As Integer = MotionData.PositionKeys(index).Time

                    x1 = CInt(width * c5)
                    ' Each number is right-aligned in 6 characters between the separators.
                    s1 = Strings.Right("     " & st, 6) & " ～ " & Strings.Right("     " & s2, 6) & " ～ " & Strings.Right("     " & s3, 6)
                    Call drawline(myGraphics, x1)
                    myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                End With

            ElseIf index = MotionData.PositionKeys.Length Then
                ' Only a fresh click counts here. The cell spans columns c2 to c3, and the click's
                ' Y must lie strictly inside the row band. The left half arms 追加 and is tinted
                ' blue; the right half arms 削除 and is tinted pink. With a character width of 10
                ' the cell runs from 30 to 150 with its midpoint at 90, so a click at x = 80 arms
                ' add and tints 30 to 90.
                If 角度表示濃淡 = False Then
                    Dim xx1 As Single = width * c2
                    Dim xx2 As Single = width * c3
                    Dim xx3 As Single = (xx2 - xx1) / 2
                    If (xx1 <= クリックX And クリックX <= xx2) AndAlso (y1 < クリックY And クリックY < y1 + 18) Then
                        If (xx1 + xx2) / 2 > クリックX Then
                            追加 = True
                        Else
                            削除 = True
                        End If
                        If 追加 Then
                            myGraphics.FillRectangle(Brushes.LightBlue, xx1, y1, xx3, 18)
                        ElseIf 削除 Then
                            myGraphics.FillRectangle(Brushes.LightPink, xx1 + xx3, y1, xx3, 18)
                        End If
                    End If
                End If

                ' x1 is still 0 from the start of this iteration, so the end marker sits in the
                ' first column.
                s1 = "終" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                x1 = CInt(width * c2)
                s1 = "　追加 / 削除" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                Call drawline(myGraphics, x1)
            End If
        Next
        mihon.Dispose()

    End Sub

    ''' <summary>
    ''' Late-bound call, allowed by Option Strict Off, that passes the Object arguments to
    ''' Graphics.DrawLine. It draws a light-gray vertical separator at x1 from y = 0 to y = 100.
    ''' </summary>
    Private Sub drawline(myGraphics As Object, x1 As Object)
        With myGraphics
            .drawline(System.Drawing.Pens.LightGray, x1, 0, x1, 100)
        End With
    End Sub

    ''' <summary>
    ''' Records the press for three later steps: the drag anchor for MouseMove, the click point for
    ''' the paint pass and MouseUp, and the fresh-click flag. With offset 2 and height 120 the
    ''' anchor is y + Int(2 / 6 × 120) = y + 40, so a move at the press point still computes offset
    ''' 2.
    ''' </summary>
    Private Sub PositionPictureBox_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PositionPictureBox.MouseDown
        位置Y = eventArgs.Y + Int((位置ロー4 - 0) / 6 * Me.PositionPictureBox.Height)
        クリックX = eventArgs.X
        クリックY = eventArgs.Y
        角度表示濃淡 = False
        ' Refresh paints synchronously, so 追加 and 削除 are already decided when MouseUp runs.
        PositionPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' If the paint pass armed add or delete, the key array is resized after a Yes/No prompt.
    ''' Otherwise a release within 2 pixels of the press on both axes counts as a click and selects
    ''' the row under it. Answering No leaves the method before any redraw, and the flags stay set
    ''' until the next paint clears them.
    ''' </summary>
    Private Sub PositionPictureBox_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PositionPictureBox.MouseUp
        Dim XX As Integer
        Dim YY As Integer
        Dim X As Integer
        Dim clickX As Double
        Dim clickX_Index As Integer
        If 追加 Or 削除 Then
            If 追加 Then
                If MsgBox("最下部に1行追加しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                ' Add grows the array by one and fills the new last key from the previous last
                ' key. It then sets the duration to 100 and the wait to 0; the key's other fields
                ' come from that previous key.
                X = MotionData.PositionKeys.Length - 1 + 1
                ReDim Preserve MotionData.PositionKeys(X)
                MotionData.PositionKeys(X) = MotionData.PositionKeys(X - 1)
                MotionData.PositionKeys(X).PositionX = 100
                MotionData.PositionKeys(X).PositionY = 0
            ElseIf 削除 Then
                ' Delete removes the last key and needs at least three keys. With Length 3, X is 1
                ' and the array shrinks to two keys. With two keys nothing is removed and no
                ' prompt appears. The selection is pulled back if it pointed past the new end.
                X = MotionData.PositionKeys.Length - 1 - 1
                If X >= 1 Then
                    If MsgBox("最下部を1行削除しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                    ReDim Preserve MotionData.PositionKeys(X)
                    If 位置クリック上 > X Then 位置クリック上 = X
                End If
            End If
            ' MainForm is pointed at the last index and the list and grid redraw on every
            ' add/delete path, including a delete that removed nothing.
            My.Forms.MainForm.SelectedIndex = MotionData.PositionKeys.Length - 1
            MotionData.Tracker.FormViewer軌跡リスト再表示()
            PositionPictureBox.Refresh()
        Else

            XX = eventArgs.X
            YY = eventArgs.Y
            ' Abs below 3 on both axes separates a click from a drag.
            If System.Math.Abs(クリックX - XX) < 3 And System.Math.Abs(クリックY - YY) < 3 Then
                ' Band = Int(YY / Height × 6). Band 0 is the header, so key = band + offset − 1.
                ' With height 120 and offset 2, YY = 50 gives band 2 and key 3. The range check
                ' below rejects keys past the end, including the add/delete row.
                clickX = Int(YY / Me.PositionPictureBox.Height * 6) + 位置ロー4 - 1
                clickX_Index = Int(YY / Me.PositionPictureBox.Height * 6)
                If clickX_Index >= 1 Then
                    If clickX >= 0 And clickX <= MotionData.PositionKeys.Length - 1 Then
                        If 位置クリック上 <> clickX Then
                            位置クリック上 = CInt(clickX)
                        End If
                        PositionPictureBox.Refresh()
                        数値変更中 = True
                        PositionTimeInput.Value = MotionData.PositionKeys(位置クリック上).PositionX
                        PositionXInput.Value = MotionData.PositionKeys(位置クリック上).StartFrame
                        PositionYInput.Value = MotionData.PositionKeys(位置クリック上).EndFrame
                        PositionWaitInput.Value = MotionData.PositionKeys(位置クリック上).PositionY
                        数値変更中 = False
                        ' Selecting key 0 disables its duration input; selecting any other key
                        ' enables it again.
                        If 位置クリック上 = 0 Then
                            PositionTimeInput.Enabled = False
                        Else
                            PositionTimeInput.Enabled = True
                        End If
                    End If
                End If
            End If
            数値変更PictureBox(1)
            ' MainForm is updated even when the click hit no row. Focus returns to the grid so the
            ' wheel keeps scrolling it.
            PositionPictureBox.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Recomputes running totals for all four key arrays, then places each scale, rotation and
    ''' transparency key on the position timeline. Position keys are summed first, because every
    ''' later pass compares against their Length and Time. For each other key, the end of its change
    ''' (Padding) sets KeyCount, IsEnabled and IsLinear, and the end of its stop (KeyTime) sets
    ''' Easing, IsLocked and IsHidden. MainForm then supplies StartValue, EndValue, Speed and Weight
    ''' for each key.
    ''' </summary>
    Public Sub RecalculatePositionTiming()
        Dim i3 As Integer
        Dim start As Integer
        Dim running As Integer
        Dim 拡大開始値 As Integer
        Dim 拡大速度 As Integer
        Dim 拡大終了値 As Integer
        Dim 拡大重み As Integer
        Dim 回転開始値 As Integer
        Dim 回転速度 As Integer
        Dim 回転終了値 As Integer
        Dim 回転重み As Integer
        Dim 透明開始値 As Integer
        Dim 透明速度 As Integer
        Dim 透明終了値 As Integer
        Dim 透明重み As Integer

        ' The screen size is copied into AppState each time the timing is recomputed.
        Dim デスクトップ As Rectangle = My.Computer.Screen.Bounds
        AppState.ScreenWidth = デスクトップ.Width
        AppState.ScreenHeight = デスクトップ.Height
        start = 0

        ' Length is the running total after this key's move, and Time the total after its stop.
        ' Durations 0, 1000, 2000 with waits 0, 0, 500 give Length 0, 1000, 3000 and Time 0, 1000,
        ' 3500.
        For i1 As Integer = 0 To MotionData.PositionKeys.Length - 1
            start = start + MotionData.PositionKeys(i1).PositionX
            MotionData.PositionKeys(i1).Length = start

            start = start + MotionData.PositionKeys(i1).PositionY
            MotionData.PositionKeys(i1).Time = start
        Next

        '拡大
        start = 0
        For i1 As Integer = 0 To MotionData.ScaleKeys.Length - 1

            ' Padding is the total time at which this scale key's change ends, and KeyTime the
            ' time at which its stop ends. running keeps the first value for the move test below.
            start = start + MotionData.ScaleKeys(i1).ValueX
            MotionData.ScaleKeys(i1).Padding = start

            running = start

            start = start + MotionData.ScaleKeys(i1).ValueY
            MotionData.ScaleKeys(i1).KeyTime = start

            ' Each i3 is one position segment. It runs from the end of key i3's stop (X2index) to
            ' the end of key i3+1's move (x3index), then to the end of key i3+1's stop (y3index).
            ' The last segment has no next key, so both ends collapse to the overall end, and only
            ' the past-the-end test can match there.
            For i3 = 0 To MotionData.PositionKeys.Length - 1
                ' X1index, the last position key's Time, is the end of the whole position path.
                Dim X1index As Integer = MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).Time
                Dim X2index As Integer = MotionData.PositionKeys(i3 + 0).Time

                Dim x3index As Integer
                Dim y3index As Integer
                If i3 <= MotionData.PositionKeys.Length - 2 Then  '終端検査
                    x3index = MotionData.PositionKeys(i3 + 1).Length
                    y3index = MotionData.PositionKeys(i3 + 1).Time
                Else
                    x3index = X1index
                    y3index = X1index
                End If
                With MotionData.ScaleKeys(i1)
                    ' A zero total puts the key at the very start. Inside (X2index, x3index] it
                    ' falls during position key i3+1's move: KeyCount = i3+1, IsEnabled False.
                    ' Inside (x3index, y3index] it falls during that key's stop: IsEnabled True.
                    ' Beyond X1index it is past the whole path. With the totals above, 1200 lands
                    ' at i3 = 1, giving KeyCount 2; 3200 gives KeyCount 2 with IsEnabled; 4000
                    ' gives KeyCount 2 with IsLinear. If no test matches, the fields keep earlier
                    ' values.
                    If running = 0 Then
                        .IsLinear = True
                        .KeyCount = 0
                        .IsEnabled = False
                    ElseIf X2index < running And running <= x3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = False
                        .IsLinear = False
                    ElseIf x3index < running And running <= y3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = True
                        .IsLinear = False
                    ElseIf X1index < running Then
                        .KeyCount = MotionData.PositionKeys.Length - 1
                        .IsEnabled = True
                        .IsLinear = True
                    End If
                    ' The same tests on the stop total set Easing, IsLocked and IsHidden. A zero
                    ' total sets i3 to 10000, which is past the loop's end, so no more segments
                    ' are scanned for this key.
                    If start = 0 Then
                        .IsHidden = True
                        .Easing = 0
                        .IsLocked = False
                        i3 = 10000
                    ElseIf X2index < start And start <= x3index Then
                        .Easing = i3 + 1
                        .IsLocked = False
                        .IsHidden = False
                    ElseIf x3index < start And start <= y3index Then
                        .Easing = i3 + 1
                        .IsLocked = True
                        .IsHidden = False
                    ElseIf X1index < start Then
                        .Easing = MotionData.PositionKeys.Length - 1
                        .IsLocked = True
                        .IsHidden = True
                    End If
                End With
            Next
        Next
        ' MainForm computes the remaining values for group 2, the same scale number that
        ' 数値変更PictureBox passes as ActiveGroup. Whatever the four locals hold after the two calls
        ' is stored on the key.
        For i3 = 0 To MotionData.ScaleKeys.Length - 1
            My.Forms.MainForm.UnprojectPointForMode(2, i3, 拡大開始値, 拡大終了値)
            My.Forms.MainForm.MapPointForMode(2, i3, 拡大速度, 拡大重み)
            With MotionData.ScaleKeys(i3)
                .StartValue = 拡大開始値
                .EndValue = 拡大終了値
                .Speed = 拡大速度
                .Weight = 拡大重み
            End With
        Next

        '回転
        start = 0
        ' Unit is the running sum of KeyEnd, the total rotation up to and including this key:
        ' KeyEnd 0, 720, 360 give Unit 0, 720, 1080. The rotation grid shows Unit, folded into
        ' degrees plus turns when 角度表示端数 is on.
        start = 0
        For i1 As Integer = 0 To MotionData.RotateKeys.Length - 1
            start = start + MotionData.RotateKeys(i1).KeyEnd
            MotionData.RotateKeys(i1).Unit = start
        Next
        start = 0
        ' Rotation then uses the same placement as scale, with ValueX as the change duration and
        ' ValueY as the stop.
        For i1 As Integer = 0 To MotionData.RotateKeys.Length - 1
            start = start + MotionData.RotateKeys(i1).ValueX
            MotionData.RotateKeys(i1).Padding = start

            running = start

            start = start + MotionData.RotateKeys(i1).ValueY
            MotionData.RotateKeys(i1).KeyTime = start

            For i3 = 0 To MotionData.PositionKeys.Length - 1
                Dim X1index As Integer = MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).Time
                Dim X2index As Integer = MotionData.PositionKeys(i3 + 0).Time

                Dim x3index As Integer
                Dim y3index As Integer
                If i3 <= MotionData.PositionKeys.Length - 2 Then
                    x3index = MotionData.PositionKeys(i3 + 1).Length
                    y3index = MotionData.PositionKeys(i3 + 1).Time
                Else
                    x3index = X1index
                    y3index = X1index
                End If
                With MotionData.RotateKeys(i1)
                    If running = 0 Then
                        .IsLinear = True
                        .KeyCount = 0
                        .IsEnabled = False
                    ElseIf X2index < running And running <= x3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = False
                        .IsLinear = False
                    ElseIf x3index < running And running <= y3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = True
                        .IsLinear = False
                    ElseIf X1index < running Then
                        .KeyCount = MotionData.PositionKeys.Length - 1
                        .IsEnabled = True
                        .IsLinear = True
                    End If
                    If start = 0 Then
                        .IsHidden = True
                        .Easing = 0
                        .IsLocked = False
                        i3 = 10000
                    ElseIf X2index < start And start <= x3index Then
                        .Easing = i3 + 1
                        .IsLocked = False
                        .IsHidden = False
                    ElseIf x3index < start And start <= y3index Then
                        .Easing = i3 + 1
                        .IsLocked = True
                        .IsHidden = False
                    ElseIf X1index < start Then
                        .Easing = MotionData.PositionKeys.Length - 1
                        .IsLocked = True
                        .IsHidden = True
                    End If
                End With
            Next
        Next
        ' Group 3 is rotation.
        For i3 = 0 To MotionData.RotateKeys.Length - 1
            My.Forms.MainForm.UnprojectPointForMode(3, i3, 回転開始値, 回転終了値)
            My.Forms.MainForm.MapPointForMode(3, i3, 回転速度, 回転重み)
            With MotionData.RotateKeys(i3)
                .StartValue = 回転開始値
                .EndValue = 回転終了値
                .Speed = 回転速度
                .Weight = 回転重み
            End With
        Next

        '透明
        start = 0
        ' The transparency pass differs in its edge cases. A zero move total leaves IsEnabled as
        ' it was. A zero stop total leaves IsLocked as it was and keeps scanning. A stop past the
        ' end sets only Easing and IsHidden.
        For i1 As Integer = 0 To MotionData.AlphaKeys.Length - 1
            start = start + MotionData.AlphaKeys(i1).ValueX
            MotionData.AlphaKeys(i1).Padding = start

            running = start

            start = start + MotionData.AlphaKeys(i1).ValueY
            MotionData.AlphaKeys(i1).KeyTime = start

            For i3 = 0 To MotionData.PositionKeys.Length - 1
                Dim X1index As Integer = MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).Time
                Dim X2index As Integer = MotionData.PositionKeys(i3 + 0).Time

                Dim x3index As Integer
                Dim y3index As Integer
                If i3 <= MotionData.PositionKeys.Length - 2 Then
                    x3index = MotionData.PositionKeys(i3 + 1).Length
                    y3index = MotionData.PositionKeys(i3 + 1).Time
                Else
                    x3index = X1index
                    y3index = X1index
                End If
                With MotionData.AlphaKeys(i1)
                    If running = 0 Then
                        .KeyCount = 0
                        .IsLinear = True
                    ElseIf X2index < running And running <= x3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = False
                        .IsLinear = False
                    ElseIf x3index < running And running <= y3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = True
                        .IsLinear = False
                    ElseIf X1index < running Then
                        .KeyCount = MotionData.PositionKeys.Length - 1
                        .IsEnabled = True
                        .IsLinear = True
                    End If
                    If start = 0 Then
                        .IsHidden = True
                        .Easing = 0
                    ElseIf X2index < start And start <= x3index Then
                        .Easing = i3 + 1
                        .IsLocked = False
                        .IsHidden = False
                    ElseIf x3index < start And start <= y3index Then
                        .Easing = i3 + 1
                        .IsLocked = True
                        .IsHidden = False
                    ElseIf X1index < start Then
                        .Easing = MotionData.PositionKeys.Length - 1
                        .IsHidden = True
                    End If
                End With
            Next
        Next

        ' Group 4 is transparency.
        For i3 = 0 To MotionData.AlphaKeys.Length - 1
            My.Forms.MainForm.UnprojectPointForMode(4, i3, 透明開始値, 透明終了値)
            My.Forms.MainForm.MapPointForMode(4, i3, 透明速度, 透明重み)
            With MotionData.AlphaKeys(i3)
                .StartValue = 透明開始値
                .EndValue = 透明終了値
                .Speed = 透明速度
                .Weight = 透明重み
            End With
        Next
    End Sub


    ''' <summary>
    ''' Recomputes position, scale and transparency the same way as RecalculatePositionTiming. The
    ''' rotation pass differs: Unit is not recomputed, and StartValue, EndValue, Speed and Weight
    ''' are not refreshed from MainForm. Its zero and past-end cases set only IsLinear or IsHidden,
    ''' leaving KeyCount, Easing and the other flags from before.
    ''' </summary>
    Public Sub RecalculateScaleTiming()
        Dim i3 As Integer
        Dim start As Integer
        Dim running As Integer
        Dim 拡大開始値 As Integer
        Dim 拡大速度 As Integer
        Dim 拡大終了値 As Integer
        Dim 拡大重み As Integer
        Dim 透明開始値 As Integer
        Dim 透明速度 As Integer
        Dim 透明終了値 As Integer
        Dim 透明重み As Integer

        Dim デスクトップ As Rectangle = My.Computer.Screen.Bounds
        AppState.ScreenWidth = デスクトップ.Width
        AppState.ScreenHeight = デスクトップ.Height
        start = 0

        For i1 As Integer = 0 To MotionData.PositionKeys.Length - 1
            start = start + MotionData.PositionKeys(i1).PositionX
            MotionData.PositionKeys(i1).Length = start

            start = start + MotionData.PositionKeys(i1).PositionY
            MotionData.PositionKeys(i1).Time = start
        Next

        '拡大
        start = 0
        For i1 As Integer = 0 To MotionData.ScaleKeys.Length - 1

            start = start + MotionData.ScaleKeys(i1).ValueX
            MotionData.ScaleKeys(i1).Padding = start

            running = start

            start = start + MotionData.ScaleKeys(i1).ValueY
            MotionData.ScaleKeys(i1).KeyTime = start

            For i3 = 0 To MotionData.PositionKeys.Length - 1
                Dim X1index As Integer = MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).Time
                Dim X2index As Integer = MotionData.PositionKeys(i3 + 0).Time

                Dim x3index As Integer
                Dim y3index As Integer
                If i3 <= MotionData.PositionKeys.Length - 2 Then  '終端検査
                    x3index = MotionData.PositionKeys(i3 + 1).Length
                    y3index = MotionData.PositionKeys(i3 + 1).Time
                Else
                    x3index = X1index
                    y3index = X1index
                End If
                With MotionData.ScaleKeys(i1)
                    If running = 0 Then
                        .IsLinear = True
                        .KeyCount = 0
                        .IsEnabled = False
                    ElseIf X2index < running And running <= x3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = False
                        .IsLinear = False
                    ElseIf x3index < running And running <= y3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = True
                        .IsLinear = False
                    ElseIf X1index < running Then
                        .KeyCount = MotionData.PositionKeys.Length - 1
                        .IsEnabled = True
                        .IsLinear = True
                    End If
                    If start = 0 Then
                        .IsHidden = True
                        .Easing = 0
                        .IsLocked = False
                        i3 = 10000
                    ElseIf X2index < start And start <= x3index Then
                        .Easing = i3 + 1
                        .IsLocked = False
                        .IsHidden = False
                    ElseIf x3index < start And start <= y3index Then
                        .Easing = i3 + 1
                        .IsLocked = True
                        .IsHidden = False
                    ElseIf X1index < start Then
                        .Easing = MotionData.PositionKeys.Length - 1
                        .IsLocked = True
                        .IsHidden = True
                    End If
                End With
            Next
        Next
        For i3 = 0 To MotionData.ScaleKeys.Length - 1
            My.Forms.MainForm.UnprojectPointForMode(2, i3, 拡大開始値, 拡大終了値)
            My.Forms.MainForm.MapPointForMode(2, i3, 拡大速度, 拡大重み)
            With MotionData.ScaleKeys(i3)
                .StartValue = 拡大開始値
                .EndValue = 拡大終了値
                .Speed = 拡大速度
                .Weight = 拡大重み
            End With
        Next

        '回転
        start = 0
        ' Only Padding and KeyTime are refreshed for rotation here. In the placement below, only
        ' the mid-path cases set all the fields.
        For i1 As Integer = 0 To MotionData.RotateKeys.Length - 1
            start = start + MotionData.RotateKeys(i1).ValueX
            MotionData.RotateKeys(i1).Padding = start

            running = start

            start = start + MotionData.RotateKeys(i1).ValueY
            MotionData.RotateKeys(i1).KeyTime = start

            For i3 = 0 To MotionData.PositionKeys.Length - 1
                Dim X1index As Integer = MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).Time
                Dim X2index As Integer = MotionData.PositionKeys(i3 + 0).Time

                Dim x3index As Integer
                Dim y3index As Integer
                If i3 <= MotionData.PositionKeys.Length - 2 Then
                    x3index = MotionData.PositionKeys(i3 + 1).Length
                    y3index = MotionData.PositionKeys(i3 + 1).Time
                Else
                    x3index = X1index
                    y3index = X1index
                End If
                With MotionData.RotateKeys(i1)
                    If running = 0 Then
                        .IsLinear = True
                    ElseIf X2index < running And running <= x3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = False
                        .IsLinear = False
                    ElseIf x3index < running And running <= y3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = True
                        .IsLinear = False
                    ElseIf X1index < running Then
                        .IsLinear = True
                    End If
                    If start = 0 Then
                        .IsHidden = True
                    ElseIf X2index < start And start <= x3index Then
                        .Easing = i3 + 1
                        .IsLocked = False
                        .IsHidden = False
                    ElseIf x3index < start And start <= y3index Then
                        .Easing = i3 + 1
                        .IsLocked = True
                        .IsHidden = False
                    ElseIf X1index < start Then
                        .IsHidden = True
                    End If
                End With
            Next
        Next

        '位置
        start = 0
        For i1 As Integer = 0 To MotionData.PositionKeys.Length - 1
            start = start + MotionData.PositionKeys(i1).PositionX
            MotionData.PositionKeys(i1).Length = start

            start = start + MotionData.PositionKeys(i1).PositionY
            MotionData.PositionKeys(i1).Time = start
        Next

        '透明
        start = 0
        ' This transparency pass handles both zero cases in full, setting IsEnabled, IsLocked and
        ' the early exit from the segment scan.
        For i1 As Integer = 0 To MotionData.AlphaKeys.Length - 1
            start = start + MotionData.AlphaKeys(i1).ValueX
            MotionData.AlphaKeys(i1).Padding = start

            running = start

            start = start + MotionData.AlphaKeys(i1).ValueY
            MotionData.AlphaKeys(i1).KeyTime = start

            For i3 = 0 To MotionData.PositionKeys.Length - 1
                Dim X1index As Integer = MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).Time
                Dim X2index As Integer = MotionData.PositionKeys(i3 + 0).Time

                Dim x3index As Integer
                Dim y3index As Integer
                If i3 <= MotionData.PositionKeys.Length - 2 Then
                    x3index = MotionData.PositionKeys(i3 + 1).Length
                    y3index = MotionData.PositionKeys(i3 + 1).Time
                Else
                    x3index = X1index
                    y3index = X1index
                End If
                With MotionData.AlphaKeys(i1)
                    If running = 0 Then
                        .IsLinear = True
                        .KeyCount = 0
                        .IsEnabled = False
                    ElseIf X2index < running And running <= x3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = False
                        .IsLinear = False
                    ElseIf x3index < running And running <= y3index Then
                        .KeyCount = i3 + 1
                        .IsEnabled = True
                        .IsLinear = False
                    ElseIf X1index < running Then
                        .KeyCount = MotionData.PositionKeys.Length - 1
                        .IsEnabled = True
                        .IsLinear = True
                    End If
                    If start = 0 Then
                        .IsHidden = True
                        .Easing = 0
                        .IsLocked = False
                        i3 = 10000
                    ElseIf X2index < start And start <= x3index Then
                        .Easing = i3 + 1
                        .IsLocked = False
                        .IsHidden = False
                    ElseIf x3index < start And start <= y3index Then
                        .Easing = i3 + 1
                        .IsLocked = True
                        .IsHidden = False
                    ElseIf X1index < start Then
                        .Easing = MotionData.PositionKeys.Length - 1
                        .IsLocked = True
                        .IsHidden = True
                    End If
                End With
            Next
        Next

        For i3 = 0 To MotionData.AlphaKeys.Length - 1
            My.Forms.MainForm.UnprojectPointForMode(4, i3, 透明開始値, 透明終了値)
            My.Forms.MainForm.MapPointForMode(4, i3, 透明速度, 透明重み)
            With MotionData.AlphaKeys(i3)
                .StartValue = 透明開始値
                .EndValue = 透明終了値
                .Speed = 透明速度
                .Weight = 透明重み
            End With
        Next
    End Sub

    ''' <summary>
    ''' The wheel scrolls whichever grid has focus by one row. Up (positive Delta) lowers the offset
    ''' but not below 0. Down raises it but not above Length − 1, where only the last key and the
    ''' add/delete row remain. The wheel also marks the stored click as stale. Focus comes from the
    ''' MouseEnter handlers, so hovering a grid is enough.
    ''' </summary>
    Private Sub Form数値_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        角度表示濃淡 = True
        If PositionPictureBox.Focused Then
            Dim delta As Integer = eventArgs.Delta
            If delta > 0 Then
                位置ロー4 = 位置ロー4 - 1
                If 位置ロー4 <= 0 Then 位置ロー4 = 0
            ElseIf delta < 0 Then
                位置ロー4 = 位置ロー4 + 1
                If 位置ロー4 >= MotionData.PositionKeys.Length - 1 Then 位置ロー4 = MotionData.PositionKeys.Length - 1
            End If
            Me.PositionPictureBox.Refresh()
        ElseIf ScalePictureBox.Focused Then
            Dim delta As Integer = eventArgs.Delta
            If delta > 0 Then
                拡大ロー4 = 拡大ロー4 - 1
                If 拡大ロー4 <= 0 Then 拡大ロー4 = 0
            ElseIf delta < 0 Then
                拡大ロー4 = 拡大ロー4 + 1
                If 拡大ロー4 >= MotionData.ScaleKeys.Length - 1 Then 拡大ロー4 = MotionData.ScaleKeys.Length - 1
            End If
            ScalePictureBox.Refresh()
        ElseIf RotationPictureBox.Focused Then
            Dim delta As Integer = eventArgs.Delta
            If delta > 0 Then
                回転ロー4 = 回転ロー4 - 1
                If 回転ロー4 <= 0 Then 回転ロー4 = 0
            ElseIf delta < 0 Then
                回転ロー4 = 回転ロー4 + 1
                If 回転ロー4 >= MotionData.RotateKeys.Length - 1 Then 回転ロー4 = MotionData.RotateKeys.Length - 1
            End If
            RotationPictureBox.Refresh()
        ElseIf TransparencyPictureBox.Focused Then
            Dim delta As Integer = eventArgs.Delta
            If delta > 0 Then
                透明ロー4 = 透明ロー4 - 1
                If 透明ロー4 <= 0 Then 透明ロー4 = 0
            ElseIf delta < 0 Then
                透明ロー4 = 透明ロー4 + 1
                If 透明ロー4 >= MotionData.AlphaKeys.Length - 1 Then 透明ロー4 = MotionData.AlphaKeys.Length - 1
            End If
            TransparencyPictureBox.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same press handling as the position grid, using the scale grid's offset and height.
    ''' </summary>
    Private Sub ScalePictureBox_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ScalePictureBox.MouseDown
        拡大Y = eventArgs.Y + Int((拡大ロー4 - 0) / 6 * Me.ScalePictureBox.Height)
        クリックX = eventArgs.X
        クリックY = eventArgs.Y
        角度表示濃淡 = False
        ScalePictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Unlike the position grid, a move with no button here leaves 角度表示濃淡 unchanged.
    ''' </summary>
    Private Sub ScalePictureBox_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ScalePictureBox.MouseMove
        Dim pointerX As Integer
        Dim pointerY As Integer

        If eventArgs.Button = System.Windows.Forms.MouseButtons.None Then
            Exit Sub
        End If
        pointerX = eventArgs.X
        pointerY = eventArgs.Y
        Dim ix1 As Integer = Int(-(pointerY - 拡大Y) / Me.ScalePictureBox.Height * 6)
        If ix1 <> 拡大ロー4 Then
            If 0 <= ix1 And ix1 <= MotionData.ScaleKeys.Length - 1 Then
                拡大ロー4 = ix1

                Me.ScalePictureBox.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same add/delete and click-select logic as the position grid, applied to ScaleKeys. A new
    ''' scale key copies the previous last key and gets ValueX 100 and ValueY 0.
    ''' </summary>
    Private Sub ScalePictureBox_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ScalePictureBox.MouseUp
        Dim XX As Integer
        Dim YY As Integer
        Dim X As Integer
        Dim clickX As Double
        Dim clickX_Index As Integer
        If 追加 Or 削除 Then
            If 追加 Then
                If MsgBox("最下部に1行追加しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                X = MotionData.ScaleKeys.Length - 1 + 1
                ReDim Preserve MotionData.ScaleKeys(X)
                MotionData.ScaleKeys(X) = MotionData.ScaleKeys(X - 1)
                MotionData.ScaleKeys(X).ValueX = 100
                MotionData.ScaleKeys(X).ValueY = 0
            ElseIf 削除 Then
                X = MotionData.ScaleKeys.Length - 1 - 1
                If X >= 1 Then
                    If MsgBox("最下部を1行削除しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                    ReDim Preserve MotionData.ScaleKeys(X)
                    If 拡大クリック上 > X Then 拡大クリック上 = X
                End If
            End If
            My.Forms.MainForm.SelectedIndex = MotionData.ScaleKeys.Length - 1
            MotionData.Tracker.FormViewer軌跡リスト再表示()
            ScalePictureBox.Refresh()
        Else

            XX = eventArgs.X
            YY = eventArgs.Y

            If System.Math.Abs(クリックX - XX) < 3 And System.Math.Abs(クリックY - YY) < 3 Then
                clickX = Int(YY / Me.ScalePictureBox.Height * 6) + 拡大ロー4 - 1
                clickX_Index = Int(YY / Me.ScalePictureBox.Height * 6)
                If clickX_Index >= 1 Then
                    If clickX >= 0 And clickX <= MotionData.ScaleKeys.Length - 1 Then
                        If 拡大クリック上 <> clickX Then
                            拡大クリック上 = CInt(clickX)
                        End If
                        ScalePictureBox.Refresh()
                        数値変更中 = True
                        ' KeyStart feeds the percent input, and the wait input shows ValueY.
                        ScaleTimeInput.Value = MotionData.ScaleKeys(拡大クリック上).ValueX
                        ScalePercentInput.Value = MotionData.ScaleKeys(拡大クリック上).KeyStart
                        ScaleWaitInput.Value = MotionData.ScaleKeys(拡大クリック上).ValueY
                        数値変更中 = False
                        If 拡大クリック上 = 0 Then
                            ScaleTimeInput.Enabled = False
                        Else
                            ScaleTimeInput.Enabled = True
                        End If
                    End If
                End If
            End If
            数値変更PictureBox(2)
            ScalePictureBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same layout and add/delete detection as the position grid. The middle column shows the scale
    ''' percent, and the last column reports where the key's change and stop fall on the position
    ''' timeline.
    ''' </summary>
    Private Sub ScalePictureBox_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles ScalePictureBox.Paint
        Dim width As Single
        Dim mihon As Font
        Dim myGraphics As Graphics
        Dim mySize As SizeF
        追加 = False : 削除 = False
        mihon = New System.Drawing.Font("ＭＳ 明朝", 12)
        myGraphics = eventArgs.Graphics
        mySize = myGraphics.MeasureString("0000", mihon)
        width = mySize.Width / 4 + 1

        Dim line As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim s1 As String
        Dim ix1 As Integer = (拡大クリック上 - 拡大ロー4 + 1) * 18
        ' Same highlight-band rule as the position grid: a band position of 0 is skipped.
        If ix1 <> 0 Then myGraphics.FillRectangle(Brushes.LightCyan, 0, ix1, Me.ScalePictureBox.Width, 18)
        Dim c1 As Integer = 0
        Dim c2 As Integer = 3
        Dim c3 As Integer = 14
        Dim c4 As Integer = 25
        Dim c5 As Integer = 36
        line = 0
        x1 = CInt(width * c1) : y1 = line
        s1 = "No" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
        x1 = CInt(width * c2) : y1 = line
        s1 = "時間ms(総時間)" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
        x1 = CInt(width * c3) : y1 = line
        s1 = " 拡大率" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
        x1 = CInt(width * c4) : y1 = line
        s1 = "停止ms(総時間)" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
        x1 = CInt(width * c5) : y1 = line
        s1 = " 拡大位置　停止位置" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

        For i11 As Integer = 0 To 4
            x1 = 0 : y1 = (i11 + 1) * 18
            Dim index As Integer = i11 + 拡大ロー4
            If index <= MotionData.ScaleKeys.Length - 1 Then

                x1 = CInt(width * c1)
                s1 = Strings.Right("  " & index, 2)
                If index = 0 Then s1 = "始"
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                x1 = CInt(width * c2)
                With MotionData.ScaleKeys(index)
                    s1 = Strings.Right("    +" & .ValueX, 5) & " (" & Strings.Right("    " & .Padding, 5) & ")"
                    Call drawline(myGraphics, x1)
                    myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                End With

                x1 = CInt(width * c3)
                ' KeyStart is right-aligned in 4 characters with a percent sign.
                s1 = Strings.Right("    " & MotionData.ScaleKeys(index).KeyStart, 4) & "%"
                Call drawline(myGraphics, x1)
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                x1 = CInt(width * c4)
                s1 = Strings.Right("    +" & MotionData.ScaleKeys(index).ValueY, 5) & " (" & Strings.Right("    " & MotionData.ScaleKeys(index).KeyTime, 5) & ")"
                Call drawline(myGraphics, x1)
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                ' The last column comes from the placement flags. It shows KeyCount − 1, which is
                ' the segment index i3 from the scan, followed by one label when IsEnabled is
                ' False and another when True. Then comes Easing with a label chosen by IsLocked.
                ' IsLinear replaces the first part with stars, and IsHidden drops the Easing
                ' number and shows stars. KeyCount 2 with IsEnabled False shows "  1" followed by
                ' the first label.
                Dim s2 As String = "Line中"
                If MotionData.ScaleKeys(index).IsEnabled Then s2 = "Stop後"
                Dim s3 As String = "Line中"
                If MotionData.ScaleKeys(index).IsLocked Then s3 = "Stop後"
                If MotionData.ScaleKeys(index).IsHidden Then s3 = "********"
                x1 = CInt(width * c5)
                s1 = Strings.Right("   " & (MotionData.ScaleKeys(index).KeyCount - 1), 3) & s2
                If MotionData.ScaleKeys(index).IsLinear Then s1 = " ********"
                If MotionData.ScaleKeys(index).IsHidden Then
                    s1 = s1 & "  " & s3
                Else
                    s1 = s1 & " " & Strings.Right("   " & MotionData.ScaleKeys(index).Easing, 3) & s3
                End If
                Call drawline(myGraphics, x1)
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
            ElseIf index = MotionData.ScaleKeys.Length Then
                If 角度表示濃淡 = False Then
                    Dim xx1 As Single = width * c2
                    Dim xx2 As Single = width * c3
                    Dim xx3 As Single = (xx2 - xx1) / 2
                    If (xx1 <= クリックX And クリックX <= xx2) AndAlso (y1 < クリックY And クリックY < y1 + 18) Then
                        If (xx1 + xx2) / 2 > クリックX Then
                            追加 = True
                        Else
                            削除 = True
                        End If
                        If 追加 Then
                            myGraphics.FillRectangle(Brushes.LightBlue, xx1, y1, xx3, 18)
                        ElseIf 削除 Then
                            myGraphics.FillRectangle(Brushes.LightPink, xx1 + xx3, y1, xx3, 18)
                        End If
                    End If
                End If
                s1 = "終" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                x1 = CInt(width * c2)
                s1 = "　追加 / 削除" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                Call drawline(myGraphics, x1)
            End If
        Next i11
        mihon.Dispose()


    End Sub

    ''' <summary>
    ''' Same press handling as the other grids, using the rotation grid's offset and height.
    ''' </summary>
    Private Sub RotationPictureBox_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles RotationPictureBox.MouseDown
        回転Y = eventArgs.Y + Int((回転ロー4 - 0) / 6 * Me.RotationPictureBox.Height)
        クリックX = eventArgs.X
        クリックY = eventArgs.Y
        角度表示濃淡 = False
        RotationPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Drag-scroll for the rotation grid; plain moves leave 角度表示濃淡 unchanged.
    ''' </summary>
    Private Sub RotationPictureBox_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles RotationPictureBox.MouseMove
        Dim pointerX As Integer
        Dim pointerY As Integer
        If eventArgs.Button = System.Windows.Forms.MouseButtons.None Then
            Exit Sub
        End If
        pointerX = eventArgs.X
        pointerY = eventArgs.Y

        Dim ix1 As Integer = Int(-(pointerY - 回転Y) / Me.RotationPictureBox.Height * 6)
        If ix1 <> 回転ロー4 Then
            If 0 <= ix1 And ix1 <= MotionData.RotateKeys.Length - 1 Then
                回転ロー4 = ix1
                RotationPictureBox.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Add/delete and click-select mirror the other grids. For rotation, KeyEnd is the value loaded
    ''' into the percent input.
    ''' </summary>
    Private Sub RotationPictureBox_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles RotationPictureBox.MouseUp
        Dim XX As Integer
        Dim YY As Integer
        Dim X As Integer
        Dim clickX As Double
        Dim clickX_Index As Integer
        If 追加 Or 削除 Then
            If 追加 Then
                If MsgBox("最下部に1行追加しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                X = MotionData.RotateKeys.Length - 1 + 1
                ReDim Preserve MotionData.RotateKeys(X)
                MotionData.RotateKeys(X) = MotionData.RotateKeys(X - 1)
                MotionData.RotateKeys(X).ValueX = 100
                MotionData.RotateKeys(X).ValueY = 0
            ElseIf 削除 Then
                X = MotionData.RotateKeys.Length - 1 - 1
                If X >= 1 Then
                    If MsgBox("最下部を1行削除しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                    ReDim Preserve MotionData.RotateKeys(X)
                    If 回転クリック上 > X Then 回転クリック上 = X
                End If
            End If
            My.Forms.MainForm.SelectedIndex = MotionData.RotateKeys.Length - 1
            MotionData.Tracker.FormViewer軌跡リスト再表示()
            RotationPictureBox.Refresh()
        Else

            XX = eventArgs.X
            YY = eventArgs.Y

            If System.Math.Abs(クリックX - XX) < 3 And System.Math.Abs(クリックY - YY) < 3 Then
                clickX = Int(YY / Me.RotationPictureBox.Height * 6) + 回転ロー4 - 1
                clickX_Index = Int(YY / Me.RotationPictureBox.Height * 6)
                If clickX_Index >= 1 Then
                    If clickX >= 0 And clickX <= MotionData.RotateKeys.Length - 1 Then
                        If 回転クリック上 <> clickX Then
                            回転クリック上 = CInt(clickX)
                        End If
                        RotationPictureBox.Refresh()
                        数値変更中 = True
                        RotationTimeInput.Value = MotionData.RotateKeys(回転クリック上).ValueX
                        RotationPercentInput.Value = MotionData.RotateKeys(回転クリック上).KeyEnd
                        RotationWaitInput.Value = MotionData.RotateKeys(回転クリック上).ValueY
                        数値変更中 = False
                        If 回転クリック上 = 0 Then
                            RotationTimeInput.Enabled = False
                        Else
                            RotationTimeInput.Enabled = True
                        End If
                    End If
                End If
            End If
            数値変更PictureBox(3)
            RotationPictureBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same layout as the scale grid, except the middle column shows the key's angle increment and
    ''' total angle. Its format depends on 角度表示端数 and on the sign of KeyEnd.
    ''' </summary>
    Private Sub RotationPictureBox_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles RotationPictureBox.Paint
        Dim width As Single
        Dim mihon As Font
        Dim myGraphics As Graphics
        Dim mySize As SizeF

        追加 = False : 削除 = False
        mihon = New System.Drawing.Font("ＭＳ 明朝", 12)
        myGraphics = eventArgs.Graphics
        mySize = myGraphics.MeasureString("0000", mihon)
        width = mySize.Width / 4 + 1

        Dim line As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim s1 As String
        Dim ix1 As Integer = (回転クリック上 - 回転ロー4 + 1) * 18
        If ix1 <> 0 Then myGraphics.FillRectangle(Brushes.LightCyan, 0, ix1, Me.RotationPictureBox.Width, 18)
        Dim c1 As Integer = 0
        Dim c2 As Integer = 3
        Dim c3 As Integer = 14
        Dim c4 As Integer = 25
        Dim c5 As Integer = 36
        line = 0
        x1 = CInt(width * c1) : y1 = line
        s1 = "No" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
        x1 = CInt(width * c2) : y1 = line
        s1 = "時間ms(総時間)" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
        x1 = CInt(width * c3) : y1 = line
        s1 = " 増分(総角度)" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
        x1 = CInt(width * c4) : y1 = line
        s1 = "停止ms(総時間)" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
        x1 = CInt(width * c5) : y1 = line
        s1 = " 回転位置　停止位置" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

        For i11 As Integer = 0 To 4
            x1 = 0 : y1 = (i11 + 1) * 18
            Dim index As Integer = i11 + 回転ロー4
            If index <= MotionData.RotateKeys.Length - 1 Then

                x1 = CInt(width * c1)
                s1 = Strings.Right("  " & index, 2)
                If index = 0 Then s1 = "始"
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                x1 = CInt(width * c2)
                With MotionData.RotateKeys(index)
                    s1 = Strings.Right("    +" & .ValueX, 5) & " (" & Strings.Right("    " & .Padding, 5) & ")"
                    Call drawline(myGraphics, x1)
                    myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
                End With

                ' Fraction mode folds Unit into 0 to 359 and counts whole turns with Int, which
                ' floors. Unit −450 first becomes −450 + 1×360 + 360 = 270, and turns = Int(−1.25)
                ' = −2, shown as (270/−2), since −2×360 + 270 = −450. Unit 1080 shows (  0/ 3).
                If 角度表示端数 Then
                    Dim c As Integer
                    Dim start_point As Integer  '角度
                    start_point = MotionData.RotateKeys(index).Unit '合計角度
                    '角度範囲補正
                    If start_point < 0 Then
                        start_point = CInt(start_point + (Int(-start_point / 360) Mod 360) * 360 + 360)
                    End If
                    start_point = start_point Mod 360
                    c = Int(MotionData.RotateKeys(index).Unit / 360)
                    Dim str As String
                    str = Strings.Right("   " & c, 2)
                    ' Turn counts of −10 or less need three characters, one of them for the sign.
                    If c <= -10 Then
                        str = Strings.Right("   " & c, 3)
                    End If
                    x1 = CInt(width * c3)
                    s1 = Strings.Right("    " & MotionData.RotateKeys(index).KeyEnd, 5)
                    s1 = s1 & "(" & Strings.Right("   " & start_point, 3) & "/" & str & ")"

                ElseIf (MotionData.RotateKeys(index).KeyEnd) >= 0 Then
                    x1 = CInt(width * c3)
                    s1 = Strings.Right("    " & MotionData.RotateKeys(index).KeyEnd, 4)
                    s1 = s1 & " (" & Strings.Right("    " & MotionData.RotateKeys(index).Unit, 5) & ")"
                ElseIf (MotionData.RotateKeys(index).KeyEnd) < 0 Then
                    x1 = CInt(width * c3)
                    s1 = Strings.Right("    " & MotionData.RotateKeys(index).KeyEnd, 5)
                    s1 = s1 & "(" & Strings.Right("   " & MotionData.RotateKeys(index).Unit, 5) & ")"
                End If
                Call drawline(myGraphics, x1)
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する

                x1 = CInt(width * c4)
                s1 = Strings.Right("    +" & MotionData.RotateKeys(index).ValueY, 5) & " (" & Strings.Right("    " & MotionData.RotateKeys(index).KeyTime, 5) & ")"
                Call drawline(myGraphics, x1 + 2)
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する

                Dim s2 As String = "Line中"
                If MotionData.RotateKeys(index).IsEnabled Then s2 = "Stop後"
                Dim s3 As String = "Line中"
                If MotionData.RotateKeys(index).IsLocked Then s3 = "Stop後"
                If MotionData.RotateKeys(index).IsHidden Then s3 = "********"
                x1 = CInt(width * c5)
                ' Same placement text as the scale grid, built from RotateKeys' KeyCount,
                ' IsEnabled, Easing, IsLocked, IsLinear and IsHidden.
                s1 = Strings.Right("   " & (MotionData.RotateKeys(index).KeyCount - 1), 3) & s2
                If MotionData.RotateKeys(index).IsLinear Then s1 = " ********"
                If MotionData.RotateKeys(index).IsHidden Then
                    s1 = s1 & "  " & s3
                Else
                    s1 = s1 & " " & Strings.Right("   " & MotionData.RotateKeys(index).Easing, 3) & s3
                End If
                Call drawline(myGraphics, x1)
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
            ElseIf index = MotionData.RotateKeys.Length Then
                If 角度表示濃淡 = False Then
                    Dim xx1 As Single = width * c2
                    Dim xx2 As Single = width * c3
                    Dim xx3 As Single = (xx2 - xx1) / 2
                    If (xx1 <= クリックX And クリックX <= xx2) AndAlso (y1 < クリックY And クリックY < y1 + 18) Then
                        If (xx1 + xx2) / 2 > クリックX Then
                            追加 = True
                        Else
                            削除 = True
                        End If
                        If 追加 Then
                            myGraphics.FillRectangle(Brushes.LightBlue, xx1, y1, xx3, 18)
                        ElseIf 削除 Then
                            myGraphics.FillRectangle(Brushes.LightPink, xx1 + xx3, y1, xx3, 18)
                        End If
                    End If
                End If
                s1 = "終" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                x1 = CInt(width * c2)
                s1 = "　追加 / 削除" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                Call drawline(myGraphics, x1)
            End If
        Next
        mihon.Dispose()
    End Sub

    ''' <summary>
    ''' Rotation edits go to RotateKeys(回転クリック上) and tell MainForm group 3.
    ''' </summary>
    Private Sub RotationTimeInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RotationTimeInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.RotateKeys(回転クリック上).ValueX = System.Convert.ToInt32(Me.RotationTimeInput.Value)
        MotionData.Tracker.FormViewer軌跡リスト再表示()
        数値変更PictureBox(3)
        RotationPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' KeyEnd takes the input value as it is, negative values included as far as the input's range
    ''' allows. Unit only changes on the next recalculation.
    ''' </summary>
    Private Sub RotationPercentInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RotationPercentInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.RotateKeys(回転クリック上).KeyEnd = System.Convert.ToInt32(Me.RotationPercentInput.Value)
        MotionData.Tracker.FormViewer軌跡リスト再表示()
        数値変更PictureBox(3)
        RotationPictureBox.Refresh()
    End Sub

    Private Sub RotationWaitInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RotationWaitInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.RotateKeys(回転クリック上).ValueY = System.Convert.ToInt32(Me.RotationWaitInput.Value)
        MotionData.Tracker.FormViewer軌跡リスト再表示()
        数値変更PictureBox(3)
        RotationPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Same press handling as the other grids, using the transparency grid's offset and height.
    ''' </summary>
    Private Sub TransparencyPictureBox_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TransparencyPictureBox.MouseDown
        透明Y = eventArgs.Y + Int((透明ロー4 - 0) / 6 * Me.TransparencyPictureBox.Height)
        クリックX = eventArgs.X
        クリックY = eventArgs.Y
        角度表示濃淡 = False
        TransparencyPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Drag-scroll for the transparency grid; plain moves leave 角度表示濃淡 unchanged.
    ''' </summary>
    Private Sub TransparencyPictureBox_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TransparencyPictureBox.MouseMove
        Dim pointerX As Integer
        Dim pointerY As Integer
        If eventArgs.Button = System.Windows.Forms.MouseButtons.None Then
            Exit Sub
        End If
        pointerX = eventArgs.X
        pointerY = eventArgs.Y

        Dim ix1 As Integer = Int(-(pointerY - 透明Y) / Me.TransparencyPictureBox.Height * 6)
        If ix1 <> 透明ロー4 Then
            If 0 <= ix1 And ix1 <= MotionData.AlphaKeys.Length - 1 Then
                透明ロー4 = ix1
                Me.TransparencyPictureBox.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Add/delete and click-select mirror the other grids. A transparency key's Step is the value
    ''' loaded into the percent input.
    ''' </summary>
    Private Sub TransparencyPictureBox_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TransparencyPictureBox.MouseUp
        Dim XX As Integer
        Dim YY As Integer
        Dim X As Integer
        Dim clickX As Double
        Dim clickX_Index As Integer
        If 追加 Or 削除 Then
            If 追加 Then
                If MsgBox("最下部に1行追加しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                X = MotionData.AlphaKeys.Length - 1 + 1
                ReDim Preserve MotionData.AlphaKeys(X)
                MotionData.AlphaKeys(X) = MotionData.AlphaKeys(X - 1)
                MotionData.AlphaKeys(X).ValueX = 100
                MotionData.AlphaKeys(X).ValueY = 0
            ElseIf 削除 Then
                X = MotionData.AlphaKeys.Length - 1 - 1
                If X >= 1 Then
                    If MsgBox("最下部を1行削除しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                    ReDim Preserve MotionData.AlphaKeys(X)
                    If 透明クリック上 > X Then 透明クリック上 = X
                End If
            End If
            My.Forms.MainForm.SelectedIndex = MotionData.AlphaKeys.Length - 1
            MotionData.Tracker.FormViewer軌跡リスト再表示()
            TransparencyPictureBox.Refresh()
        Else

            XX = eventArgs.X
            YY = eventArgs.Y

            If System.Math.Abs(クリックX - XX) < 3 And System.Math.Abs(クリックY - YY) < 3 Then
                clickX = Int(YY / Me.TransparencyPictureBox.Height * 6) + 透明ロー4 - 1
                clickX_Index = Int(YY / Me.TransparencyPictureBox.Height * 6)
                If clickX_Index >= 1 Then
                    If clickX >= 0 And clickX <= MotionData.AlphaKeys.Length - 1 Then
                        If 透明クリック上 <> clickX Then
                            透明クリック上 = CInt(clickX)
                        End If
                        TransparencyPictureBox.Refresh()
                        数値変更中 = True
                        TransparencyTimeInput.Value = MotionData.AlphaKeys(透明クリック上).ValueX
                        TransparencyPercentInput.Value = MotionData.AlphaKeys(透明クリック上).Step
                        TransparencyWaitInput.Value = MotionData.AlphaKeys(透明クリック上).ValueY
                        数値変更中 = False
                        If 透明クリック上 = 0 Then
                            TransparencyTimeInput.Enabled = False
                        Else
                            TransparencyTimeInput.Enabled = True
                        End If
                    End If
                End If
            End If
            数値変更PictureBox(4)
            TransparencyPictureBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same layout and add/delete detection as the scale grid. The third column shows Step as a
    ''' percent.
    ''' </summary>
    Private Sub TransparencyPictureBox_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles TransparencyPictureBox.Paint
        Dim width As Single
        Dim mihon As Font
        Dim myGraphics As Graphics
        Dim mySize As SizeF
        追加 = False : 削除 = False
        mihon = New System.Drawing.Font("ＭＳ 明朝", 12) 'フォントの指定
        myGraphics = eventArgs.Graphics
        mySize = myGraphics.MeasureString("0000", mihon) 'フォントサイズに基づくセル幅を得る
        width = mySize.Width / 4 + 1

        Dim line As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim s1 As String

        Dim ix1 As Integer = (透明クリック上 - 透明ロー4 + 1) * 18
        If ix1 <> 0 Then myGraphics.FillRectangle(Brushes.LightCyan, 0, ix1, Me.TransparencyPictureBox.Width, 18)
        Dim c1 As Integer = 0
        Dim c2 As Integer = 3
        Dim c3 As Integer = 14
        Dim c4 As Integer = 25
        Dim c5 As Integer = 36
        line = 0
        x1 = CInt(width * c1) : y1 = line
        s1 = "No" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
        x1 = CInt(width * c2) : y1 = line
        s1 = "時間ms(総時間)" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
        x1 = CInt(width * c3) : y1 = line
        s1 = " 透明度" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
        x1 = CInt(width * c4) : y1 = line
        s1 = "停止ms(総時間)" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
        x1 = CInt(width * c5) : y1 = line
        s1 = " 透明位置　停止位置"
        myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

        For i11 As Integer = 0 To 4
            x1 = 0 : y1 = (i11 + 1) * 18
            Dim index As Integer = i11 + 透明ロー4
            If index <= MotionData.AlphaKeys.Length - 1 Then

                x1 = CInt(width * c1)
                s1 = Strings.Right("  " & index, 2)
                If index = 0 Then s1 = "始"
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                x1 = CInt(width * c2)
                With MotionData.AlphaKeys(index)
                    s1 = Strings.Right("    +" & .ValueX, 5) & " (" & Strings.Right("    " & .Padding, 5) & ")"
                    Call drawline(myGraphics, x1)
                    myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1) '文字を描画する
                End With

                x1 = CInt(width * c3)
                s1 = Strings.Right("    " & MotionData.AlphaKeys(index).Step, 4) & "%"
                Call drawline(myGraphics, x1)
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                x1 = CInt(width * c4)
                s1 = Strings.Right("    +" & MotionData.AlphaKeys(index).ValueY, 5) & " (" & Strings.Right("    " & MotionData.AlphaKeys(index).KeyTime, 5) & ")"
                Call drawline(myGraphics, x1)
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)

                Dim s2 As String = "Line中"
                If MotionData.AlphaKeys(index).IsEnabled Then s2 = "Stop後"
                Dim s3 As String = "Line中"
                If MotionData.AlphaKeys(index).IsLocked Then s3 = "Stop後"
                If MotionData.AlphaKeys(index).IsHidden Then s3 = "********"
                x1 = CInt(width * c5)
                ' Same placement text as the scale grid, built from AlphaKeys.
                s1 = Strings.Right("   " & (MotionData.AlphaKeys(index).KeyCount - 1), 3) & s2
                If MotionData.AlphaKeys(index).IsLinear Then s1 = " ********"
                If MotionData.AlphaKeys(index).IsHidden Then
                    s1 = s1 & "  " & s3
                Else
                    s1 = s1 & " " & Strings.Right("   " & MotionData.AlphaKeys(index).Easing, 3) & s3
                End If
                Call drawline(myGraphics, x1)
                myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
            ElseIf index = MotionData.AlphaKeys.Length Then
                If 角度表示濃淡 = False Then
                    Dim xx1 As Single = width * c2
                    Dim xx2 As Single = width * c3
                    Dim xx3 As Single = (xx2 - xx1) / 2
                    If (xx1 <= クリックX And クリックX <= xx2) AndAlso (y1 < クリックY And クリックY < y1 + 18) Then
                        If (xx1 + xx2) / 2 > クリックX Then
                            追加 = True
                        Else
                            削除 = True
                        End If
                        If 追加 Then
                            myGraphics.FillRectangle(Brushes.LightBlue, xx1, y1, xx3, 18)
                        ElseIf 削除 Then
                            myGraphics.FillRectangle(Brushes.LightPink, xx1 + xx3, y1, xx3, 18)
                        End If
                    End If
                End If

                s1 = "終" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                x1 = CInt(width * c2)
                s1 = "　追加 / 削除" : myGraphics.DrawString(s1, mihon, Brushes.Black, x1, y1)
                Call drawline(myGraphics, x1)
            End If
        Next
        mihon.Dispose()
    End Sub

    ''' <summary>
    ''' Transparency edits go to AlphaKeys(透明クリック上) and tell MainForm group 4.
    ''' </summary>
    Private Sub TransparencyTimeInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TransparencyTimeInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.AlphaKeys(透明クリック上).ValueX = System.Convert.ToInt32(Me.TransparencyTimeInput.Value)
        MotionData.Tracker.FormViewer軌跡リスト再表示()
        数値変更PictureBox(4)
        TransparencyPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Step is written with no clamping here; the 1 to 100 limit applies only when 軌該データ設定 builds
    ''' the table.
    ''' </summary>
    Private Sub TransparencyPercentInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TransparencyPercentInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.AlphaKeys(透明クリック上).Step = System.Convert.ToInt32(Me.TransparencyPercentInput.Value)

        数値変更PictureBox(4)
        TransparencyPictureBox.Refresh()
    End Sub

    Private Sub TransparencyWaitInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TransparencyWaitInput.ValueChanged
        If 初期化完了 Then Exit Sub
        If Me.数値変更中 Then Exit Sub
        MotionData.AlphaKeys(透明クリック上).ValueY = System.Convert.ToInt32(Me.TransparencyWaitInput.Value)
        MotionData.Tracker.FormViewer軌跡リスト再表示()
        数値変更PictureBox(4)
        TransparencyPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Moving focus to the visible tab's grid lets the wheel scroll it without a click. Tabs are
    ''' matched by Name. When _skipNextTabChange is set, this one change moves no focus and the flag
    ''' is reset.
    ''' </summary>
    Private Sub MainTabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MainTabControl.SelectedIndexChanged
        If _skipNextTabChange Then
            _skipNextTabChange = False
            Exit Sub
        End If
        If MainTabControl.SelectedTab.Name = PositionTab.Name Then
            PositionPictureBox.Focus()
        ElseIf MainTabControl.SelectedTab.Name = ScaleTab.Name Then
            ScalePictureBox.Focus()
        ElseIf MainTabControl.SelectedTab.Name = RotationTab.Name Then
            RotationPictureBox.Focus()
        ElseIf MainTabControl.SelectedTab.Name = TransparencyTab.Name Then
            TransparencyPictureBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Hovering a grid gives it focus, so MouseWheel, which checks Focused, scrolls the grid under
    ''' the pointer.
    ''' </summary>
    Private Sub PositionPictureBox_MouseEnter(sender As Object, e As EventArgs) Handles PositionPictureBox.MouseEnter
        PositionPictureBox.Focus()
    End Sub
    Private Sub ScalePictureBox_MouseEnter(sender As Object, e As EventArgs) Handles ScalePictureBox.MouseEnter
        ScalePictureBox.Focus()
    End Sub
    Private Sub RotationPictureBox_MouseEnter(sender As Object, e As EventArgs) Handles RotationPictureBox.MouseEnter
        RotationPictureBox.Focus()
    End Sub
    Private Sub TransparencyPictureBox_MouseEnter(sender As Object, e As EventArgs) Handles TransparencyPictureBox.MouseEnter
        TransparencyPictureBox.Focus()
    End Sub

    ''' <summary>
    ''' Repaints at once so the rotation column switches format.
    ''' </summary>
    Private Sub RotationFractionCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles RotationFractionCheckBox.CheckedChanged
        角度表示端数 = RotationFractionCheckBox.Checked

        RotationPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Writes ImageDesktopRatio only after loading is done.
    ''' </summary>
    Private Sub ImageDesktopRatioInput_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImageDesktopRatioInput.ValueChanged
        If 初期化完了 Then Exit Sub
        DisplaySettings.ImageDesktopRatio = System.Convert.ToInt32(Me.ImageDesktopRatioInput.Value)
    End Sub

    ''' <summary>
    ''' Fits the ResetIcon image to the screen working area at the current ratio and stores the
    ''' resulting ratio in DisplaySettings.ImageDesktopRatio. A landscape or square image is sized
    ''' by the area's height, and a portrait one by its width, keeping the aspect ratio. For
    ''' example, 800×600 at 50% on a 1040-pixel-high area gives 693×520.
    ''' </summary>
    Private Sub 画像サイズ計算()
        Dim 比率 As Single
        Dim 幅 As Integer
        Dim 高さ As Integer
        Dim 元幅 As Integer
        Dim 元高さ As Integer
        Dim 作業領域 As Rectangle = My.Computer.Screen.WorkingArea
        Dim 画面幅 As Integer = 作業領域.Width
        Dim 画面高 As Integer = 作業領域.Height
        元幅 = AppState.ResetIcon.Width
        元高さ = AppState.ResetIcon.Height
        幅 = AppState.ResetIcon.Width
        高さ = AppState.ResetIcon.Height
        ' This write from the input is replaced by the final ratio at the end of the method.
        DisplaySettings.ImageDesktopRatio = System.Convert.ToInt32(ImageDesktopRatioInput.Value)
        比率 = ビュー画像サイズ比率
        If 幅 >= 高さ Then
            幅 = CInt(元幅 / 元高さ * 画面高 * 比率 / 100)
            高さ = CInt(元高さ / 元高さ * 画面高 * 比率 / 100)
        Else
            幅 = CInt(元幅 / 元幅 * 画面幅 * 比率 / 100)
            高さ = CInt(元高さ / 元幅 * 画面幅 * 比率 / 100)
        End If
        ' If the height still overflows, the size is limited to the area height. The ratio becomes
        ' the area height as a percentage of AppState.StartScreenHeight.
        If 高さ > 画面高 Then
            比率 = 画面高 / AppState.StartScreenHeight * 100
            幅 = CInt(画面高 / 元高さ * 元幅)
            高さ = CInt(画面高 / 元高さ * 元高さ)
        End If
        ' The width is limited the same way, against AppState.StartScreenWidth. When both limits
        ' apply, the width limit sets the final ratio.
        If 幅 > 画面幅 Then
            比率 = 画面幅 / AppState.StartScreenWidth * 100
            幅 = CInt(画面幅 / 元幅 * 元幅)
            高さ = CInt(画面幅 / 元幅 * 元高さ)
        End If
        DisplaySettings.ImageDesktopRatio = CInt(比率)
    End Sub

    ''' <summary>
    ''' Gives MainForm a new bitmap for Canvas, sized to CanvasBox. It then tells MainForm the
    ''' active group and which key of it is selected, and refreshes MainForm. The groups are 1
    ''' position, 2 scale, 3 rotation and 4 transparency. Any other 種類 only replaces the canvas.
    ''' </summary>
    Private Sub 数値変更PictureBox(ByVal 種類 As Integer)
        With My.Forms.MainForm
            .Canvas = New Bitmap(.CanvasBox.Width, .CanvasBox.Height)
        End With
        Select Case 種類
            Case 1
                My.Forms.MainForm.SelectedIndex = 位置クリック上
                With My.Forms.MainForm
                    .ActiveGroup = 1
                    .SelectedIndex = 位置クリック上
                    .Refresh()
                End With
            Case 2
                My.Forms.MainForm.SelectedIndex = 拡大クリック上
                With My.Forms.MainForm
                    .ActiveGroup = 2
                    .SelectedIndex = 拡大クリック上
                    .Refresh()
                End With
            Case 3
                My.Forms.MainForm.SelectedIndex = 回転クリック上
                With My.Forms.MainForm
                    .ActiveGroup = 3
                    .SelectedIndex = 回転クリック上
                    .Refresh()
                End With
            Case 4
                My.Forms.MainForm.SelectedIndex = 透明クリック上
                With My.Forms.MainForm
                    .ActiveGroup = 4
                    .SelectedIndex = 透明クリック上
                    .Refresh()
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Passes to MainForm.BrowseImage, with this button as sender.
    ''' </summary>
    Private Sub LoadImageButton_Click(sender As Object, e As EventArgs) Handles LoadImageButton.Click
        My.Forms.MainForm.BrowseImage(sender, e)
    End Sub

    ''' <summary>
    ''' Disables this form, then hands control to MainForm.ReturnToEditor.
    ''' </summary>
    Private Sub RunSmallerButton_Click(sender As Object, e As EventArgs) Handles RunSmallerButton.Click
        Me.Enabled = False
        My.Forms.MainForm.ReturnToEditor(sender, e)
    End Sub

    ''' <summary>
    ''' Disables this form, then hands control to MainForm.StartPlayback.
    ''' </summary>
    Private Sub RunLargerButton_Click(sender As Object, e As EventArgs) Handles RunLargerButton.Click
        Me.Enabled = False
        My.Forms.MainForm.StartPlayback(sender, e)
    End Sub

    ''' <summary>
    ''' IsViewerLoop is False here and True in ViewerLoopButton_Click; both then call
    ''' LaunchViewerExe after disabling this form.
    ''' </summary>
    Private Sub ViewerRunButton_Click(sender As Object, e As EventArgs) Handles ViewerRunButton.Click
        Me.Enabled = False
        AppState.IsViewerLoop = False
        My.Forms.MainForm.LaunchViewerExe(sender, e)
    End Sub

    Private Sub TimeRatioInput_ValueChanged(sender As Object, e As EventArgs) Handles TimeRatioInput.ValueChanged
        ' Has no 初期化完了 guard, so TimeRatio follows this input from the first change on.
        AppState.TimeRatio = System.Convert.ToInt32(TimeRatioInput.Value)
    End Sub

    Private Sub ViewerLoopButton_Click(sender As Object, e As EventArgs) Handles ViewerLoopButton.Click
        Me.Enabled = False
        AppState.IsViewerLoop = True
        My.Forms.MainForm.LaunchViewerExe(sender, e)
    End Sub

    ''' <summary>
    ''' MainForm is minimized while its dialog runs, then returned to its earlier window state, and
    ''' this form is brought back to the front. Save and Edit below follow the same steps.
    ''' </summary>
    Private Sub LoadTrajectoryButton_Click(sender As Object, e As EventArgs) Handles LoadTrajectoryButton.Click
        Dim 状態 As FormWindowState = My.Forms.MainForm.WindowState
        My.Forms.MainForm.WindowState = FormWindowState.Minimized
        My.Forms.MainForm.OpenFileLoadDialog(sender, e)
        My.Forms.MainForm.WindowState = 状態
        Me.BringToFront()
    End Sub

    Private Sub SaveTrajectoryButton_Click(sender As Object, e As EventArgs) Handles SaveTrajectoryButton.Click
        Dim 状態 As FormWindowState = My.Forms.MainForm.WindowState
        My.Forms.MainForm.WindowState = FormWindowState.Minimized
        My.Forms.MainForm.OpenFileSaveDialog(sender, e)
        My.Forms.MainForm.WindowState = 状態
        Me.BringToFront()
    End Sub

    Private Sub EditTrajectoryButton_Click(sender As Object, e As EventArgs) Handles EditTrajectoryButton.Click
        Dim 状態 As FormWindowState = My.Forms.MainForm.WindowState
        My.Forms.MainForm.WindowState = FormWindowState.Minimized
        My.Forms.MainForm.OpenFileOrderEditor(sender, e)
        My.Forms.MainForm.WindowState = 状態
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' TimeRatioInput is disabled while the pointer is over either run button. It is enabled again
    ''' on leaving them, or on entering a viewer button.
    ''' </summary>
    Private Sub RunSmallerButton_MouseEnter(sender As Object, e As EventArgs) Handles RunSmallerButton.MouseEnter
        TimeRatioInput.Enabled = False
    End Sub

    Private Sub RunSmallerButton_MouseLeave(sender As Object, e As EventArgs) Handles RunSmallerButton.MouseLeave
        TimeRatioInput.Enabled = True
    End Sub

    Private Sub RunLargerButton_MouseEnter(sender As Object, e As EventArgs) Handles RunLargerButton.MouseEnter
        TimeRatioInput.Enabled = False
    End Sub

    Private Sub RunLargerButton_MouseLeave(sender As Object, e As EventArgs) Handles RunLargerButton.MouseLeave
        TimeRatioInput.Enabled = True
    End Sub

    Private Sub ViewerRunButton_MouseEnter(sender As Object, e As EventArgs) Handles ViewerRunButton.MouseEnter
        TimeRatioInput.Enabled = True
    End Sub

    Private Sub ViewerLoopButton_MouseEnter(sender As Object, e As EventArgs) Handles ViewerLoopButton.MouseEnter
        TimeRatioInput.Enabled = True
    End Sub

    ''' <summary>
    ''' Releasing the mouse over any of the four run or viewer buttons also disables this form,
    ''' besides the Click handlers doing so.
    ''' </summary>
    Private Sub ViewerRunButton_MouseUp(sender As Object, e As MouseEventArgs) Handles ViewerRunButton.MouseUp
        Me.Enabled = False
    End Sub

    Private Sub ViewerLoopButton_MouseUp(sender As Object, e As MouseEventArgs) Handles ViewerLoopButton.MouseUp
        Me.Enabled = False
    End Sub

    Private Sub RunSmallerButton_MouseUp(sender As Object, e As MouseEventArgs) Handles RunSmallerButton.MouseUp
        Me.Enabled = False
    End Sub

    Private Sub RunLargerButton_MouseUp(sender As Object, e As MouseEventArgs) Handles RunLargerButton.MouseUp
        Me.Enabled = False
    End Sub

    Private Sub Form数値_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub
End Class
