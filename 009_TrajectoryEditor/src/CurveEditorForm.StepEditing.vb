' Handles keyframe editing on the curve editor form: hovering over MenuItem10, MenuItem19 or
' MenuItem20 switches the active group and highlights that item, the insert and delete routines
' add or remove keyframes, and DrawOverlay draws the group 1 markers. Every editing routine works
' from SelectedIndex, shifted by one when IsDirty is True. Each one then changes the key array,
' calls RefreshData, swaps Canvas for a blank bitmap of the same size and refreshes CanvasBox, in
' that order. ProjectOntoLine is a standalone geometry helper.
Partial Public Class CurveEditorForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The last position key is selected when ToolMode is 0 or 1; any other mode keeps index 0.
    ''' PositionKeys must hold at least one key, because the index is used directly to place the
    ''' cursor.
    ''' </summary>
    Private Sub OnPositionMenuEnter(sender As Object, e As EventArgs) Handles MenuItem10.MouseEnter
        SelectedIndex = 0
        AnimStart = 0
        AnimStep = 1
        AnimIndex = 0
        If ToolMode = 0 Then
            SelectedIndex = MotionData.PositionKeys.Length - 1
        End If
        If ToolMode = 1 Then
            SelectedIndex = MotionData.PositionKeys.Length - 1
        End If
        ' The cursor moves to the selected key's screen position, using the same Offset + value *
        ' Scale mapping that DrawOverlay uses.
        CursorX = CInt(OffsetX + MotionData.PositionKeys(SelectedIndex).X * ScaleX)
        CursorY = CInt(OffsetY + MotionData.PositionKeys(SelectedIndex).Y * ScaleY)
        ActiveGroup = 1
        '再描画
        CanvasBox.Refresh()
        Dim imn_w As Integer = Canvas.Width
        Dim imn_h As Integer = Canvas.Height
        ' The old bitmap is disposed before it is replaced, so earlier drawing is cleared without
        ' leaking the previous image. ActiveGroup is set again before the second refresh.
        Canvas.Dispose()
        Canvas = New Bitmap(imn_w, imn_h)
        ActiveGroup = 1
        CanvasBox.Refresh()
        MenuItem11.BackColor = Control.DefaultBackColor
        MenuItem19.BackColor = Control.DefaultBackColor
        MenuItem20.BackColor = Control.DefaultBackColor
        MenuItem10.BackColor = Color.Khaki
    End Sub

    Private Sub OnRotationMenuEnter(sender As Object, e As EventArgs) Handles MenuItem19.MouseEnter
        ' IsLocked stays True only while the pointer is over MenuItem19; OnRotationMenuLeave
        ' clears it.
        IsLocked = True
        SelectedIndex = 0
        AnimStart = 0
        AnimStep = 1
        AnimIndex = 0
        ActiveGroup = 3
        '再描画
        CanvasBox.Refresh()
        Dim imn_w As Integer = Canvas.Width
        Dim imn_h As Integer = Canvas.Height
        Canvas.Dispose()
        Canvas = New Bitmap(imn_w, imn_h)
        ActiveGroup = 3
        CanvasBox.Refresh()
        MenuItem10.BackColor = Control.DefaultBackColor
        MenuItem11.BackColor = Control.DefaultBackColor
        MenuItem20.BackColor = Control.DefaultBackColor
        MenuItem19.BackColor = Color.PaleTurquoise
    End Sub

    Private Sub OnRotationMenuLeave(sender As Object, e As EventArgs) Handles MenuItem19.MouseLeave
        IsLocked = False
        Call CanvasBox.Refresh()
    End Sub

    Private Sub OnTranslucentMenuEnter(sender As Object, e As EventArgs) Handles MenuItem20.MouseEnter
        ' IsGridVisible stays True only while the pointer is over MenuItem20;
        ' OnTranslucentMenuLeave clears it.
        IsGridVisible = True
        SelectedIndex = 0
        AnimStart = 0
        AnimStep = 1
        AnimIndex = 0
        ActiveGroup = 4
        '再描画
        CanvasBox.Refresh()
        Dim imn_w As Integer = Canvas.Width
        Dim imn_h As Integer = Canvas.Height
        Canvas.Dispose()
        Canvas = New Bitmap(imn_w, imn_h)
        ActiveGroup = 4
        CanvasBox.Refresh()
        MenuItem10.BackColor = Control.DefaultBackColor
        MenuItem11.BackColor = Control.DefaultBackColor
        MenuItem19.BackColor = Control.DefaultBackColor
        MenuItem20.BackColor = Color.PaleGreen
    End Sub

    Private Sub OnTranslucentMenuLeave(sender As Object, e As EventArgs) Handles MenuItem20.MouseLeave
        IsGridVisible = False
        Call CanvasBox.Refresh()
    End Sub

    '点(x1,y1)と点(x2,y2)を結ぶ直線上に点(x,y)を射影した点(x0,y0)を求める
    Public Sub ProjectOntoLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x As Single, ByVal y As Single, ByRef x0 As Single, ByRef y0 As Single)
        ' When both differences are zero the segment is a single point and (x1,y1) is
        ' returned.
        Dim dx As Single = x2 - x1
        Dim dy As Single = y2 - y1
        If dx = 0 And dy = 0 Then
            '(x0,y0)はそのまま(x1,y1)となる
            x0 = x1
            y0 = y1
        Else
            ' The projection is onto the infinite line, not clamped to the segment. From (0,0) to
            ' (2,0), point (1,5) gives dx=2, dy=0, so x0=(4*1)/4=1 and y0=0, giving (1,0). Point
            ' (5,1) gives (5,0), beyond the segment's end.
            x0 = (dx * dx * (x - x1) + dx * dy * (y - y1)) / (dx * dx + dy * dy) + x1
            y0 = (dx * dy * (x - x1) + dy * dy * (y - y1)) / (dx * dx + dy * dy) + y1
        End If
    End Sub

    Private Sub DeleteZoomStep()
        '拡大画像の削除
        Dim ko As Integer '拡大画像の番号
        Dim oi As Integer

        Dim i As Integer

        ' The target is SelectedIndex when IsDirty is False and the next index when it is True.
        ko = SelectedIndex
        If IsDirty = True Then
            ko += 1
        End If

        ' Index 0 is never deleted, an index past the end is ignored, and the array must hold at
        ' least three keys so at least two remain.
        If ko <= 0 Then Exit Sub
        If ko > MotionData.ScaleKeys.Length - 1 Then Exit Sub
        If 2 >= MotionData.ScaleKeys.Length Then Exit Sub
        If MsgBox("拡大番号 " & ko & " を削除しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' The removed key's ValueX plus ValueY is added to the previous key's ValueY and KeyTime.
        ' Removing a key with ValueX 4 and ValueY 6 adds 10 to both.
        oi = MotionData.ScaleKeys(ko).ValueX + MotionData.ScaleKeys(ko).ValueY

        MotionData.ScaleKeys(ko - 1).ValueY += oi
        MotionData.ScaleKeys(ko - 1).KeyTime += oi

        '削除される拡大画像より後ろ番号の整列
        For i = ko To MotionData.ScaleKeys.Length - 1 - 1
            MotionData.ScaleKeys(i) = MotionData.ScaleKeys(i + 1)
        Next

        '末尾切り捨て
        ReDim Preserve MotionData.ScaleKeys(MotionData.ScaleKeys.Length - 1 - 1)

        Call RefreshData()

        '画像上書き
        Dim imn_w As Integer = Canvas.Width
        Dim imn_h As Integer = Canvas.Height
        Canvas.Dispose()
        Canvas = New Bitmap(imn_w, imn_h)

        ' SelectedIndex is clamped to the new last index. With 5 keys and SelectedIndex 4, a
        ' deletion leaves length 4 and SelectedIndex 3.
        If SelectedIndex >= MotionData.ScaleKeys.Length - 1 Then
            SelectedIndex = MotionData.ScaleKeys.Length - 1
        End If
        CanvasBox.Refresh()

    End Sub

    ''' <summary>
    ''' This is the same deletion as DeleteZoomStep, for whichever key array is passed. ByRef lets
    ''' the ReDim Preserve below replace the caller's array variable.
    ''' </summary>
    Private Sub DeleteStep(ByRef ded As MotionData.AnimationKeyframe())
        Dim ko As Integer
        Dim oi As Integer

        Dim i As Integer

        ko = SelectedIndex
        If IsDirty = True Then
            ko += 1
        End If

        If ko <= 0 Then Exit Sub
        If ko > ded.Length - 1 Then Exit Sub
        If 2 >= ded.Length Then Exit Sub
        If MsgBox("番号 " & ko & " を削除しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        oi = ded(ko).ValueX + ded(ko).ValueY

        ded(ko - 1).ValueY += oi
        ded(ko - 1).KeyTime += oi

        '削除される番号より後ろ番号の整列
        For i = ko To ded.Length - 1 - 1
            ded(i) = ded(i + 1)
        Next

        '末尾切り捨て
        ReDim Preserve ded(ded.Length - 1 - 1)

        Call RefreshData()

        '画像上書き
        Dim imn_w As Integer = Canvas.Width
        Dim imn_h As Integer = Canvas.Height
        Canvas.Dispose()
        Canvas = New Bitmap(imn_w, imn_h)

        If SelectedIndex >= ded.Length - 1 Then
            SelectedIndex = ded.Length - 1
        End If
        CanvasBox.Refresh()

    End Sub

    Private Sub InsertZoomStep()
        '拡大画像の挿入
        Dim ko As Integer '拡大画像の番号
        Dim i As Integer

        ko = SelectedIndex '選択された番号
        ' Insertion needs SelectedIndex between 1 and the last index; the new key always goes at
        ' position index+1.
        If ko <= 0 Then Exit Sub
        If ko > MotionData.ScaleKeys.Length - 1 Then Exit Sub '拡大画面の数以上の数字は選択できないようにする

        ' When IsDirty is True, the prompt shows index+1 and says "before"; the index is restored
        ' afterwards, so the insertion point is the same in both branches.
        If IsDirty = True Then
            ko += 1
            If MsgBox("拡大番号 " & ko & " 前に挿入しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            ko -= 1
        Else
            If MsgBox("拡大番号 " & ko & " 後に挿入しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If

        ' The array grows by one, and keys from index+1 onward shift right to open the slot.
        ReDim Preserve MotionData.ScaleKeys(MotionData.ScaleKeys.Length)
        For i = MotionData.ScaleKeys.Length - 1 - 1 To ko + 1 Step -1
            MotionData.ScaleKeys(i + 1) = MotionData.ScaleKeys(i)
        Next

        ' The selected key's ValueY is split into thirds. For ValueY 9, n=3: the selected key
        ' keeps ValueY 3 and the new key gets ValueX 3 and ValueY 3, so the total of 9 is kept.
        Dim n As Integer = MotionData.ScaleKeys(ko).ValueY / 3
        MotionData.ScaleKeys(ko).ValueY = n
        MotionData.ScaleKeys(ko + 1).ValueX = n
        MotionData.ScaleKeys(ko + 1).ValueY = n

        FirstGroupTool = 1

        Call RefreshData()

        '画像上書き
        Dim imn_w As Integer = Canvas.Width
        Dim imn_h As Integer = Canvas.Height
        Canvas.Dispose()
        Canvas = New Bitmap(imn_w, imn_h)

        CanvasBox.Refresh()

    End Sub

    Private Sub InsertStep(ByRef ded As MotionData.AnimationKeyframe())
        Dim ko As Integer
        Dim i As Integer

        ko = SelectedIndex
        ' Index 0 is accepted only when IsDirty is True, so that the key is inserted after key 0.
        If ko < 0 Then Exit Sub
        If ko = 0 And IsDirty = False Then Exit Sub
        If ko > ded.Length - 1 Then Exit Sub '数以上の数字は選択できないようにする

        If IsDirty = True Then
            ko += 1
            If MsgBox("番号 " & ko & " 前に挿入しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            ko -= 1
        Else
            If MsgBox("番号 " & ko & " 後に挿入しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If

        ReDim Preserve ded(ded.Length)
        For i = ded.Length - 1 - 1 To ko + 1 Step -1
            ded(i + 1) = ded(i)
        Next

        Dim n As Integer = ded(ko).ValueY / 3
        ded(ko).ValueY = n
        ded(ko + 1).ValueX = n
        ded(ko + 1).ValueY = n
        ' The first matching group rule runs. Group 2 with FirstGroupTool 2 copies KeyStart into
        ' the new key and resets the tool. Group 3 with Divisor 2 sets Divisor to 1. Group 4 with
        ' KindFourState 2 gives the new key Step 100 and sets the state to 1.
        If ActiveGroup = 2 And FirstGroupTool = 2 Then
            ded(ko + 1).KeyStart = ded(ko).KeyStart
            FirstGroupTool = 1
        ElseIf ActiveGroup = 3 And Divisor = 2 Then
            Divisor = 1
        ElseIf ActiveGroup = 4 And KindFourState = 2 Then
            ded(ko + 1).[Step] = 100
            KindFourState = 1
        End If

        Call RefreshData()

        '画像上書き
        Dim imn_w As Integer = Canvas.Width
        Dim imn_h As Integer = Canvas.Height
        Canvas.Dispose()
        Canvas = New Bitmap(imn_w, imn_h)

        CanvasBox.Refresh()
    End Sub

    ''' <summary>
    ''' Draws only when ActiveGroup is 1, mapping each key to screen space as value * Scale +
    ''' Offset.
    ''' </summary>
    Private Sub DrawOverlay(ByRef gmn As Graphics, ByRef gr As Graphics)
        '軌跡描画処理
        If ActiveGroup = 1 Then
            Dim gmnb As Single '座標x
            Dim nextKeyX As Single
            Dim gmni As Single '座標y

            If SelectedIndex >= 0 Then
                gmnb = MotionData.PositionKeys(SelectedIndex).X * ScaleX + OffsetX
                gmni = MotionData.PositionKeys(SelectedIndex).Y * ScaleY + OffsetY

                ' A 20-pixel blue disc marks the selected key only while
                ' DisplaySettings.IsTrailVisible is False.
                If DisplaySettings.IsTrailVisible = False Then
                    gmn.FillEllipse(Brushes.Blue, gmnb - 10, gmni - 10, 20, 20)
                End If
            End If

            ' In ToolMode 1, blue lines join the cursor to the keys before and after ActiveIndex,
            ' each drawn only if that neighbour exists.
            If ToolMode = 1 Then
                If ActiveIndex >= 0 Then
                    If ActiveIndex >= 1 Then
                        gmnb = MotionData.PositionKeys(ActiveIndex - 1).X * ScaleX + OffsetX
                        gmni = MotionData.PositionKeys(ActiveIndex - 1).Y * ScaleY + OffsetY

                        gmn.DrawLine(Pens.Blue, CursorX, CursorY, gmnb, gmni)
                    End If
                    If ActiveIndex <= MotionData.PositionKeys.Length - 1 - 1 Then
                        gmnb = MotionData.PositionKeys(ActiveIndex + 1).X * ScaleX + OffsetX
                        gmni = MotionData.PositionKeys(ActiveIndex + 1).Y * ScaleY + OffsetY

                        gmn.DrawLine(Pens.Blue, CursorX, CursorY, gmnb, gmni)
                    End If
                End If
            ElseIf ToolMode = 0 Then
                ' In ToolMode 0, the cursor gets a blue disc and a line back to the key before
                ' ActiveIndex.
                If ActiveIndex >= 1 Then
                    gmn.FillEllipse(Brushes.Blue, CursorX - 10, CursorY - 10, 20, 20)
                    gmnb = MotionData.PositionKeys(ActiveIndex - 1).X * ScaleX + OffsetX
                    gmni = MotionData.PositionKeys(ActiveIndex - 1).Y * ScaleY + OffsetY
                    gmn.DrawLine(Pens.Blue, CursorX, CursorY, gmnb, gmni)
                End If
            ElseIf ToolMode = 3 AndAlso (SelectedIndex <= MotionData.PositionKeys.Length - 1 - 1 And SelectedIndex >= 1) Then
                gmnb = MotionData.PositionKeys(SelectedIndex - 1).X * ScaleX + OffsetX
                gmni = MotionData.PositionKeys(SelectedIndex - 1).Y * ScaleY + OffsetY
                nextKeyX = MotionData.PositionKeys(SelectedIndex + 1).X * ScaleX + OffsetX
                Dim nextKeyY As Single = MotionData.PositionKeys(SelectedIndex + 1).Y * ScaleY + OffsetY

                gmn.DrawLine(Pens.Red, gmnb, gmni, nextKeyX, nextKeyY)
            End If

            If _showHandles = True Then

                ' The white 10-pixel cursor handle is hidden in ToolMode 4 and 5.
                If ToolMode = 5 Or ToolMode = 4 Then
                Else
                    gmn.FillEllipse(Brushes.White, CursorX - 5, CursorY - 5, 10, 10)
                End If

            End If

        End If

    End Sub

End Class
