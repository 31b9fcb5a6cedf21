' Implements the curve editor's menu and toolbar commands: tool-mode switches, bulk edits of the
' key arrays in MotionData, a text save format with its reader, and the timer-driven playback
' loop. The clamp, mirror and reverse commands change MotionData's arrays in place. They then call
' RefreshData so the Tracker recalculates timings, and replace Canvas with a blank bitmap before
' refreshing CanvasBox. Saving writes four sections in the order position, scale, rotation, alpha,
' each introduced by a '*' line and an upper-bound index, and ReadSaveFile reads them back in that
' same order. Playback begins when StartPlayback configures the Tracker and enables RefreshTimer;
' OnTimerTick then advances and redraws on each tick, and its done branch restores the editor.
Imports System.Runtime
Imports System.Security.Permissions
Imports System.IO
Imports System.Math
Imports System.Windows.Forms.Control
Partial Public Class CurveEditorForm
    Inherits System.Windows.Forms.Form

#Region "宣言"
#Region "フォーム"

#End Region
#Region "  基本"


#End Region


#End Region

#Region "画面"

    ''' <summary>
    ''' Computes a point for scale key keyIndex by blending two consecutive position keys, then
    ''' multiplying by rateX/rateY and adding baseX/baseY; the result comes back through the ByRef
    ''' pointX/pointY. StartFrame and EndFrame serve as a key's x and y here. All arguments are
    ''' late-bound Objects, so the comparisons and arithmetic on them are resolved at run time.
    ''' </summary>
    Public Sub InterpolatePoint(ByRef keyIndex As Object, ByRef baseX As Object, ByRef baseY As Object, ByRef rateX As Object, ByRef rateY As Object, ByRef pointX As Object, ByRef pointY As Object)
        Dim idx As Integer
        Dim startIdx, nextIdx, keyTime, startTime, nextTime As Integer
        Dim startX, nextX, startY, nextY As Single
        idx = CInt(keyIndex)
        ' A negative index reads scale key 0; the >= 1 test below still uses the raw keyIndex, so
        ' negative and zero indexes both start from position key 0.
        If idx < 0 Then
            idx = 0
        End If
        keyTime = MotionData.ScaleKeys(idx).Padding
        startIdx = 0
        If keyIndex >= 1 Then
            ' The start is the position key just before the one counted by this scale key's
            ' KeyCount: KeyCount 3 gives position key 2 as the start and key 3 as the next.
            startIdx = MotionData.ScaleKeys(idx - 1 + 1).KeyCount - 1
        End If
        startTime = MotionData.PositionKeys(startIdx).Time
        startX = MotionData.PositionKeys(startIdx).StartFrame
        startY = MotionData.PositionKeys(startIdx).EndFrame
        nextIdx = startIdx
        nextTime = startTime
        nextX = startX
        nextY = startY
        ' The next key is startIdx + 1, held at the last index so the final key pairs with itself
        ' instead of reading past the end of the array.
        nextIdx = startIdx + 1
        If nextIdx > MotionData.PositionKeys.Length - 1 Then
            nextIdx = MotionData.PositionKeys.Length - 1
        End If
        nextX = MotionData.PositionKeys(nextIdx).StartFrame
        nextY = MotionData.PositionKeys(nextIdx).EndFrame
        nextTime = MotionData.PositionKeys(nextIdx).Length
        ' An enabled scale key snaps straight to the next position key with no blending.
        If MotionData.ScaleKeys(idx).IsEnabled Then
            pointX = MotionData.PositionKeys(nextIdx).StartFrame
            pointY = MotionData.PositionKeys(nextIdx).EndFrame
        ElseIf startTime = nextTime Or nextTime = keyTime Then
            pointX = MotionData.PositionKeys(startIdx).StartFrame
            pointY = MotionData.PositionKeys(startIdx).EndFrame
        Else
            ' The two weights add up to 1 and move the point linearly from start to next. With
            ' startTime 10, nextTime 30, keyTime 15: ratioNext = 5/20 = 0.25 and ratioStart =
            ' 15/20 = 0.75, so start x 0 and next x 40 give 10. VB's / divides in floating point,
            ' so the integer times do not truncate.
            Dim ratioNext As Single = (0 - (startTime - keyTime)) / (nextTime - startTime)
            Dim ratioStart As Single = (nextTime - keyTime) / (nextTime - startTime)
            pointX = startX * ratioStart + nextX * ratioNext
            pointY = startY * ratioStart + nextY * ratioNext
        End If
        ' Maps the key coordinates into the caller's space: rate 2 and base 50 turn 10 into 70.
        pointX = pointX * rateX + baseX
        pointY = pointY * rateY + baseY
    End Sub

    ''' <summary>
    ''' Same blending as InterpolatePoint, but the start key comes from the scale key's Easing minus
    ''' one, the key time comes from KeyTime, and IsLocked decides whether to snap to the next key.
    ''' </summary>
    Public Sub InterpolatePointAt(ByRef keyIndex As Object, ByRef baseX As Object, ByRef baseY As Object, ByRef rateX As Object, ByRef rateY As Object, ByRef pointX As Object, ByRef pointY As Object)
        ' A negative index returns position key 0 as is, without the rate and base scaling that
        ' the normal path applies at the end.
        If keyIndex < 0 Then
            pointX = MotionData.PositionKeys(0).StartFrame
            pointY = MotionData.PositionKeys(0).EndFrame
            Exit Sub
        End If
        Dim startIdx, nextIdx As Integer
        Dim keyTime As Integer = MotionData.ScaleKeys(CInt(keyIndex)).KeyTime
        startIdx = 0
        If keyIndex >= 0 Then
            startIdx = MotionData.ScaleKeys(CInt(keyIndex)).Easing - 1
        End If
        ' Easing 0 would give -1, so the start is held at key 0.
        If startIdx < 0 Then
            startIdx = 0
        End If
        Dim startTime As Integer = MotionData.PositionKeys(startIdx).Time
        Dim nextTime As Integer
        Dim startX As Single = MotionData.PositionKeys(startIdx).StartFrame
        Dim nextX As Single
        Dim startY As Single = MotionData.PositionKeys(startIdx).EndFrame
        nextIdx = startIdx
        nextTime = startTime
        nextX = startX
        Dim nextY As Single = startY
        nextIdx = startIdx + 1
        If nextIdx > MotionData.PositionKeys.Length - 1 Then
            nextIdx = MotionData.PositionKeys.Length - 1
        End If
        nextX = MotionData.PositionKeys(nextIdx).StartFrame
        nextY = MotionData.PositionKeys(nextIdx).EndFrame
        nextTime = MotionData.PositionKeys(nextIdx).Length
        ' A locked scale key takes the next position key directly.
        If MotionData.ScaleKeys(CInt(keyIndex)).IsLocked Then
            pointX = MotionData.PositionKeys(nextIdx).StartFrame
            pointY = MotionData.PositionKeys(nextIdx).EndFrame
        ElseIf startTime = nextTime Or nextTime = keyTime Then
            pointX = MotionData.PositionKeys(startIdx).StartFrame
            pointY = MotionData.PositionKeys(startIdx).EndFrame
        Else
            Dim ratioNext As Single = (0 - (startTime - keyTime)) / (nextTime - startTime)
            Dim ratioStart As Single = (nextTime - keyTime) / (nextTime - startTime)
            pointX = startX * ratioStart + nextX * ratioNext
            pointY = startY * ratioStart + nextY * ratioNext
        End If
        pointX = pointX * rateX + baseX
        pointY = pointY * rateY + baseY
    End Sub

    ''' <summary>
    ''' Shared by one button and three menu items. It switches to mode 0 and puts the cursor on the
    ''' last position key, converting key coordinates to canvas pixels: OffsetX 20, ScaleX 4 and
    ''' StartFrame 25 give CursorX 120.
    ''' </summary>
    Private Sub ResetCursorToEnd(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton1.Click, MenuItem4.Click, MenuItem15.Click, ItemContinuousInputMenuItem.Click
        ToolMode = 0
        ActiveIndex = MotionData.PositionKeys.Length - 1
        CursorX = OffsetX + MotionData.PositionKeys(ActiveIndex).StartFrame * ScaleX
        CursorY = OffsetY + MotionData.PositionKeys(ActiveIndex).EndFrame * ScaleY
        CanvasBox.Refresh()
    End Sub
    ''' <summary>
    ''' Each SetToolMode handler only stores a number in ToolMode, and several controls share one
    ''' handler through its Handles list. OnTimerTick checks for mode 8, StartPlayback sets 6 and
    ''' the end of playback sets 1.
    ''' </summary>
    Private Sub SetToolMode1(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton2.Click, MenuItem1.Click, MenuItem16.Click, ItemMoveMenuItem.Click
        ToolMode = 1
    End Sub
    Private Sub SetToolMode2(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton3.Click, MenuItem2.Click, MenuItem17.Click, ItemInsertMenuItem.Click
        ToolMode = 2
    End Sub
    Private Sub SetToolMode3(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton4.Click, MenuItem3.Click, MenuItem18.Click, ItemDeleteMenuItem.Click
        ToolMode = 3
    End Sub
    Private Sub SetToolMode4(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton9.Click, MenuItem25.Click, ItemStopTimeMenuItem.Click
        ToolMode = 4
    End Sub
    Private Sub SetToolMode7(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem182.Click
        ToolMode = 7
    End Sub
    Private Sub SetToolMode9(sender As Object, e As EventArgs) Handles ParallelMoveMenuItem.Click
        ToolMode = 9
    End Sub

    ''' <summary>
    ''' Clamps every position key's x and y into 0..100, so -5 becomes 0 and 130 becomes 100, then
    ''' recalculates timings and redraws both views.
    ''' </summary>
    Private Sub ClampPointValues(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem172.Click
        Dim i As Integer
        For i = 0 To MotionData.PositionKeys.Length - 1
            If MotionData.PositionKeys(i).StartFrame < 0 Then MotionData.PositionKeys(i).StartFrame = 0
            If MotionData.PositionKeys(i).StartFrame > 100 Then MotionData.PositionKeys(i).StartFrame = 100
            If MotionData.PositionKeys(i).EndFrame < 0 Then MotionData.PositionKeys(i).EndFrame = 0
            If MotionData.PositionKeys(i).EndFrame > 100 Then MotionData.PositionKeys(i).EndFrame = 100
        Next
        RefreshData()
        ' The old bitmap is disposed before a blank one at CanvasBox's current size replaces it,
        ' which frees its resources and clears everything drawn on it.
        If Me.Canvas IsNot Nothing Then Me.Canvas.Dispose()
        Me.Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        CanvasBox.Refresh()
        Host.PositionPictureBox.Refresh()
    End Sub
    ''' <summary>
    ''' After a Yes answer, mirrors x inside the 0..100 range: 30 becomes 70, and running the
    ''' command twice restores the original.
    ''' </summary>
    Private Sub MirrorPointsHorizontally(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem192.Click
        If MsgBox("位置をを全部左右反転しますか", MsgBoxStyle.YesNo + 0) = vbNo Then
            Exit Sub
        End If

        Dim i As Integer
        For i = 0 To MotionData.PositionKeys.Length - 1
            MotionData.PositionKeys(i).StartFrame = 100 - MotionData.PositionKeys(i).StartFrame
        Next
        RefreshData()
        Host.PositionPictureBox.Refresh()
        If Me.Canvas IsNot Nothing Then Me.Canvas.Dispose()
        Me.Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)

        ' The cursor is moved onto the first key's mirrored position.
        CursorX = OffsetX + MotionData.PositionKeys(0).StartFrame * ScaleX
        CursorY = OffsetY + MotionData.PositionKeys(0).EndFrame * ScaleY
        CanvasBox.Refresh()
    End Sub
    ''' <summary>
    ''' Same as the horizontal mirror, applied to y (EndFrame): 20 becomes 80.
    ''' </summary>
    Private Sub MirrorPointsVertically(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem202.Click
        If MsgBox("位置をを全部上下反転しますか", MsgBoxStyle.YesNo + 0) = vbNo Then
            Exit Sub
        End If

        Dim i As Integer
        For i = 0 To MotionData.PositionKeys.Length - 1
            MotionData.PositionKeys(i).EndFrame = 100 - MotionData.PositionKeys(i).EndFrame
        Next
        RefreshData()
        Host.PositionPictureBox.Refresh()
        If Me.Canvas IsNot Nothing Then Me.Canvas.Dispose()
        Me.Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        CursorX = OffsetX + MotionData.PositionKeys(0).StartFrame * ScaleX
        CursorY = OffsetY + MotionData.PositionKeys(0).EndFrame * ScaleY
        CanvasBox.Refresh()
    End Sub


    Private Sub SetToolMode5(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton10.Click, MenuItem24.Click, ItemMoveTimeMenuItem.Click
        ToolMode = 5
    End Sub
    ''' <summary>
    ''' FirstGroupTool takes 1, 2, 3, 7 or 8, one value per menu item, the same set of numbers used
    ''' for Divisor and KindFourState below.
    ''' </summary>
    Private Sub SetPositionMode3(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem28.Click
        FirstGroupTool = 3
    End Sub
    Private Sub SetPositionMode2(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem27.Click
        FirstGroupTool = 2
    End Sub
    Private Sub SetPositionMode1(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem26.Click
        FirstGroupTool = 1
    End Sub
    Private Sub SetPositionMode7(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem37.Click
        FirstGroupTool = 7
    End Sub
    Private Sub SetPositionMode8(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem38.Click
        FirstGroupTool = 8
    End Sub

    Private Sub SetRotationMode1(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem30.Click
        Divisor = 1
    End Sub
    Private Sub SetRotationMode2(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem29.Click
        Divisor = 2
    End Sub
    Private Sub SetRotationMode3(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem31.Click
        Divisor = 3
    End Sub
    Private Sub SetRotationMode7(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem39.Click
        Divisor = 7
    End Sub
    Private Sub SetRotationMode8(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem40.Click
        Divisor = 8
    End Sub

    Private Sub SetScaleMode1(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem32.Click
        KindFourState = 1
    End Sub
    Private Sub SetScaleMode8(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem41.Click
        KindFourState = 8
    End Sub
    Private Sub SetScaleMode2(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem332.Click
        KindFourState = 2
    End Sub
    Private Sub SetScaleMode3(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem34.Click
        KindFourState = 3
    End Sub
    Private Sub SetScaleMode7(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem42.Click
        KindFourState = 7
    End Sub

    ''' <summary>
    ''' Passes the alpha key array to NormalizeSegments only after a Yes answer; No leaves the data
    ''' untouched. The rotation and scale variants below work the same way.
    ''' </summary>
    Private Sub ConfirmDistributeTransparentPoints(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem01.Click
        Dim message As String
        message = "透明位置をやや等間隔に配置しますか"
        If MsgBox(message, MsgBoxStyle.YesNo + 0) = vbNo Then
            Exit Sub
        End If
        NormalizeSegments(MotionData.AlphaKeys)
    End Sub
    ''' <summary>
    ''' After a Yes answer, negates each rotation key's KeyEnd, so 90 becomes -90 and -45 becomes
    ''' 45; a second run restores the original.
    ''' </summary>
    Private Sub ReverseRotationDirections(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem152.Click
        If MsgBox("回転方向を全部逆回転に反転しますか", MsgBoxStyle.YesNo + 0) = vbNo Then
            Exit Sub
        End If

        Dim i As Integer
        For i = 0 To MotionData.RotateKeys.Length - 1
            MotionData.RotateKeys(i).KeyEnd = 0 - MotionData.RotateKeys(i).KeyEnd
        Next

        RefreshData()
        Host.RotationPictureBox.Refresh()
        If Me.Canvas IsNot Nothing Then Me.Canvas.Dispose()
        Me.Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        CanvasBox.Refresh()
    End Sub
    Private Sub ConfirmDistributeRotationPoints(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem02.Click
        Dim message As String
        message = "回転位置をやや等間隔に配置しますか"
        If MsgBox(message, MsgBoxStyle.YesNo + 0) = vbNo Then
            Exit Sub
        End If
        NormalizeSegments(MotionData.RotateKeys)
    End Sub
    Private Sub ConfirmDistributeScalePoints(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem03.Click
        Dim message As String
        message = "拡大位置をやや等間隔に配置しますか"
        If MsgBox(message, MsgBoxStyle.YesNo + 0) = vbNo Then
            Exit Sub
        End If
        NormalizeSegments(MotionData.ScaleKeys)
    End Sub

    Private Sub OnBlankClick(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    ''' <summary>
    ''' Closes this form first, then calls the parameterless ExitApplication.
    ''' </summary>
    Private Sub ExitApplication(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem14.Click, MenuItem21.Click
        Me.Close()
        ExitApplication()
    End Sub

    ''' <summary>
    ''' Asks for a .dat path starting in the shared trail data folder and stores it in
    ''' AppState.PosSaveFilePath, which WriteSaveFile then writes to; Cancel leaves the stored path
    ''' unchanged.
    ''' </summary>
    Private Sub SaveDataFileAs(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton5.Click, MenuItem6.Click, MenuItem13.Click
        SaveImageDialog.InitialDirectory = AppState.TrailDataPath '共通フォルダ
        SaveImageDialog.Filter = "Text|*.dat;"
        If SaveImageDialog.ShowDialog = DialogResult.Cancel Then Exit Sub
        AppState.PosSaveFilePath = SaveImageDialog.FileName
        WriteSaveFile()
    End Sub


    ''' <summary>
    ''' Writes the four key arrays as text to AppState.PosSaveFilePath, replacing any existing
    ''' content because the file is opened for Output. The layout is a warning line, an AllTime line
    ''' with file name and total time, and a blank line. Each section then has a title line, a '*'
    ''' line, the highest index and one comma-separated row per key, and the file ends with END.
    ''' ReadSaveFile depends on this exact order of sections and fields.
    ''' </summary>
    Sub WriteSaveFile()
        Dim warning As String
        warning = "※　警告　：　このファイルを直接開いて変更した場合の動作は保証しません　※"

        Dim text As String
        Dim fileNum As Integer

        fileNum = FreeFile()
        FileOpen(fileNum, AppState.PosSaveFilePath, OpenMode.Output)

        Dim posIndex As Integer
        Dim scaleIndex As Integer
        Dim rotateIndex As Integer
        Dim alphaIndex As Integer
        Dim fileTitle As String
        fileTitle = System.IO.Path.GetFileNameWithoutExtension(AppState.PosSaveFilePath)

        text = ""

        ' The total time is the last position key's Time; the form's AllTime field is updated here
        ' as well as written to the header.
        AllTime = MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).Time
        text = "AllTime ," & fileTitle & "," & AllTime


        PrintLine(fileNum, warning)
        PrintLine(fileNum, text)
        PrintLine(fileNum, "")
        text = "*位置SaveData　"
        PrintLine(fileNum, text)
        PrintLine(fileNum, "*")
        ' The count written is Length - 1, the upper bound, which ReadSaveFile passes straight to
        ' ReDim, so 5 keys are written as 4.
        PrintLine(fileNum, MotionData.PositionKeys.Length - 1)

        ' A position row holds index, PositionX, StartFrame, EndFrame and PositionY. The index is
        ' padded and cut to its last three characters, and the reader discards it.
        For posIndex = 0 To MotionData.PositionKeys.Length - 1
            ' Right keeps the last N characters, N at least the value's length, so short values are
            ' right-aligned and longer ones are written whole: 1234567 in a 6-wide field is 1234567.
            text = Microsoft.VisualBasic.Right("   " & posIndex, 3) & "," & Microsoft.VisualBasic.Right("     " & MotionData.PositionKeys(posIndex).PositionX, Math.Max(6, Len(CStr(MotionData.PositionKeys(posIndex).PositionX)))) & "," & Microsoft.VisualBasic.Right("    " & MotionData.PositionKeys(posIndex).StartFrame, Math.Max(4, Len(CStr(MotionData.PositionKeys(posIndex).StartFrame)))) & "," & Microsoft.VisualBasic.Right("    " & MotionData.PositionKeys(posIndex).EndFrame, Math.Max(4, Len(CStr(MotionData.PositionKeys(posIndex).EndFrame)))) & "," & Microsoft.VisualBasic.Right("     " & MotionData.PositionKeys(posIndex).PositionY, Math.Max(6, Len(CStr(MotionData.PositionKeys(posIndex).PositionY))))
            PrintLine(fileNum, text)
        Next

        text = "*拡大SaveData　"
        PrintLine(fileNum, text)
        PrintLine(fileNum, "*")
        PrintLine(fileNum, MotionData.ScaleKeys.Length - 1)

        ' A scale row holds index, ValueX, KeyStart and ValueY; no other scale key field is
        ' written.
        For scaleIndex = 0 To MotionData.ScaleKeys.Length - 1
            text = Microsoft.VisualBasic.Right("  " & scaleIndex, 3) & "," & Microsoft.VisualBasic.Right("    " & MotionData.ScaleKeys(scaleIndex).ValueX, Math.Max(6, Len(CStr(MotionData.ScaleKeys(scaleIndex).ValueX)))) & "," & Microsoft.VisualBasic.Right("   " & MotionData.ScaleKeys(scaleIndex).KeyStart, Math.Max(4, Len(CStr(MotionData.ScaleKeys(scaleIndex).KeyStart)))) & "," & Microsoft.VisualBasic.Right("    " & MotionData.ScaleKeys(scaleIndex).ValueY, Math.Max(6, Len(CStr(MotionData.ScaleKeys(scaleIndex).ValueY))))
            PrintLine(fileNum, text)
        Next

        text = "*回転SaveData　"
        PrintLine(fileNum, text)
        PrintLine(fileNum, "*")
        PrintLine(fileNum, MotionData.RotateKeys.Length - 1)

        ' A rotation row holds index, ValueX, KeyEnd and ValueY.
        For rotateIndex = 0 To MotionData.RotateKeys.Length - 1
            text = Microsoft.VisualBasic.Right("  " & rotateIndex, 3) & "," & Microsoft.VisualBasic.Right("    " & MotionData.RotateKeys(rotateIndex).ValueX, Math.Max(6, Len(CStr(MotionData.RotateKeys(rotateIndex).ValueX)))) & "," & Microsoft.VisualBasic.Right("   " & MotionData.RotateKeys(rotateIndex).KeyEnd, Math.Max(4, Len(CStr(MotionData.RotateKeys(rotateIndex).KeyEnd)))) & "," & Microsoft.VisualBasic.Right("    " & MotionData.RotateKeys(rotateIndex).ValueY, Math.Max(6, Len(CStr(MotionData.RotateKeys(rotateIndex).ValueY))))
            PrintLine(fileNum, text)
        Next

        text = "*透明SaveData　"
        PrintLine(fileNum, text)
        PrintLine(fileNum, "*")
        PrintLine(fileNum, MotionData.AlphaKeys.Length - 1)

        ' An alpha row holds index, ValueX, Step and ValueY.
        For alphaIndex = 0 To MotionData.AlphaKeys.Length - 1
            text = Microsoft.VisualBasic.Right("  " & alphaIndex, 3) & "," & Microsoft.VisualBasic.Right("    " & MotionData.AlphaKeys(alphaIndex).ValueX, Math.Max(6, Len(CStr(MotionData.AlphaKeys(alphaIndex).ValueX)))) & "," & Microsoft.VisualBasic.Right("   " & MotionData.AlphaKeys(alphaIndex).Step, Math.Max(4, Len(CStr(MotionData.AlphaKeys(alphaIndex).Step)))) & "," & Microsoft.VisualBasic.Right("    " & MotionData.AlphaKeys(alphaIndex).ValueY, Math.Max(6, Len(CStr(MotionData.AlphaKeys(alphaIndex).ValueY))))
            PrintLine(fileNum, text)
        Next


        ' ReadSaveFile stops after the alpha rows and never reads this END line.
        PrintLine(fileNum, "END")

        FileClose(fileNum)

    End Sub


    ''' <summary>
    ''' Opens a .txt or .dat file and hands its path to the Tracker's LoadTrajectory instead of
    ''' ReadSaveFile, then shows the preview form.
    ''' </summary>
    Private Sub LoadDataFile(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton6.Click, MenuItem5.Click, MenuItem12.Click
        OpenImageDialog.InitialDirectory = AppState.TrailDataPath
        OpenImageDialog.Filter = "Text|*.txt;*.dat;"
        If OpenImageDialog.ShowDialog = DialogResult.Cancel Then Exit Sub
        AppState.PosSaveFilePath = OpenImageDialog.FileName
        ' The chosen path is stored in AppState before LoadTrajectory is called with it.
        MotionData.Tracker.LoadTrajectory(AppState.PosSaveFilePath)
        ShowPreviewForm(sender, e)
    End Sub


    ''' <summary>
    ''' Reads the layout WriteSaveFile produces from AppState.PosSaveFilePath back into MotionData.
    ''' It then rebuilds the canvas, recalculates timings and puts the cursor on the last position
    ''' key.
    ''' </summary>
    Sub ReadSaveFile()
        Dim canvasWidth As Integer
        Dim canvasHeight As Integer
        Dim count As Integer
        Dim fileNum As Integer
        fileNum = FreeFile()
        FileOpen(fileNum, AppState.PosSaveFilePath, OpenMode.Input)
        ' The Finally closes the file even when parsing fails partway; arrays already resized or
        ' filled stay as they were at that point.
        Try


        Dim line As String
        line = ""
' Skips lines up to the next '*' line, so the warning, AllTime and section title lines are
' ignored. A file with no further '*' runs LineInput past the end, which raises an error.
SkipToPosition:
        line = LineInput(fileNum)
        If line <> "*" Then GoTo SkipToPosition
        ' count is the saved upper bound, so ReDim gives count + 1 elements and the loop reads
        ' count + 1 rows.
        Input(fileNum, count)

        ' ReDim Preserve keeps the existing elements up to the new bound, and only the fields read
        ' below are overwritten in them.
        ReDim Preserve MotionData.PositionKeys(count)
        Dim posIndex As Integer
        For posIndex = 0 To count
            ' The leading index field of each row is read into line and thrown away.
            Input(fileNum, line)
            Input(fileNum, MotionData.PositionKeys(posIndex).PositionX)
            Input(fileNum, MotionData.PositionKeys(posIndex).StartFrame)
            Input(fileNum, MotionData.PositionKeys(posIndex).EndFrame)
            Input(fileNum, MotionData.PositionKeys(posIndex).PositionY)
        Next

' The scale, rotation and alpha sections repeat the same steps (skip to '*', read the count,
' resize, read rows), each with three fields per row after the index.
SkipToScale:
        line = LineInput(fileNum)
        If line <> "*" Then GoTo SkipToScale
        Input(fileNum, count)

        ReDim Preserve MotionData.ScaleKeys(count)

        Dim scaleIndex As Integer
        For scaleIndex = 0 To count
            Input(fileNum, line)
            Input(fileNum, MotionData.ScaleKeys(scaleIndex).ValueX)
            Input(fileNum, MotionData.ScaleKeys(scaleIndex).KeyStart)
            Input(fileNum, MotionData.ScaleKeys(scaleIndex).ValueY)
        Next

SkipToRotate:
        line = LineInput(fileNum)
        If line <> "*" Then GoTo SkipToRotate
        Input(fileNum, count)

        ReDim Preserve MotionData.RotateKeys(count)

        Dim rotateIndex As Integer
        For rotateIndex = 0 To count
            Input(fileNum, line)
            Input(fileNum, MotionData.RotateKeys(rotateIndex).ValueX)
            Input(fileNum, MotionData.RotateKeys(rotateIndex).KeyEnd)
            Input(fileNum, MotionData.RotateKeys(rotateIndex).ValueY)
        Next

SkipToAlpha:
        line = LineInput(fileNum)
        If line <> "*" Then GoTo SkipToAlpha
        Input(fileNum, count)


        ReDim Preserve MotionData.AlphaKeys(count)

        Dim alphaIndex As Integer
        For alphaIndex = 0 To count
            Input(fileNum, line)
            Input(fileNum, MotionData.AlphaKeys(alphaIndex).ValueX)
            Input(fileNum, MotionData.AlphaKeys(alphaIndex).Step)
            Input(fileNum, MotionData.AlphaKeys(alphaIndex).ValueY)
        Next

        Finally
            FileClose(fileNum)
        End Try

        ' The canvas is replaced by a blank bitmap of the same size before timings are
        ' recalculated and the view is redrawn.
        canvasWidth = Canvas.Width
        canvasHeight = Canvas.Height
        Canvas.Dispose()
        Canvas = New Bitmap(canvasWidth, canvasHeight)
        RefreshData()

        ' Moves the cursor onto the last position key and sets SelectedIndex back to 0.
        ActiveIndex = MotionData.PositionKeys.Length - 1
        CursorX = MotionData.PositionKeys(ActiveIndex).StartFrame * ScaleX + OffsetX
        CursorY = MotionData.PositionKeys(ActiveIndex).EndFrame * ScaleY + OffsetY
        SelectedIndex = 0
        CanvasBox.Refresh()
        Host.PositionPictureBox.Refresh()

    End Sub
    ''' <summary>
    ''' For each key from index 1, PositionX receives the distance from the previous key's
    ''' (StartFrame, EndFrame), scaled by 10 / 1.414 * 4, while key 0 keeps its PositionX. Going
    ''' from (0,0) to (3,4) gives distance 5, and 5 * 10 / 1.414 * 4 is about 141.4.
    ''' </summary>
    Private Sub RecalculateSegmentLengths(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton7.Click, MenuItem7.Click, MenuItem23.Click
        Dim i As Integer
        ' Because these locals are Integer, fractional coordinates are rounded to whole numbers
        ' before the distance is taken.
        Dim prevX As Integer
        Dim prevY As Integer
        Dim curX As Integer
        Dim curY As Integer
        Dim distance As Single
        Dim phase As Integer
        For i = 1 To MotionData.PositionKeys.Length - 1
            prevX = MotionData.PositionKeys(i - 1).StartFrame
            prevY = MotionData.PositionKeys(i - 1).EndFrame
            curX = MotionData.PositionKeys(i).StartFrame
            curY = MotionData.PositionKeys(i).EndFrame
            distance = Sqrt((prevX - curX) ^ 2 + (prevY - curY) ^ 2)
            MotionData.PositionKeys(i).PositionX = distance * 10 / 1.414 * 4
        Next

        ' PositionY cycles through 100, 200, 300 and 0 for keys 1, 2, 3 and 4, then repeats; key 0
        ' is left as it was.
        For i = 1 To MotionData.PositionKeys.Length - 1
            phase = (i Mod 4) * 100
            MotionData.PositionKeys(i).PositionY = phase
        Next

        RefreshData()
    End Sub
    ''' <summary>
    ''' Clamp, mirror, reverse, load and segment recalculation all end here, which makes the Tracker
    ''' recalculate timings from the changed keys.
    ''' </summary>
    Private Sub RefreshData()
        MotionData.Tracker.RecalculateTimings()
    End Sub
    ''' <summary>
    ''' Runs on every RefreshTimer tick, every 17 ms once StartPlayback has set the interval. It
    ''' advances playback unless idle, redraws, and restores the editor when playback ends.
    ''' </summary>
    Private Sub OnTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshTimer.Tick

        ' While IsReady is True the tick does nothing at all, playback included.
        If IsReady = True Then Exit Sub
        If DisplaySettings.IsPlaybackIdle = False Then MotionData.Tracker.AdvancePlayback()
        If ActiveGroup = 1 Then
            ' In this mode OnSecondTick replaces the normal tick, and the enlarged view refresh
            ' and playback end below are skipped.
            If ToolMode = 8 Then
                OnSecondTick()
                CanvasBox.Refresh()
                Exit Sub
            End If
        End If
        CanvasBox.Refresh()
        ' Errors while refreshing the enlarged view are swallowed so that one failed redraw does
        ' not stop the tick.
        If IsLoop = True Then
            Try
                EnlargedView.PictureBoxLarge.Refresh()
            Catch ex As Exception
            End Try
        End If
        ' The timer is switched off before the modal ExitNoticeForm opens; otherwise ticks could
        ' keep firing during the dialog and enter this branch again. Clearing IsPlaybackDone at
        ' the end makes the branch run once per playback.
        If DisplaySettings.IsPlaybackDone = True Then
            RefreshTimer.Enabled = 0
            CanvasBox.Refresh()
            IsBusy = False
            DisplaySettings.IsTrailVisible = False
            IsHighlighted = False
            ToolMode = 1
            CanvasBox.Refresh()
            Dim notice As New ExitNoticeForm
            notice.ShowDialog()
            EnlargedView.Hide()
            ' Undoes StartPlayback's disabling of the menu, and Host is re-enabled a few lines
            ' below.
            MainMenuStrip.Enabled = True
            IsBusy = False
            DisplaySettings.IsTrailVisible = False
            IsHighlighted = False
            ToolMode = 1
            RefreshTimer.Enabled = False
            DisplaySettings.IsPlaybackDone = False
            Host.Enabled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Three menu items start playback through separate one-line handlers.
    ''' </summary>
    Private Sub OnPlayClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem08.Click
        StartPlayback()
    End Sub
    Private Sub OnPlayMenuClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem09.Click
        StartPlayback()
    End Sub
    Private Sub OnPlayToolClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem102.Click
        StartPlayback()
    End Sub
    ''' <summary>
    ''' Leaves group 1 and looping by setting ActiveGroup to 0 and IsLoop off, restores the window
    ''' to normal size, then starts playback again.
    ''' </summary>
    Public Sub ReturnToEditor(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem22.Click
        ActiveGroup = 0
        IsLoop = 0
        Me.WindowState = FormWindowState.Normal
        StartPlayback()
    End Sub
    ''' <summary>
    ''' IsBusy is raised before playback starts, and OnTimerTick clears it when playback ends.
    ''' </summary>
    Private Sub OnForcedPlayClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem35.Click
        IsBusy = True
        RequestPlayback(sender, e)
    End Sub
    Private Sub RequestPlayback(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton8.Click, MenuItem8.Click
        StartPlayback()
    End Sub
    ''' <summary>
    ''' Prepares and starts playback; from then on OnTimerTick drives it.
    ''' </summary>
    Private Sub StartPlayback()
        CanvasBox.Refresh()
        ' Sleep blocks the UI thread for half a second after the redraw, before playback begins.
        System.Threading.Thread.Sleep(500)
        ToolMode = 6
        ' The menu and host stay disabled for the whole playback; only OnTimerTick's playback-end branch
        ' turns them back on.
        MainMenuStrip.Enabled = 0
        AppState.IsStoppedEarly = 0
        Host.Enabled = False

        MotionData.PlaybackTimeRatio = AppState.TimeRatio

        ' The current view offset and scale are handed over before BeginPlayback is called.
        With MotionData.Tracker
            .OffsetX = OffsetX
            .OffsetY = OffsetY
            .ScaleX = ScaleX
            .ScaleY = ScaleY
        End With
        If IsLoop = False Then
            Me.BringToFront()
        End If
        ' BeginPlayback runs only after the time ratio, offset and scale are set; the 17 ms timer
        ' interval then gives about 59 ticks per second.
        MotionData.Tracker.BeginPlayback()
        RefreshTimer.Interval = 17
        RefreshTimer.Enabled = 1
    End Sub
    Private Sub OpenAppFolder(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem36.Click
        ' Process.Start is given the folder the application started from.
        Process.Start(Application.StartupPath)
    End Sub

    ''' <summary>
    ''' Hovering over MenuItem11 restarts the animation counters from 0 with step 1, clears the canvas and
    ''' highlights it.
    ''' </summary>
    Private Sub BeginResetAnimation(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem11.MouseEnter
        IsAligned = True
        SelectedIndex = 0
        AnimStart = 0
        AnimStep = 1
        AnimIndex = 0
        ActiveGroup = 2
        CanvasBox.Refresh()
        Dim canvasWidth As Integer
        Dim canvasHeight As Integer
        canvasWidth = Canvas.Width
        canvasHeight = Canvas.Height
        ' Clears the canvas as in ClampPointValues, keeping its current size.
        Canvas.Dispose()
        Canvas = New Bitmap(canvasWidth, canvasHeight)
        ActiveGroup = 2
        CanvasBox.Refresh()

        ' The other three items go back to the default color so only MenuItem11 stays highlighted.
        MenuItem10.BackColor = DefaultBackColor
        MenuItem19.BackColor = DefaultBackColor
        MenuItem20.BackColor = DefaultBackColor

        MenuItem11.BackColor = System.Drawing.Color.PeachPuff

    End Sub
    ''' <summary>
    ''' Leaving only clears IsAligned; the counters, ActiveGroup 2 and the item's color set on enter
    ''' stay as they are.
    ''' </summary>
    Private Sub EndResetAnimation(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem11.MouseLeave
        IsAligned = False
        CanvasBox.Refresh()
    End Sub

#End Region

End Class
