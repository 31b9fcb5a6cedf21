' Runs a step-by-step guide for the image editor. ShowCurrentStep, ShowTextGuide and
' ShowColorGuide each read one step counter and do three things: they frame the control to use
' next with a highlight label that is 6 pixels larger on every side, switch MainTabControl when
' needed, and write the instruction into LabelEleven. AdvanceStep moves only the counter that
' belongs to the current MenuSelection; some sequences skip or loop back depending on _isFrameOn,
' _isHighlighted or ActionCount. AdvanceStep never redraws, so a new step appears only when
' RefreshGuide runs. RefreshGuide hides all highlight labels and calls the Show method chosen by
' MenuSelection, or shows the paused text for 0.
Partial Public Class MainForm
    Inherits Form

    'ナビゲーション機能の画面を表示(書下し)
    Public Sub ShowCurrentStep()
        ' px and py are the margin added around the target control on each side. For example, a
        ' button at Left 100, Top 50, sized 80x30, gets a frame at Left 94, Top 44, sized 92x42.
        Dim px As Integer = 6
        Dim py As Integer = 6
        ' Parks both frame labels at the origin as 1x1 pixels before the Select, so a step that
        ' uses the other label, or no label, leaves no frame at its old position.
        InfoLabel5.Top = 0
        InfoLabel5.Left = 0
        InfoLabel5.Width = 1
        InfoLabel5.Height = 1
        InfoLabel7.Top = 0
        InfoLabel7.Left = 0
        InfoLabel7.Width = 1
        InfoLabel7.Height = 1
        ' Hides every highlight label; the Select then shows only the label the current step
        ' needs. An ActiveTool value outside 0 to 7 ends with no frame and leaves LabelEleven as
        ' it was.
        InfoLabel5.Visible = False
        InfoLabel7.Visible = False
        LabelTwelve.Visible = False
        LabelThirteen.Visible = False
        InfoLabel5.Visible = False
        InfoLabel7.Visible = False
        LabelTwelve.Visible = False
        LabelThirteen.Visible = False
        LabelFourteen.Visible = False
        LabelFifteen.Visible = False
        LabelSixteen.Visible = False
        ' ActiveTool is the step index for the guide that RefreshGuide shows when MenuSelection is
        ' 1. AdvanceStep has no case for MenuSelection 1, so it never moves ActiveTool.
        Select Case ActiveTool
            Case 0
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton6.Top - py
                InfoLabel5.Left = ActionButton6.Left - px
                InfoLabel5.Width = ActionButton6.Width + px * 2
                InfoLabel5.Height = ActionButton6.Height + py * 2
                LabelEleven.Text = "'全体読込'ボタンをクリックして背景の元となる全体画像を読み込みます"
            Case 1
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton5.Top - py
                InfoLabel5.Left = ActionButton5.Left - px
                InfoLabel5.Width = ActionButton5.Width + px * 2
                InfoLabel5.Height = ActionButton5.Height + py * 2
                LabelEleven.Text = "'画像読込'ボタンをクリックして書き込むための画像を読み込みます"
            Case 2
                ' Steps 2 and 3 switch MainTabControl to tab 0 and frame their button with
                ' InfoLabel7 instead of InfoLabel5.
                MainTabControl.SelectedIndex = 0
                InfoLabel7.Visible = True
                InfoLabel7.Top = ActionButton16.Top - py
                InfoLabel7.Left = ActionButton16.Left - px
                InfoLabel7.Width = ActionButton16.Width + px * 2
                InfoLabel7.Height = ActionButton16.Height + py * 2
                LabelEleven.Text = "'移動/拡縮'ボタンをクリックしてから画面を右/左ドラッグして書き込む位置を決めます"
            Case 3
                MainTabControl.SelectedIndex = 0
                InfoLabel7.Visible = True
                InfoLabel7.Top = ActionButton12.Top - py
                InfoLabel7.Left = ActionButton12.Left - px
                InfoLabel7.Width = ActionButton12.Width + px * 2
                InfoLabel7.Height = ActionButton12.Height + py * 2
                LabelEleven.Text = "'回転'ボタンをクリックしてから画面をドラッグして書き込み画像を回転させます"
            Case 4
                InfoLabel5.Visible = True
                InfoLabel5.Top = ValueScrollBar1.Top - py
                InfoLabel5.Left = ValueScrollBar1.Left - px
                InfoLabel5.Width = ValueScrollBar1.Width + px * 2
                InfoLabel5.Height = ValueScrollBar1.Height + py * 2
                LabelEleven.Text = "'透明度'バーをスライドして書き込み画像を半透明にします"
            Case 5
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton4.Top - py
                InfoLabel5.Left = ActionButton4.Left - px
                InfoLabel5.Width = ActionButton4.Width + px * 2
                InfoLabel5.Height = ActionButton4.Height + py * 2
                LabelEleven.Text = "'書き込み'ボタンをクリックして全体画像に書き込み画像を書き込みます"
            Case 6
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton7.Top - py
                InfoLabel5.Left = ActionButton7.Left - px
                InfoLabel5.Width = ActionButton7.Width + px * 2
                InfoLabel5.Height = ActionButton7.Height + py * 2
                LabelEleven.Text = "'全体保存'ボタンをクリックして全体画像を名前を付けて保存します"
            Case 7
                InfoLabel5.Visible = True
                ' On the final step InfoLabel5 is made visible but shrunk to a 1x1 pixel at the
                ' origin, so no control is framed while the completion message shows.
                InfoLabel5.Top = 0
                InfoLabel5.Left = 0
                InfoLabel5.Width = 1
                InfoLabel5.Height = 1
                LabelEleven.Text = "一通りの処理は終了しました"
        End Select
        ' Restarts _blinkCount at 20 each time a step is drawn; AdvanceStep sets the same value
        ' after every advance.
        _blinkCount = 20
    End Sub
    'ナビゲーション機能の画面を消す(書下し)
    Private Sub ShowNavigationPaused()
        ' Clears all highlight labels and puts up the same paused message that RefreshGuide shows
        ' for MenuSelection 0.
        InfoLabel5.Visible = False
        InfoLabel7.Visible = False
        LabelTwelve.Visible = False
        LabelThirteen.Visible = False
        LabelFourteen.Visible = False
        LabelFifteen.Visible = False
        LabelSixteen.Visible = False
        LabelEleven.Text = "現在ナビゲーション機能は休止中です"
    End Sub
    'ナビゲーションの順序を進める（書下し
    Public Sub AdvanceStep()
        ' Only the counter owned by the current MenuSelection moves. For MenuSelection 0, 1 or any
        ' value outside 2 to 7, nothing changes except _blinkCount.
        Select Case MenuSelection
            Case 2
                ' _textStep rises by one per call from 0 to 10 and then holds at 10, which matches
                ' the eleven steps of ShowTextGuide. A value outside 0 to 10 is left unchanged.
                Select Case _textStep
                    Case 0
                        _textStep = 1
                    Case 1
                        _textStep = 2
                    Case 2
                        _textStep = 3
                    Case 3
                        _textStep = 4
                    Case 4
                        _textStep = 5
                    Case 5
                        _textStep = 6
                    Case 6
                        _textStep = 7
                    Case 7
                        _textStep = 8
                    Case 8
                        _textStep = 9
                    Case 9
                        _textStep = 10
                    Case 10
                        _textStep = 10
                End Select
            Case 3
                ' ContrastLevel rises by one per call and holds at 7.
                Select Case ContrastLevel
                    Case 0
                        ContrastLevel = 1
                    Case 1
                        ContrastLevel = 2
                        ' This skips step 2 when _isFrameOn is set.
                        If _isFrameOn Then
                            ContrastLevel = 3
                        End If
                    Case 2
                        ContrastLevel = 3
                    Case 3
                        ContrastLevel = 4
                    Case 4
                        ContrastLevel = 5
                    Case 5
                        ContrastLevel = 6
                        ' Until ActionCount reaches 4, step 5 loops back to 1 instead of going on
                        ' to 6. For example, with ActionCount 2 and _isFrameOn False, the sequence
                        ' runs 1, 2, 3, 4, 5, 1, 2 and so on.
                        If ActionCount < 4 Then
                            ContrastLevel = 1
                        End If
                    Case 6
                        ContrastLevel = 7
                    Case 7
                        ContrastLevel = 7
                End Select
            Case 4
                ' SharpenLevel rises to 5 and then matches no case, so it stays at 5. This is the
                ' counter ShowColorGuide reads, and 5 is its completion step.
                Select Case SharpenLevel
                    Case 0
                        SharpenLevel = 1
                    Case 1
                        SharpenLevel = 2
                    Case 2
                        SharpenLevel = 3
                    Case 3
                        SharpenLevel = 4
                    Case 4
                        SharpenLevel = 5
                End Select
            Case 5
                ' BlurLevel does not advance in numeric order: after 3 it goes to 5, then 4, then
                ' 6. The full visit order is 0, 1, 2, 3, 5, 4, 6, 7, 8.
                Select Case BlurLevel
                    Case 0
                        BlurLevel = 1
                    Case 1
                        BlurLevel = 2
                    Case 2
                        BlurLevel = 3
                    Case 3
                        BlurLevel = 5
                    Case 5
                        BlurLevel = 4
                    Case 4
                        BlurLevel = 6
                    Case 6
                        BlurLevel = 7
                        ' At step 6 with ActionCount below 4, the counter returns to 2, so 2, 3,
                        ' 5, 4, 6 repeat. Once ActionCount reaches 4 it continues to 7 and holds
                        ' at 8.
                        If ActionCount < 4 Then
                            BlurLevel = 2
                        End If
                    Case 7
                        BlurLevel = 8
                    Case 8
                        BlurLevel = 8
                End Select
            Case 6
                Select Case EditStep
                    Case 0
                        EditStep = 1
                    Case 1
                        EditStep = 2
                        ' When _isHighlighted is set, step 2 is skipped and the counter goes from
                        ' 1 straight to 3.
                        If _isHighlighted Then
                            EditStep = 3
                        End If
                    Case 2
                        EditStep = 3
                    Case 3
                        EditStep = 4
                    Case 4
                        EditStep = 5
                    Case 5
                        EditStep = 6
                    Case 6
                        EditStep = 7
                    Case 7
                        EditStep = 8
                    Case 8
                        EditStep = 9
                        ' While ActionCount is below 4, step 8 loops back to 6, so steps 6, 7 and
                        ' 8 repeat. After that the counter passes 9, reaches 10 and stays there.
                        If ActionCount < 4 Then
                            EditStep = 6
                        End If
                    Case 9
                        EditStep = 10
                    Case 10
                        EditStep = 10
                End Select
            Case 7
                ' ToolState climbs by one per call from 0 and holds at 10.
                Select Case ToolState
                    Case 0
                        ToolState = 1
                    Case 1
                        ToolState = 2
                    Case 2
                        ToolState = 3
                    Case 3
                        ToolState = 4
                    Case 4
                        ToolState = 5
                    Case 5
                        ToolState = 6
                    Case 6
                        ToolState = 7
                    Case 7
                        ToolState = 8
                    Case 8
                        ToolState = 9
                    Case 9
                        ToolState = 10
                    Case 10
                        ToolState = 10
                End Select
        End Select
        ' Reset after every call, including calls where no counter changed or MenuSelection
        ' matched no case.
        _blinkCount = 20
    End Sub
    'ナビゲーションの表示を更新する_各ナビゲーションに区分け（追記）
    Public Sub RefreshGuide()
        ' Hides all seven highlight labels before dispatching, so a frame left by the previous
        ' guide or step never lingers. The called Show method then turns on only the label its
        ' step needs.
        InfoLabel5.Visible = False
        InfoLabel7.Visible = False
        LabelTwelve.Visible = False
        LabelThirteen.Visible = False
        LabelFourteen.Visible = False
        LabelFifteen.Visible = False
        LabelSixteen.Visible = False
        ' MenuSelection picks the guide, and each guide method reads its own counter. Case 1 is
        ' listed last, but Select Case matches by value, so the order of the cases has no effect.
        ' For 0, only the text is changed.
        Select Case MenuSelection
            Case 0
                LabelEleven.Text = "現在ナビゲーション機能は休止中です"
            Case 2
                ShowTextGuide()
            Case 3
                ShowStep()
            Case 4
                ShowColorGuide()
            Case 5
                ShowOverviewStep()
            Case 6
                ShowEditStep()
            Case 7
                ShowToolGuide()
            Case 1
                ShowCurrentStep()
        End Select
    End Sub
    'ナビゲーション画面の表示_文字(書下し)
    Public Sub ShowTextGuide()
        ' Uses the same 6 pixel margin as ShowCurrentStep around the framed control.
        Dim px As Integer = 6
        Dim py As Integer = 6
        ' Only four labels are hidden here. LabelFourteen to LabelSixteen are cleared by
        ' RefreshGuide before it calls this method.
        InfoLabel5.Visible = False
        InfoLabel7.Visible = False
        LabelTwelve.Visible = False
        LabelThirteen.Visible = False
        Select Case _textStep
            Case 0
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton6.Top - py
                InfoLabel5.Left = ActionButton6.Left - px
                InfoLabel5.Width = ActionButton6.Width + px * 2
                InfoLabel5.Height = ActionButton6.Height + py * 2
                LabelEleven.Text = "'全体読込'ボタンをクリックして背景の元となる全体画像を読み込みます"
            Case 1
                ' Step 1 frames ButtonTen with LabelTwelve and switches MainTabControl to tab 5.
                LabelTwelve.Visible = True
                LabelTwelve.Top = ButtonTen.Top - py
                LabelTwelve.Left = ButtonTen.Left - px
                LabelTwelve.Width = ButtonTen.Width + px * 2
                LabelTwelve.Height = ButtonTen.Height + py * 2
                LabelEleven.Text = "'文字'タブの'文字画面を開く'ボタンをクリックして'文字の編集'画面を開きます"
                MainTabControl.SelectedIndex = 5
            Case 2
                ' Steps 2 to 6 change only the instruction text and draw no frame, because every
                ' frame label was hidden above and none is turned on here.
                LabelEleven.Text = "'文字入力ボックス'に文字を入力します"
            Case 3
                LabelEleven.Text = "'文字大きさ'バーをスライドして文字の大きさを変更します"
            Case 4
                LabelEleven.Text = "'文字色'ボタンをクリックして文字の色を変更します"
            Case 5
                LabelEleven.Text = "'文字囲み色'ボタンをクリックして文字の囲み色を変更します"
            Case 6
                LabelEleven.Text = "'囲み色ぼかし'ボタンをクリックして文字の囲みをぼかします"
            Case 7
                InfoLabel7.Visible = True
                InfoLabel7.Top = ActionButton16.Top - py
                InfoLabel7.Left = ActionButton16.Left - px
                InfoLabel7.Width = ActionButton16.Width + px * 2
                InfoLabel7.Height = ActionButton16.Height + py * 2
                MainTabControl.SelectedIndex = 0
                LabelEleven.Text = "'移動/拡縮'ボタンをクリックしてから画面を右/左ドラッグして文字の位置を決めます"
            Case 8
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton4.Top - py
                InfoLabel5.Left = ActionButton4.Left - px
                InfoLabel5.Width = ActionButton4.Width + px * 2
                InfoLabel5.Height = ActionButton4.Height + py * 2
                LabelEleven.Text = "'書き込み’ボタンをクリックして全体画像に文字を書き込みます"
            Case 9
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton7.Top - py
                InfoLabel5.Left = ActionButton7.Left - px
                InfoLabel5.Width = ActionButton7.Width + px * 2
                InfoLabel5.Height = ActionButton7.Height + py * 2
                LabelEleven.Text = "'全体保存'ボタンをクリックして全体画像を名前を付けて保存します"
            ' Completion step. AdvanceStep holds _textStep at 10, so further advances keep showing
            ' this message with the 1x1 frame parked at the origin.
            Case 10
                InfoLabel5.Visible = True
                InfoLabel5.Top = 0
                InfoLabel5.Left = 0
                InfoLabel5.Width = 1
                InfoLabel5.Height = 1
                LabelEleven.Text = "一通りの処理は終了しました"
        End Select
    End Sub
    'ナビゲーション画面の表示_色合い(書下し)
    Public Sub ShowColorGuide()
        ' px and py are inferred as Integer from the literal 6, the same margin used by the other
        ' guides.
        Dim px = 6
        Dim py = 6
        InfoLabel5.Visible = False
        InfoLabel7.Visible = False
        LabelTwelve.Visible = False
        LabelThirteen.Visible = False
        LabelFourteen.Visible = False
        LabelFifteen.Visible = False
        ' The step index here is SharpenLevel. AdvanceStep increments it when MenuSelection is 4,
        ' the value RefreshGuide routes to this method, and stops it at 5, the final case below.
        Select Case SharpenLevel
            Case 0
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton6.Top - py
                InfoLabel5.Left = ActionButton6.Left - px
                InfoLabel5.Width = ActionButton6.Width + px * 2
                InfoLabel5.Height = ActionButton6.Height + py * 2
                LabelEleven.Text = "'全体読込'ボタンをクリックして背景の元となる全体画像を読み込みます"
            Case 1
                ' Steps 1 and 3 frame buttons on tab 4 with LabelFourteen, while step 2 frames
                ' LabelSeven on tab 3 with LabelFifteen. Both the selected tab and the frame label
                ' therefore change between consecutive steps.
                MainTabControl.SelectedIndex = 4
                LabelFourteen.Visible = True
                LabelFourteen.Top = ButtonSix.Top - py
                LabelFourteen.Left = ButtonSix.Left - px
                LabelFourteen.Width = ButtonSix.Width + px * 2
                LabelFourteen.Height = ButtonSix.Height + py * 2
                LabelEleven.Text = "'全体'タブの'書き込み画像に全体画像を'ボタンをクリックして書き込み画像に全体画像をコピーします"
            Case 2
                MainTabControl.SelectedIndex = 3
                LabelFifteen.Visible = True
                LabelFifteen.Top = LabelSeven.Top - py
                LabelFifteen.Left = LabelSeven.Left - px
                LabelFifteen.Width = LabelSeven.Width + px * 2
                LabelFifteen.Height = LabelSeven.Height + py * 2
                LabelEleven.Text = "'色合'タブの'色合い比較'をクリックして'色合い調整'画面を開いて、色合いを変更します"
            Case 3
                MainTabControl.SelectedIndex = 4
                LabelFourteen.Visible = True
                LabelFourteen.Top = ButtonFive.Top - py
                LabelFourteen.Left = ButtonFive.Left - px
                LabelFourteen.Width = ButtonFive.Width + px * 2
                LabelFourteen.Height = ButtonFive.Height + py * 2
                LabelEleven.Text = "'全体'タブの'全体画像の色合い変更'ボタンをクリックして全体画像の色を設定した色合いに変更します"
            Case 4
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton7.Top - py
                InfoLabel5.Left = ActionButton7.Left - px
                InfoLabel5.Width = ActionButton7.Width + px * 2
                InfoLabel5.Height = ActionButton7.Height + py * 2
                LabelEleven.Text = "'全体保存'ボタンをクリックして全体画像を名前を付けて保存します"
            Case 5
                ' Final step of this guide: InfoLabel5 is shown as a 1x1 pixel at the origin, so
                ' nothing is framed while the completion text appears.
                InfoLabel5.Visible = True
                InfoLabel5.Top = 0
                InfoLabel5.Left = 0
                InfoLabel5.Width = 1
                InfoLabel5.Height = 1
                LabelEleven.Text = "一通りの処理は終了しました"
        End Select

    End Sub


End Class
