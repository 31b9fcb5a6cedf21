' Menu and button handlers of the curve editor form that rebuild and extend the four parallel key
' arrays in MotionData (position, scale, rotation, alpha), set single values on the selected key,
' and run a step-by-step guided tour. Key edits act on the element at SelectedIndex. The track
' builder uses DisplaySettings.Mode as the index of the newest key and resizes all four arrays to
' it together, so after each added key they have equal length. The tour keeps its position in
' AppState.TourStep: Previous and Next move it, ResetMenuHighlights clears the old highlight, and
' ShowCurrentStep stores TourTitle and TourBody, blinks the overlay by switching LineColor, and
' then highlights a menu item. DrawStepOverlay paints that text onto a Graphics and fills a box
' behind it only while LineColor differs from the default control color.
Partial Public Class CurveEditorForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rewrites only element 0 of each key array and sets Mode back to 0; the arrays are not
    ''' resized here, but the next OnSecondTick raises Mode to 1 and its ReDim Preserve cuts every
    ''' array to two elements, dropping older keys.
    ''' </summary>
    Private Sub ResetTrackArrays(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem43.Click
        '初期リセット

        ''軌跡リセット
        Me.ActiveGroup = 1
        ' ToolMode 8 matches no case in SyncPositionMenu, so the position menu shows no check
        ' after a reset.
        Me.ToolMode = 8
        DisplaySettings.Mode = 0 '点序数値

        'position
        MotionData.PositionKeys(DisplaySettings.Mode).StartFrame = 50
        MotionData.PositionKeys(DisplaySettings.Mode).EndFrame = 50
        ' Length is the running total that OnSecondTick reads from the previous key; starting at
        ' 500 makes the first added key total 1000.
        MotionData.PositionKeys(DisplaySettings.Mode).Length = 500
        MotionData.PositionKeys(DisplaySettings.Mode).Time = 500
        MotionData.PositionKeys(DisplaySettings.Mode).PositionY = 0

        'scale
        MotionData.ScaleKeys(DisplaySettings.Mode).KeyStart = 50
        MotionData.ScaleKeys(DisplaySettings.Mode).ValueX = 500
        MotionData.ScaleKeys(DisplaySettings.Mode).ValueY = 0
        MotionData.ScaleKeys(DisplaySettings.Mode).Padding = 500
        MotionData.ScaleKeys(DisplaySettings.Mode).KeyTime = 500

        'angle
        MotionData.RotateKeys(DisplaySettings.Mode).KeyEnd = 0
        ' Key 0 starts with KeyEnd and Unit at 0, while keys added by OnSecondTick get KeyEnd 45.
        MotionData.RotateKeys(DisplaySettings.Mode).Unit = 0
        MotionData.RotateKeys(DisplaySettings.Mode).ValueX = 500
        MotionData.RotateKeys(DisplaySettings.Mode).ValueY = 0
        MotionData.RotateKeys(DisplaySettings.Mode).Padding = 500
        MotionData.RotateKeys(DisplaySettings.Mode).KeyTime = 500

        'trance
        MotionData.AlphaKeys(DisplaySettings.Mode).Step = 100
        MotionData.AlphaKeys(DisplaySettings.Mode).ValueX = 500
        MotionData.AlphaKeys(DisplaySettings.Mode).ValueY = 0
        MotionData.AlphaKeys(DisplaySettings.Mode).Padding = 500
        MotionData.AlphaKeys(DisplaySettings.Mode).KeyTime = 500


        ' RefreshTimer is left enabled here; ShowCurrentStep also switches it off and on.
        Me.RefreshTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Appends one key to each of the four arrays at most once per wall-clock second. The new
    ''' position key is the last press point mapped into model units, and every new key's time is
    ''' the previous position key's Length plus 500.
    ''' </summary>
    Private Sub OnSecondTick()
        '軌跡追加

        '現在の秒数
        Static lastSecond As Integer = -1
        ' lastSecond is Static, so it survives between calls and starts at -1, letting the first
        ' call through. Only the seconds field is compared, so two calls exactly a minute apart
        ' count as the same second and the later one returns early.
        Dim nowSecond As Integer = Now.Second
        If lastSecond = nowSecond Then '前回と秒数異なれば以下処理へ
            Exit Sub
        Else
            lastSecond = nowSecond
        End If

        ' Mode becomes the index of the key being added; ActiveIndex, SelectedIndex and AnimStep
        ' follow it, so the new key is the selected one.
        DisplaySettings.Mode += 1 '点序数値

        ActiveIndex = DisplaySettings.Mode '点番号
        SelectedIndex = DisplaySettings.Mode '点番号

        '安全停止送り戻し用
        AnimStep = DisplaySettings.Mode

        'position
        ReDim Preserve MotionData.PositionKeys(DisplaySettings.Mode)
        ' ReDim Preserve to Mode gives Mode + 1 elements and keeps existing values; a longer array
        ' loses its tail. Press coordinates lose the offset and are divided by the scale, e.g.
        ' _pressX 250, OffsetX 50, ScaleX 2 gives 100; CInt rounds halves to even, so 2.5 becomes
        ' 2.
        MotionData.PositionKeys(DisplaySettings.Mode).StartFrame = CInt((Me._pressX - Me.OffsetX) / Me.ScaleX)
        MotionData.PositionKeys(DisplaySettings.Mode).EndFrame = CInt((Me._pressY - Me.OffsetY) / Me.ScaleY)
        MotionData.PositionKeys(DisplaySettings.Mode).PositionX = 500 '次点送り時間
        MotionData.PositionKeys(DisplaySettings.Mode).PositionY = 0
        ' total is the new key's cumulative time: previous Length plus this key's 500. After a
        ' reset (Length 500) the first added key gets 1000, the next 1500. Reading index Mode - 1
        ' needs Mode of at least 1, which the increment above gives when Mode starts at 0.
        Dim total As Integer = MotionData.PositionKeys(DisplaySettings.Mode - 1).Length + MotionData.PositionKeys(DisplaySettings.Mode).PositionX
        MotionData.PositionKeys(DisplaySettings.Mode).Length = total
        MotionData.PositionKeys(DisplaySettings.Mode).Time = total

        'scale
        ReDim Preserve MotionData.ScaleKeys(DisplaySettings.Mode)
        ' Scale, rotation and alpha keys store the same total in Padding and KeyTime, so their
        ' timing matches the position key of the same index.
        MotionData.ScaleKeys(DisplaySettings.Mode).KeyStart = 50
        MotionData.ScaleKeys(DisplaySettings.Mode).ValueX = 500
        MotionData.ScaleKeys(DisplaySettings.Mode).ValueY = 0
        MotionData.ScaleKeys(DisplaySettings.Mode).Padding = total
        MotionData.ScaleKeys(DisplaySettings.Mode).KeyTime = total

        'angle
        ReDim Preserve MotionData.RotateKeys(DisplaySettings.Mode)
        ' KeyEnd is a fixed 45, while Unit is raised by 45 from the value already in this same new
        ' slot, not from the previous key.
        MotionData.RotateKeys(DisplaySettings.Mode).KeyEnd = 45
        MotionData.RotateKeys(DisplaySettings.Mode).Unit = MotionData.RotateKeys(DisplaySettings.Mode).Unit + 45
        MotionData.RotateKeys(DisplaySettings.Mode).ValueX = 500
        MotionData.RotateKeys(DisplaySettings.Mode).ValueY = 0
        MotionData.RotateKeys(DisplaySettings.Mode).Padding = total
        MotionData.RotateKeys(DisplaySettings.Mode).KeyTime = total

        'trance
        ReDim Preserve MotionData.AlphaKeys(DisplaySettings.Mode)
        ' Step 100 equals the value ResetTrackArrays gives key 0 and the upper bound that
        ' ApplyAlpha clamps to.
        MotionData.AlphaKeys(DisplaySettings.Mode).Step = 100
        MotionData.AlphaKeys(DisplaySettings.Mode).ValueX = 500
        MotionData.AlphaKeys(DisplaySettings.Mode).ValueY = 0
        MotionData.AlphaKeys(DisplaySettings.Mode).Padding = total
        MotionData.AlphaKeys(DisplaySettings.Mode).KeyTime = total

    End Sub


    ''' <summary>
    ''' These five handlers pass fixed percentages to ApplyOpacity for the selected key.
    ''' </summary>
    Private Sub SetOpacity5(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem44.Click
        Me.ApplyOpacity(5)
    End Sub
    Private Sub SetOpacity25(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem45.Click
        Me.ApplyOpacity(25)
    End Sub
    Private Sub SetOpacity50(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem46.Click
        Me.ApplyOpacity(50)
    End Sub
    Private Sub SetOpacity75(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem47.Click
        Me.ApplyOpacity(75)
    End Sub
    Private Sub SetOpacity100(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem48.Click
        Me.ApplyOpacity(100)
    End Sub
    ''' <summary>
    ''' Clamps value to 0..100 and writes it to KeyStart of the selected scale key, not to an alpha
    ''' key. A SelectedIndex outside the array, such as -1, leaves everything unchanged, and unlike
    ''' ApplyRotation nothing is redrawn.
    ''' </summary>
    Private Sub ApplyOpacity(ByVal value As Integer)
        '拡大率最大最小
        If value < 0 Then value = 0
        If value > 100 Then value = 100

        ' And evaluates both comparisons, which is harmless here because neither one indexes the
        ' array.
        If (0 <= SelectedIndex) And (SelectedIndex <= MotionData.ScaleKeys.Length - 1) Then
            MotionData.ScaleKeys(SelectedIndex).KeyStart = value
        End If

    End Sub


    ''' <summary>
    ''' These five handlers pass fixed percentages to ApplyAlpha for the selected key.
    ''' </summary>
    Private Sub SetAlpha5(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem49.Click
        Me.ApplyAlpha(5)
    End Sub
    Private Sub SetAlpha25(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem50.Click
        Me.ApplyAlpha(25)
    End Sub
    Private Sub SetAlpha50(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem51.Click
        Me.ApplyAlpha(50)
    End Sub
    Private Sub SetAlpha75(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem52.Click
        Me.ApplyAlpha(75)
    End Sub
    Private Sub SetAlpha100(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem53.Click
        Me.ApplyAlpha(100)
    End Sub
    ''' <summary>
    ''' Same clamp-and-bounds pattern as ApplyOpacity, but writing Step of the selected alpha key;
    ''' an out-of-range SelectedIndex is ignored and no redraw is asked for.
    ''' </summary>
    Private Sub ApplyAlpha(ByVal value As Integer)
        '透過率最大最小
        If value < 0 Then value = 0
        If value > 100 Then value = 100

        If (0 <= SelectedIndex) And (SelectedIndex <= MotionData.AlphaKeys.Length - 1) Then
            MotionData.AlphaKeys(SelectedIndex).Step = value
        End If

    End Sub


    ''' <summary>
    ''' The ten preset handlers cover 45, 90, 180, 360 and 720 and their negatives; ResetRotation
    ''' passes 0.
    ''' </summary>
    Private Sub RotateBy45(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem54.Click
        Me.ApplyRotation(45)
    End Sub
    Private Sub RotateBy90(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem55.Click
        Me.ApplyRotation(90)
    End Sub
    Private Sub RotateBy180(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem56.Click
        Me.ApplyRotation(180)
    End Sub
    Private Sub RotateBy360(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem57.Click
        Me.ApplyRotation(360)
    End Sub
    Private Sub RotateBy720(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem58.Click
        Me.ApplyRotation(720)
    End Sub
    Private Sub RotateByMinus45(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem59.Click
        Me.ApplyRotation(-45)
    End Sub
    Private Sub RotateByMinus90(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem60.Click
        Me.ApplyRotation(-90)
    End Sub
    Private Sub RotateByMinus180(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateMinus180MenuItem.Click
        Me.ApplyRotation(-180)
    End Sub
    Private Sub RotateByMinus360(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateMinus360MenuItem.Click
        Me.ApplyRotation(-360)
    End Sub
    Private Sub RotateByMinus720(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateMinus720MenuItem.Click
        Me.ApplyRotation(-720)
    End Sub
    Private Sub ResetRotation(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateZeroMenuItem.Click
        Me.ApplyRotation(0)
    End Sub
    ''' <summary>
    ''' Clamps to -720..720, so every preset passes unchanged, while e.g. 900 would store 720. The
    ''' value goes to KeyEnd of the selected rotation key, then RefreshData and a canvas repaint run
    ''' even when the index was out of range and nothing was written.
    ''' </summary>
    Private Sub ApplyRotation(ByVal value As Integer)
        '回転角最大最小
        If value < -720 Then value = -720
        If value > 720 Then value = 720

        If (0 <= SelectedIndex) And (SelectedIndex <= MotionData.RotateKeys.Length - 1) Then
            MotionData.RotateKeys(SelectedIndex).KeyEnd = value
        End If

        Me.RefreshData()
        Me.CanvasBox.Refresh()

    End Sub


    ''' <summary>
    ''' The three handlers differ only in the array they hand whole to DistributeSegments:
    ''' RotateKeys, AlphaKeys or ScaleKeys.
    ''' </summary>
    Private Sub NormalizeRotations(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateAlwaysMenuItem.Click
        Me.DistributeSegments(MotionData.RotateKeys)
    End Sub
    Private Sub NormalizeAlphas(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TranslucentAlwaysMenuItem.Click
        Me.DistributeSegments(MotionData.AlphaKeys)
    End Sub
    Private Sub NormalizeOpacities(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomAlwaysMenuItem.Click
        Me.DistributeSegments(MotionData.ScaleKeys)
    End Sub
    ''' <summary>
    ''' Folds each position key's PositionY into its PositionX and zeroes PositionY, e.g. 500 and
    ''' 200 become 700 and 0. Length and Time are not recomputed in this loop; an empty array skips
    ''' the loop because its upper bound is -1.
    ''' </summary>
    Private Sub CommitPendingDelays(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopTimeZeroMenuItem.Click
        Dim i As Integer
        For i = 0 To MotionData.PositionKeys.Length - 1
            MotionData.PositionKeys(i).PositionX = MotionData.PositionKeys(i).PositionX + MotionData.PositionKeys(i).PositionY
            MotionData.PositionKeys(i).PositionY = 0
        Next
        Me.RefreshData()
        Me.CanvasBox.Refresh()
    End Sub

    ''' <summary>
    ''' The menu check mirrors AppState.IsTourOn.
    ''' </summary>
    Private Sub ToggleNavigationPanel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WhatMenuItem.Click
        ' Flipping the flag and copying it to the check keeps the two together. The buttons are
        ' placed at the canvas's bottom-right corner on every toggle, with Previous shifted left
        ' by Next's width, so they follow a moved or resized canvas. The tour step itself is
        ' neither reset nor shown here.
        AppState.IsTourOn = Not AppState.IsTourOn
        Me.WhatMenuItem.Checked = AppState.IsTourOn
        Me.NextButton.Left = Me.CanvasBox.Left + Me.CanvasBox.Width - Me.NextButton.Width
        Me.NextButton.Top = Me.CanvasBox.Top + Me.CanvasBox.Height - Me.NextButton.Height
        Me.PreviousButton.Left = Me.NextButton.Left - Me.NextButton.Width
        Me.PreviousButton.Top = Me.NextButton.Top
        Me.NextButton.Visible = AppState.IsTourOn
        Me.PreviousButton.Visible = AppState.IsTourOn
    End Sub
    ''' <summary>
    ''' Both buttons stay disabled while the step is drawn, which includes the blocking blink, and
    ''' are re-enabled afterwards. TourStep never goes below 0 here.
    ''' </summary>
    Private Sub GoToPreviousStep(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousButton.Click
        Me.PreviousButton.Enabled = False
        Me.NextButton.Enabled = False

        AppState.TourStep = AppState.TourStep - 1
        If AppState.TourStep < 0 Then
            AppState.TourStep = 0
        End If

        ' ResetMenuHighlights must run before ShowCurrentStep so the old step's yellow item is
        ' cleared before the new one is colored.
        Me.ResetMenuHighlights()
        Me.ShowCurrentStep()

        Me.NextButton.Enabled = True
        Me.PreviousButton.Enabled = True

    End Sub
    ''' <summary>
    ''' TourStep is raised with no upper check here; ShowCurrentStep's Case Else handles any value
    ''' past 17. On reaching 17 the closing text is shown and blinked, held for one more second, and
    ''' then the tour is switched off, the buttons hidden and TourStep reset to 0.
    ''' </summary>
    Private Sub GoToNextStep(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextButton.Click
        Me.PreviousButton.Enabled = False
        Me.NextButton.Enabled = False

        AppState.TourStep = AppState.TourStep + 1

        Me.ResetMenuHighlights()
        Me.ShowCurrentStep()

        If AppState.TourStep = 17 Then
            System.Threading.Thread.Sleep(1000)
            AppState.IsTourOn = False
            Me.WhatMenuItem.Checked = AppState.IsTourOn
            Me.NextButton.Visible = AppState.IsTourOn
            Me.PreviousButton.Visible = AppState.IsTourOn
            AppState.TourStep = 0
            ' This second call runs at step 0 with IsTourOn False: it replaces the closing text
            ' with step 0's title and body, and the blink loop is skipped because the tour is off.
            Me.ShowCurrentStep()

        End If

        Me.NextButton.Enabled = True
        Me.PreviousButton.Enabled = True

    End Sub
    ''' <summary>
    ''' Draws the tour text at x = NextButton.Width + 5 in the default font family: the title at the
    ''' top in 12 points, the body in 11 points starting at the title height + 5. The body is
    ''' measured with an extra short line appended, so its box reaches one line below the text.
    ''' </summary>
    Private Sub DrawStepOverlay(ByVal g As System.Drawing.Graphics)

        Dim title As String = ""
        Dim body As String = ""
        Dim isFinal As Boolean = False

        '文字描画（背景色と同じならば描かない）

        Dim titleFont As Font = New Font(Control.DefaultFont.Name, 12)
        Dim drawSize As SizeF = g.MeasureString(Me.TourTitle, titleFont)

        Dim bodyFont As Font = New Font(Control.DefaultFont.Name, 11)
        Dim drawSize2 As SizeF = g.MeasureString(Me.TourBody & vbNewLine & "  ", _
        bodyFont)

        Dim canvasHeight As Integer = CanvasBox.Height

        ' The box is filled only when LineColor differs from the default control back color,
        ' compared as OLE color values. ShowCurrentStep sets LineColor to that default to hide the
        ' box, so blinking alternates between box and no box.
        If ColorTranslator.ToOle(Control.DefaultBackColor) <> ColorTranslator.ToOle(Me.LineColor) Then
            '塗り潰す矩形を描く
            g.FillRectangle(New SolidBrush(Me.LineColor), NextButton.Width + 5, 0, drawSize.Width, drawSize.Height)
            ' The first box covers the title; the second, as wide as the body and as tall as title
            ' plus body, covers the rest, so together they back whichever text is wider.
            g.FillRectangle(New SolidBrush(Me.LineColor), NextButton.Width + 5, 0, drawSize2.Width, drawSize.Height + drawSize2.Height)
        End If

        g.DrawString(Me.TourTitle, titleFont, _
            Brushes.Black, NextButton.Width + 5, 0)

        g.DrawString(Me.TourBody, bodyFont, _
        Brushes.Black, NextButton.Width + 5, drawSize.Height + 5)
    End Sub

    ''' <summary>
    ''' TourStep picks the step. Title and body go into TourTitle and TourBody for
    ''' DrawStepOverlay. menuNow is highlighted yellow and menuAfter has its dropdown opened.
    ''' </summary>
    Private Sub ShowCurrentStep()
        ' Runs in three phases. The Select Case picks the text, the menu pair and ActiveGroup. The
        ' common part resets colors, clears the drawing flags and replaces the canvas bitmap. The
        ' Blink part flashes the overlay and then colors menuNow and opens menuAfter. Both menu
        ' variables start as DummyMenuItem, so steps that set neither still have something to
        ' color and open.
        Dim waitMs As Integer
        Dim blinkCount As Integer

        Dim title As String = ""
        Dim body As String = ""
        Dim menuAfter As ToolStripMenuItem
        Dim menuNow As ToolStripMenuItem
        Dim isFinal As Boolean

        menuAfter = Me.DummyMenuItem
        menuNow = Me.DummyMenuItem

        isFinal = False

        Select Case AppState.TourStep

            ' Step 0 jumps straight to Blink and skips the common reset below. The Next button
            ' keeps red on yellow and the canvas is not cleared. Because waitMs and blinkCount are
            ' still 0, the blink loop does not run, and the highlight part then uses DummyMenuItem
            ' for both menus.
            Case 0
                '開始時
                title = "_何するの　　：( ファイル － 何するの )"
                body = "ナビ機能をOnにします" & vbNewLine & _
                "「次」ボタンで次にすることが１つ進みます"
                Me.TourTitle = title
                Me.TourBody = body
                Me.ActiveGroup = 0
                Me.NextButton.BackColor = Color.Red
                Me.NextButton.ForeColor = Color.Yellow
                GoTo Blink
            Case 1
                title = "_新規作成　　：( ファイル － 新規作成 )"
                body = "軌跡の新規作成を開始します"
                ' From here each step names a top menu to open and an item inside it to color.
                ' ActiveGroup follows that menu: 0 with MenuItem9, 1 with MenuItem10, 2 with
                ' MenuItem11, 3 with MenuItem19, 4 with MenuItem20.
                menuAfter = Me.MenuItem9
                menuNow = Me.MenuItem07
                Me.ActiveGroup = 0
            Case 2
                title = "_位置連続入力：( 位置軌跡 － 終点連続入力 )"
                body = "画面上で左クリックしてその位置に軌跡の点を打ち、連続で打って軌跡を大雑把に作ります" & vbNewLine & _
                "右クリックで１点キャンセルでき、同じ位置で２回右クリックで点移動モードに移行します"
                menuAfter = Me.MenuItem10
                menuNow = Me.MenuItem15
                Me.ActiveGroup = 1
            Case 3
                title = "_位置変更　　：( 位置軌跡点 － 点移動 )"
                body = "各点をドラッグして点の位置を移動させて、軌跡の形を修正しながら作ります"
                menuAfter = Me.MenuItem10
                menuNow = Me.MenuItem16
                Me.ActiveGroup = 1
            Case 4
                title = "_位置のみ実行：( 位置軌跡 － 位置確認動かす )"
                body = "軌跡を動かしてみて動きを確認します"
                menuAfter = Me.MenuItem10
                menuNow = Me.MenuItem35
                Me.ActiveGroup = 1
            Case 5
                title = "拡大変更　　 ：( 拡大縮小 － 大きさ変更 )"
                body = "各点上で右クリックして拡大率を１つ選択して大きさを大雑把に変更します" & vbNewLine & _
                "点上で左ドラッグして大きさを微妙に調節もできます" & vbNewLine & _
                "全体像を見るには「拡大縮小」タブにカーソルを重ねます"
                menuAfter = Me.MenuItem11
                menuNow = Me.MenuItem37
                Me.ActiveGroup = 2
            Case 6
                title = "拡大のみ実行 ：( 拡大縮小 － 拡大確認動かす )"
                body = "軌跡を動かしてみて大きさの変化を確認します"
                menuAfter = Me.MenuItem11
                menuNow = Me.MenuItem08
                Me.ActiveGroup = 2
            Case 7
                title = "角度変更　 　：( 回転角度 － 角度変更 )"
                body = "各点上で右クリックして回転角度を１つ選択して角度を大雑把に変更します" & vbNewLine & _
                "点上で左ドラッグして角度を微妙に調節もできます" & vbNewLine & _
                "全体像を見るには「回転角度」タブにカーソルを重ねます"
                menuAfter = Me.MenuItem19
                menuNow = Me.MenuItem39
                Me.ActiveGroup = 3
            Case 8
                title = "角度のみ実行 ：( 回転角度 － 回転確認動かす )"
                body = "軌跡を動かしてみて角度の変化を確認します"
                menuAfter = Me.MenuItem19
                menuNow = Me.MenuItem09
                Me.ActiveGroup = 3
            Case 9
                title = "透明変更　 　：( 半透明 － 半透明の透明度 )"
                body = "各点上で右クリックして透明度を１つ選択して透明度を大雑把に変更します" & vbNewLine & _
                "点上で左ドラッグして透明度を微妙に調節もできます" & vbNewLine & _
                "全体像を見るには「半透明」タブにカーソルを重ねます"
                menuAfter = Me.MenuItem20
                menuNow = Me.MenuItem42
                Me.ActiveGroup = 4
            Case 10
                title = "透明のみ実行 ：( 半透明 － 半透明確認動かす )"
                body = "軌跡を動かしてみて透明度の変化を確認します"
                menuAfter = Me.MenuItem20
                menuNow = Me.MenuItem102
                Me.ActiveGroup = 4
            Case 11
                title = "小さく実行　 ：( ファイル － 小さく実行 )"
                body = "軌跡の位置・大きさ・角度・透明度 を全部使って動かして確認します"
                menuAfter = Me.MenuItem9
                menuNow = Me.MenuItem22
                Me.ActiveGroup = 0
            Case 12
                title = "_画像読込 　：( ファイル － 画像読込 )"
                body = "試験に使う画像を読み込みます"
                menuAfter = Me.MenuItem9
                menuNow = Me.MenuItem142
                Me.ActiveGroup = 0
            Case 13
                title = "大きく実行 　：( ファイル － 大きく実行 )"
                body = "読み込んだ画像を使って動かして確認します"
                menuAfter = Me.MenuItem9
                menuNow = Me.MenuItem132
                Me.ActiveGroup = 0
            Case 14
                title = "Viewerで実行 ：( ファイル － Viewerで実行 )"
                body = "今度は半透明Viewer本体を使って軌跡表示を実行します"
                menuAfter = Me.MenuItem9
                menuNow = Me.MenuItem312
                Me.ActiveGroup = 0
            Case 15
                title = "軌跡を保存　 ：( ファイル － 保存 － 読込保存 － 新規保存 )"
                body = "完成した軌跡情報を保存します"
                menuAfter = Me.MenuItem9
                menuNow = Me.MenuItem342
                Me.ActiveGroup = 0
            Case 16
                title = "軌跡を登録　 ：( ファイル － ファイル一覧編集 － 読込保存 － ＊＊＊新規追加 )"
                body = "軌跡情報を半透明Viewerに登録します" & vbNewLine & _
                    "登録すれば、Viewerのコマンド.exeやViewerトレイ.exeを使って" & vbNewLine & _
                    "任意の画像を新規の軌跡で自由に動き回らせることができます"
                menuAfter = Me.MenuItem9
                menuNow = Me.MenuItem322
                Me.ActiveGroup = 0
            ' The last step sets no menus and marks isFinal, so after blinking nothing is colored
            ' or opened; ActiveGroup keeps its previous value.
            Case 17
                title = "一連の説明終了　　："
                body = "軌跡作成の一通りの使い方の説明は終了です" & vbNewLine & _
                "後は自由な順番でに使用して思い通りの軌跡を作ってみて下さい"
                isFinal = True
            ' Any TourStep outside 0..17, negative ones included, ends the tour: the step goes
            ' back to 0 and the check and both buttons turn off. Execution continues with empty
            ' title and body, and the blink is skipped because the tour is now off.
            Case Else
                '初期
                AppState.TourStep = 0
                Me.WhatMenuItem.Checked = False
                AppState.IsTourOn = False
                Me.NextButton.Visible = False
                Me.PreviousButton.Visible = False
        End Select

        Me.NextButton.BackColor = Color.Yellow
        Me.NextButton.ForeColor = Color.Red
        Me.TourTitle = title
        Me.TourBody = body

        ' Clearing these three flags and swapping in a blank bitmap the size of CanvasBox wipes
        ' what was drawn before the step's overlay appears.
        Me.IsGridVisible = False
        Me.IsLocked = False
        Me.IsAligned = False

        '軌跡を消す
        Me.Canvas = New Bitmap(Me.CanvasBox.Width, Me.CanvasBox.Height)
        Me.CanvasBox.Refresh()

        '点メニューについてはカーソル軌跡タブと逆の全色を選択外す
        Me.MenuItem10.BackColor = Control.DefaultBackColor
        Me.MenuItem11.BackColor = Control.DefaultBackColor
        Me.MenuItem19.BackColor = Control.DefaultBackColor
        Me.MenuItem20.BackColor = Control.DefaultBackColor

        ' RefreshTimer stays off through the blocking blink below and is enabled again at the end
        ' of the method.
        Me.RefreshTimer.Enabled = False

        '点滅させて目立たせる（回数と速さの値増やすと更に目立つ）
        '速さ＝何ミリ秒ごとに描くか
        waitMs = 100
        '回数
        blinkCount = 3
        ' The final step blinks faster and longer: 7 rounds of 2 × 60 ms, about 840 ms, against 3
        ' rounds of 2 × 100 ms, 600 ms, for the other steps.
        If AppState.TourStep = 17 Then
            waitMs = 60
            blinkCount = 7
        End If

Blink:
        ' Refresh paints synchronously, which is why each color change shows even though
        ' Thread.Sleep blocks the UI thread. Blinking runs only while the tour is on and the
        ' cursor is over the form, and moving the cursor out stops it at the next check.
        Me.NextButton.Refresh()
        If AppState.IsTourOn Then
            If Not Me.IsCursorOutside() Then
                For i As Integer = 1 To blinkCount
                    If Me.IsCursorOutside() Then
                        Exit For
                    End If
                    Me.LineColor = Color.Orange
                    ' For step 17 the first phase uses the default back color, which
                    ' DrawStepOverlay treats as no box, so that step flashes between no box and a
                    ' yellow box.
                    If AppState.TourStep = 17 Or AppState.TourStep = 0 Then
                        Me.LineColor = Control.DefaultBackColor '色変更
                    End If
                    Me.CanvasBox.Refresh()
                    System.Threading.Thread.Sleep(waitMs)

                    If Me.IsCursorOutside() Then
                        Exit For
                    End If
                    Me.LineColor = Color.Yellow
                    Me._showHandles = False
                    Me.IsClosing = False
                    Me.CanvasBox.Refresh()
                    System.Threading.Thread.Sleep(waitMs)
                Next
            End If
        End If
        ' Once blinking ends, the default LineColor leaves the overlay text drawn without its box.
        Me.LineColor = Control.DefaultBackColor

        ' For every step but 17 the step's item turns yellow and its parent menu is opened;
        ' opening MenuItem10, 11, 19 or 20 this way raises DropDownOpening, so their Sync handlers
        ' refresh the checks. ResetMenuHighlights undoes the yellow on the next move.
        If Not isFinal Then
            '画面揺れ解消
            Me.MenuItem10.BackColor = Control.DefaultBackColor
            Me.MenuItem11.BackColor = Control.DefaultBackColor
            Me.MenuItem19.BackColor = Control.DefaultBackColor
            Me.MenuItem20.BackColor = Control.DefaultBackColor
            Me.RefreshTimer.Enabled = False
            '対象メニュー
            menuNow.BackColor = Color.Yellow
            '対象メニューについてはメニューひらいて実体選択
            menuAfter.ShowDropDown()
            Me.RefreshTimer.Enabled = True
        End If
        Me.RefreshTimer.Enabled = True
    End Sub
    ''' <summary>
    ''' Restores the default back color on WhatMenuItem and on every item that ShowCurrentStep
    ''' colors in steps 1 to 16, so whichever step was shown last, no old highlight remains.
    ''' DummyMenuItem is not in this list.
    ''' </summary>
    Private Sub ResetMenuHighlights()
        '対象メニュー扱い
        Dim menuAfter As ToolStripMenuItem
        menuAfter = Me.DummyMenuItem

        '対象メニュー
        menuAfter = Me.WhatMenuItem
        menuAfter.BackColor = Control.DefaultBackColor

        menuAfter = Me.MenuItem07
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem15
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem35
        menuAfter.BackColor = Control.DefaultBackColor

        menuAfter = Me.MenuItem35
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem37
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem08
        menuAfter.BackColor = Control.DefaultBackColor

        menuAfter = Me.MenuItem39
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem09
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem42
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem102
        menuAfter.BackColor = Control.DefaultBackColor

        menuAfter = Me.MenuItem22
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem132
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem312
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem342
        menuAfter.BackColor = Control.DefaultBackColor

        menuAfter = Me.MenuItem16
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem142
        menuAfter.BackColor = Control.DefaultBackColor
        menuAfter = Me.MenuItem322
        menuAfter.BackColor = Control.DefaultBackColor

    End Sub

    ''' <summary>
    ''' Compares the screen cursor position with the form's Left, Top, Width and Height; points on
    ''' an edge count as inside, e.g. with Left 100 and Width 800 any x from 100 to 900 is inside.
    ''' The blink loop uses this to stop early.
    ''' </summary>
    Private Function IsCursorOutside() As Boolean

        Dim x As Integer = Cursor.Position.X
        Dim y As Integer = Cursor.Position.Y
        'まず、Form自体の表示領域との関係性を調べる
        If x < Me.Left Then
            Return True
        End If
        If Me.Left + Me.Width < x Then
            Return True
        End If
        If y < Me.Top Then
            Return True
        End If
        If Me.Top + Me.Height < y Then
            Return True
        End If
        Return False

    End Function

    '---------------------
    Private Sub HandleNoOpMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.MouseEnter
    End Sub
    Private Sub HandleNoOpDropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.DropDownClosed
    End Sub

    Private Sub HandleNoOpPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MenuItem07.Paint
    End Sub
    '---------------------
    Private Sub SyncPositionMenu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.DropDownOpening
        'メニュー色付加
        Me.MenuItem16.Checked = False
        ' Clearing all nine items first means only the items for the current ToolMode end up
        ' checked each time the menu opens.
        Me.MenuItem17.Checked = False
        Me.MenuItem18.Checked = False
        Me.MenuItem15.Checked = False
        Me.MenuItem24.Checked = False
        Me.MenuItem25.Checked = False

        Me.MenuItem182.Checked = False
        Me.ParallelMoveMenuItem.Checked = False

        Me.MenuItem162.Checked = False

        ' Modes 7 and 9 check two items each, MenuItem162 in both cases. A mode with no case, such
        ' as 6 or the 8 set by ResetTrackArrays, leaves every item unchecked.
        Select Case Me.ToolMode
            Case 1
                Me.MenuItem16.Checked = True
            Case 2
                Me.MenuItem17.Checked = True
            Case 3
                Me.MenuItem18.Checked = True

            Case 0
                Me.MenuItem15.Checked = True
            Case 5
                Me.MenuItem24.Checked = True
            Case 4
                Me.MenuItem25.Checked = True
            Case 7
                Me.MenuItem182.Checked = True
                Me.MenuItem162.Checked = True
            Case 9
                Me.ParallelMoveMenuItem.Checked = True
                Me.MenuItem162.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Same clear-then-check pattern for the scale menu, driven by FirstGroupTool: the values 1, 8,
    ''' 2, 3 and 7 each check one item, and any other value, 0 included, leaves none checked.
    ''' </summary>
    Private Sub SyncScaleMenu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.DropDownOpening
        '各色初期化
        Me.MenuItem26.Checked = False
        Me.MenuItem38.Checked = False
        Me.MenuItem27.Checked = False
        Me.MenuItem28.Checked = False
        Me.MenuItem37.Checked = False
        Select Case Me.FirstGroupTool
            Case 1
                Me.MenuItem26.Checked = True
            Case 8
                Me.MenuItem38.Checked = True
            Case 2
                Me.MenuItem27.Checked = True
            Case 3
                Me.MenuItem28.Checked = True
            Case 7
                Me.MenuItem37.Checked = True
        End Select
    End Sub


    ''' <summary>
    ''' Same pattern for the rotation menu, keyed on Divisor with the same five values.
    ''' </summary>
    Private Sub SyncAngleMenu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.DropDownOpening
        '各色初期化
        Me.MenuItem30.Checked = False
        Me.MenuItem40.Checked = False
        Me.MenuItem29.Checked = False
        Me.MenuItem31.Checked = False
        Me.MenuItem39.Checked = False
        Select Case Me.Divisor
            Case 1
                Me.MenuItem30.Checked = True
            Case 8
                Me.MenuItem40.Checked = True
            Case 2
                Me.MenuItem29.Checked = True
            Case 3
                Me.MenuItem31.Checked = True
            Case 7
                Me.MenuItem39.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern for the alpha menu, keyed on KindFourState with the same five values.
    ''' </summary>
    Private Sub SyncAlphaMenu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.DropDownOpening
        '各色初期化
        Me.MenuItem32.Checked = False
        Me.MenuItem41.Checked = False
        Me.MenuItem332.Checked = False
        Me.MenuItem34.Checked = False
        Me.MenuItem42.Checked = False
        Select Case Me.KindFourState
            Case 1
                Me.MenuItem32.Checked = True
            Case 8
                Me.MenuItem41.Checked = True
            Case 2
                Me.MenuItem332.Checked = True
            Case 3
                Me.MenuItem34.Checked = True
            Case 7
                Me.MenuItem42.Checked = True
        End Select
    End Sub

    '------------------------------------------

    Public Enum LineStyle As Integer
        ''' <summary>
        ''' None is 0, so a default-initialized field or array slot of this type reads as None.
        ''' </summary>
        None = 0
        First = 1
        Second = 2
        Third = 3
        Fourth = 4
    End Enum

    ''' <summary>
    ''' Off is 0, so an uninitialized value reads as Off; On needs brackets because it is a reserved
    ''' word in Visual Basic.
    ''' </summary>
    Public Enum ToggleState As Integer
        Off = 0
        [On] = 1
    End Enum

End Class
