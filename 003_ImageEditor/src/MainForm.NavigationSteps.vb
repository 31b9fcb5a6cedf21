' Runs three guided walkthroughs on the main form. Each method reads a step counter
' (ContrastLevel, BlurLevel or EditStep) and draws a label frame 6 pixels larger on every side
' around the control the user should use next. It then writes the matching instruction into
' LabelEleven. Some steps also switch MainTabControl to the page that holds the framed control.
' The counters are only read here, so whatever advances them must call the matching method again
' after each change. The last step of each walkthrough shrinks InfoLabel5 to one pixel at the
' origin and shows a completion message.
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Walkthrough of eight steps, numbered 0 to 7, selected by ContrastLevel.
    ''' </summary>
    Private Sub ShowStep()
        ' The padding is held as Object, so the arithmetic below is late-bound and its Object
        ' result is converted back to Integer on assignment, which requires Option Strict Off. For
        ' example, a button with Top 100 and Height 23 gets a frame with Top 94 and Height 35.
        Dim x As Object = 6
        Dim y As Object = 6

        ' All four frame labels are hidden first so that only the current step's frame shows. A
        ' value outside 0 to 7 therefore leaves every frame hidden and LabelEleven's text
        ' unchanged.
        InfoLabel5.Visible = False
        InfoLabel7.Visible = False
        LabelTwelve.Visible = False
        LabelThirteen.Visible = False
        Select Case ContrastLevel
            Case 0
                InfoLabel5.Visible = True
                ' The frame copies the target's Top and Left, which are relative to the target's
                ' own parent. It lines up only when the frame label and the target share the same
                ' container coordinates.
                InfoLabel5.Top = OptionComboBox2.Top - y
                InfoLabel5.Left = OptionComboBox2.Left - x
                InfoLabel5.Width = OptionComboBox2.Width + x * 2
                InfoLabel5.Height = OptionComboBox2.Height + y * 2
                LabelEleven.Text = "'画像サイズ'ボックスをクリックして背景の元となる全体画像の大きさを選択します"
            Case 1
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton5.Top - y
                InfoLabel5.Left = ActionButton5.Left - x
                InfoLabel5.Width = ActionButton5.Width + x * 2
                InfoLabel5.Height = ActionButton5.Height + y * 2
                LabelEleven.Text = "'画像読込'ボタンをクリックして書き込むための画像を読み込みます"
            Case 2
                LabelThirteen.Visible = True
                LabelThirteen.Top = ActionButton9.Top - y
                LabelThirteen.Left = ActionButton9.Left - x
                LabelThirteen.Width = ActionButton9.Width + x * 2
                LabelThirteen.Height = ActionButton9.Height + y * 2
                LabelEleven.Text = "'切り抜き'タブの'枠付け'ボタンをクリックして書き込む画像に白枠をつけます"
                ' Selects the second tab page so the framed button is on screen; steps 3 and 4
                ' switch back to the first page.
                MainTabControl.SelectedIndex = 1
            Case 3
                ' InfoLabel7 frames the buttons on the first tab page (ActionButton16 here,
                ' ActionButton12 in step 4), while InfoLabel5 frames the controls that stay
                ' visible whichever page is selected.
                InfoLabel7.Visible = True
                InfoLabel7.Top = ActionButton16.Top - y
                InfoLabel7.Left = ActionButton16.Left - x
                InfoLabel7.Width = ActionButton16.Width + x * 2
                InfoLabel7.Height = ActionButton16.Height + y * 2
                MainTabControl.SelectedIndex = 0
                LabelEleven.Text = "'移動/拡縮'ボタンをクリックしてから画面を右/左ドラッグして書き込む位置を決めます"
            Case 4
                InfoLabel7.Visible = True
                InfoLabel7.Top = ActionButton12.Top - y
                InfoLabel7.Left = ActionButton12.Left - x
                InfoLabel7.Width = ActionButton12.Width + x * 2
                InfoLabel7.Height = ActionButton12.Height + y * 2
                LabelEleven.Text = "'回転'ボタンをクリックしてから画面をドラッグして書き込み画像を回転させます"
                MainTabControl.SelectedIndex = 0
            Case 5
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton4.Top - y
                InfoLabel5.Left = ActionButton4.Left - x
                InfoLabel5.Width = ActionButton4.Width + x * 2
                InfoLabel5.Height = ActionButton4.Height + y * 2
                LabelEleven.Text = "'書き込み'ボタンをクリックして全体画像に書き込みます"
            Case 6
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton7.Top - y
                InfoLabel5.Left = ActionButton7.Left - x
                InfoLabel5.Width = ActionButton7.Width + x * 2
                InfoLabel5.Height = ActionButton7.Height + y * 2
                LabelEleven.Text = "'全体保存'ボタンをクリックして全体画像を名前を付けて保存します"
            Case 7
                ' The final step does not hide InfoLabel5; it shows the label but shrinks it to
                ' one pixel at its container's origin, next to the completion message.
                InfoLabel5.Visible = True
                InfoLabel5.Top = 0
                InfoLabel5.Left = 0
                InfoLabel5.Width = 1
                InfoLabel5.Height = 1
                LabelEleven.Text = "一通りの処理は終了しました"
        End Select

    End Sub

    ''' <summary>
    ''' Walkthrough of nine steps, numbered 0 to 8, selected by BlurLevel. Unlike ShowStep, it hides
    ''' nothing first, so a frame shown in an earlier step stays on screen until something else
    ''' hides it. A value outside 0 to 8 matches no case and changes nothing.
    ''' </summary>
    Private Sub ShowOverviewStep()
        Dim x As Object = 6
        Dim y As Object = 6

        Select Case BlurLevel
            Case 0
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton6.Top - y
                InfoLabel5.Left = ActionButton6.Left - x
                InfoLabel5.Width = ActionButton6.Width + x * 2
                InfoLabel5.Height = ActionButton6.Height + y * 2
                LabelEleven.Text = "'全体読込'ボタンをクリックして背景の元となる全体画像を読み込みます"
            Case 1
                ' Step 1 selects the fifth tab page (index 4) before framing ButtonSix. In this
                ' file LabelFourteen frames only ButtonSix and ButtonSeven, both on that page.
                MainTabControl.SelectedIndex = 4
                LabelFourteen.Visible = True
                LabelFourteen.Top = ButtonSix.Top - y
                LabelFourteen.Left = ButtonSix.Left - x
                LabelFourteen.Width = ButtonSix.Width + x * 2
                LabelFourteen.Height = ButtonSix.Height + y * 2
                ' The instruction is split across two source lines with the & operator and a line
                ' continuation; the label receives it as one string.
                LabelEleven.Text = "'全体'タブの'書き込み画像に全体画像を'ボタンをクリックして" & _
                    "書き込み画像に全体画像をコピーします"
            Case 2
                LabelThirteen.Visible = True
                LabelThirteen.Top = ActionButton20.Top - y
                LabelThirteen.Left = ActionButton20.Left - x
                LabelThirteen.Width = ActionButton20.Width + x * 2
                LabelThirteen.Height = ActionButton20.Height + y * 2
                LabelEleven.Text = "'切り抜き'タブの'切り抜き'ボタンをクリックして書き込む画像の一部を切り抜きます"
                MainTabControl.SelectedIndex = 1
            Case 3
                MainTabControl.SelectedIndex = 3
                ' Here the frame surrounds LabelSeven, a label rather than a button, on the fourth
                ' tab page (index 3). ShowEditStep repeats the same framing in its step 6.
                LabelFifteen.Visible = True
                LabelFifteen.Top = LabelSeven.Top - y
                LabelFifteen.Left = LabelSeven.Left - x
                LabelFifteen.Width = LabelSeven.Width + x * 2
                LabelFifteen.Height = LabelSeven.Height + y * 2
                LabelEleven.Text = "'色合'タブの'色合い比較'をクリックして'色合い調整'画面を開いて、色合いを変更します"
            Case 4
                LabelThirteen.Visible = True
                LabelThirteen.Top = ActionButton15.Top - y
                LabelThirteen.Left = ActionButton15.Left - x
                LabelThirteen.Width = ActionButton15.Width + x * 2
                LabelThirteen.Height = ActionButton15.Height + y * 2
                LabelEleven.Text = "'切り抜き'タブの'ぼかし'ボタンをクリックして書き込む画像をぼかします"
                MainTabControl.SelectedIndex = 1
            Case 5
                MainTabControl.SelectedIndex = 4
                LabelFourteen.Visible = True
                LabelFourteen.Top = ButtonSeven.Top - y
                LabelFourteen.Left = ButtonSeven.Left - x
                LabelFourteen.Width = ButtonSeven.Width + x * 2
                LabelFourteen.Height = ButtonSeven.Height + y * 2
                LabelEleven.Text = "'全体'タブの'切り抜き位置に移動'ボタンをクリックして" & _
                    "書き込む画像の一部を切り抜いた位置に重ねます"
            Case 6
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton4.Top - y
                InfoLabel5.Left = ActionButton4.Left - x
                InfoLabel5.Width = ActionButton4.Width + x * 2
                InfoLabel5.Height = ActionButton4.Height + y * 2
                ' Unlike the other walkthroughs' write step, this message also tells the user to
                ' write two or three times over when the result is faint.
                LabelEleven.Text = "'書き込み'ボタンをクリックして全体画像に書き込みます　薄い時は２～３回重ねて書き込みます"
            Case 7
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton7.Top - y
                InfoLabel5.Left = ActionButton7.Left - x
                InfoLabel5.Width = ActionButton7.Width + x * 2
                InfoLabel5.Height = ActionButton7.Height + y * 2
                LabelEleven.Text = "'全体保存'ボタンをクリックして全体画像を名前を付けて保存します"
            Case 8
                ' Same end state as ShowStep's final case, reached one step later because this
                ' walkthrough has one more step.
                InfoLabel5.Visible = True
                InfoLabel5.Top = 0
                InfoLabel5.Left = 0
                InfoLabel5.Width = 1
                InfoLabel5.Height = 1
                LabelEleven.Text = "一通りの処理は終了しました"
        End Select

    End Sub

    ''' <summary>
    ''' Walkthrough of eleven steps, numbered 0 to 10, selected by EditStep. Like ShowOverviewStep,
    ''' it hides nothing before showing a frame, and a value outside 0 to 10 changes nothing. Steps
    ''' 0, 1 and 7 to 10 place the same frames and text as ShowStep's steps 0, 1, 3, 5, 6 and 7. A
    ''' change to one of these shared steps may need the same change in the other method.
    ''' </summary>
    Private Sub ShowEditStep()
        Dim x As Object = 6
        Dim y As Object = 6

        Select Case EditStep
            Case 0
                InfoLabel5.Visible = True
                InfoLabel5.Top = OptionComboBox2.Top - y
                InfoLabel5.Left = OptionComboBox2.Left - x
                InfoLabel5.Width = OptionComboBox2.Width + x * 2
                InfoLabel5.Height = OptionComboBox2.Height + y * 2
                LabelEleven.Text = "'画像サイズ'ボックスをクリックして背景の元となる全体画像の大きさを選択します"
            Case 1
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton5.Top - y
                InfoLabel5.Left = ActionButton5.Left - x
                InfoLabel5.Width = ActionButton5.Width + x * 2
                InfoLabel5.Height = ActionButton5.Height + y * 2
                LabelEleven.Text = "'画像読込'ボタンをクリックして書き込むための画像を読み込みます"
            Case 2
                ' Step 2 frames ClickLabel1 with LabelSixteen. The instruction says ClickLabel1
                ' sits on the move/scale button and that clicking it makes the movement steps
                ' coarser, so the image is easier to position.
                LabelSixteen.Visible = True
                LabelSixteen.Top = ClickLabel1.Top - y
                LabelSixteen.Left = ClickLabel1.Left - x
                LabelSixteen.Width = ClickLabel1.Width + x * 2
                LabelSixteen.Height = ClickLabel1.Height + y * 2
                MainTabControl.SelectedIndex = 0
                LabelEleven.Text = "'移動/拡縮'ボタン上の'滑'部分をクリックして、移動幅を粗くして位置を合わせやすくします"
            Case 3
                ' Steps 3 to 5 each move LabelThirteen on the second tab page, first to
                ' ActionButton20, then to ActionButton23, then to ActionButton13. Each step
                ' therefore repositions the same frame instead of adding another one.
                LabelThirteen.Visible = True
                LabelThirteen.Top = ActionButton20.Top - y
                LabelThirteen.Left = ActionButton20.Left - x
                LabelThirteen.Width = ActionButton20.Width + x * 2
                LabelThirteen.Height = ActionButton20.Height + y * 2
                LabelEleven.Text = "'切り抜き'タブの'切り抜き'ボタンをクリックして書き込む画像の一部をおおざっぱに切り抜きます"
                MainTabControl.SelectedIndex = 1
            Case 4
                LabelThirteen.Visible = True
                LabelThirteen.Top = ActionButton23.Top - y
                LabelThirteen.Left = ActionButton23.Left - x
                LabelThirteen.Width = ActionButton23.Width + x * 2
                LabelThirteen.Height = ActionButton23.Height + y * 2
                LabelEleven.Text = "'切り抜き'タブの'真四角'ボタンをクリックして書き込む画像を正確に正方形に切り抜きます"
                MainTabControl.SelectedIndex = 1
            Case 5
                LabelThirteen.Visible = True
                LabelThirteen.Top = ActionButton13.Top - y
                LabelThirteen.Left = ActionButton13.Left - x
                LabelThirteen.Width = ActionButton13.Width + x * 2
                LabelThirteen.Height = ActionButton13.Height + y * 2
                LabelEleven.Text = "'切り抜き'タブの'丸く'ボタンをクリックして書き込む画像を丸く切り抜きます"
                MainTabControl.SelectedIndex = 1
            Case 6
                ' The tab is switched before LabelFifteen is placed around LabelSeven; the text
                ' names the colour-comparison control that opens the colour-adjustment screen.
                MainTabControl.SelectedIndex = 3
                LabelFifteen.Visible = True
                LabelFifteen.Top = LabelSeven.Top - y
                LabelFifteen.Left = LabelSeven.Left - x
                LabelFifteen.Width = LabelSeven.Width + x * 2
                LabelFifteen.Height = LabelSeven.Height + y * 2
                LabelEleven.Text = "'色合'タブの'色合い比較'ボタンをクリックして'色合い調整'画面を開いて、色合いを変更します"
            Case 7
                InfoLabel7.Visible = True
                InfoLabel7.Top = ActionButton16.Top - y
                InfoLabel7.Left = ActionButton16.Left - x
                InfoLabel7.Width = ActionButton16.Width + x * 2
                InfoLabel7.Height = ActionButton16.Height + y * 2
                MainTabControl.SelectedIndex = 0
                LabelEleven.Text = "'移動/拡縮'ボタンをクリックしてから画面を右/左ドラッグして書き込む位置を決めます"
            Case 8
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton4.Top - y
                InfoLabel5.Left = ActionButton4.Left - x
                InfoLabel5.Width = ActionButton4.Width + x * 2
                InfoLabel5.Height = ActionButton4.Height + y * 2
                LabelEleven.Text = "'書き込み'ボタンをクリックして全体画像に書き込みます"
            Case 9
                InfoLabel5.Visible = True
                InfoLabel5.Top = ActionButton7.Top - y
                InfoLabel5.Left = ActionButton7.Left - x
                InfoLabel5.Width = ActionButton7.Width + x * 2
                InfoLabel5.Height = ActionButton7.Height + y * 2
                LabelEleven.Text = "'全体保存'ボタンをクリックして全体画像を名前を付けて保存します"
            Case 10
                ' Same one-pixel end state as the other two walkthroughs, so the frame no longer
                ' marks any control once the sequence is finished.
                InfoLabel5.Visible = True
                InfoLabel5.Top = 0
                InfoLabel5.Left = 0
                InfoLabel5.Width = 1
                InfoLabel5.Height = 1
                LabelEleven.Text = "一通りの処理は終了しました"
        End Select

    End Sub

End Class
