' Prepares the options form on each load and releases it on close. HandleFormLoad keeps the form
' at 0.01 opacity at DisplayWidth, DisplayHeight while it fills controls from shared state and the
' viewer window's menu items, chooses a starting tab, shows the form and pumps messages, then sets
' full opacity and IsCursorLocked. HandleFormClosing saves settings and clears that lock.
' RefreshControls wraps UpdateControlStates in _ignoreEvents so the change handlers in
' OptionsForm.ActionChecks skip the values written here. One-shot flags are tested and cleared in
' the same pass, so their tab choices apply to a single load. Thread.Sleep drives the checkbox
' blink and SleepForSteps.
Imports System.Threading

Partial Public Class OptionsForm
    Inherits Form

    ''' <summary>
    ''' Several of these fields are the designer controls that OptionsForm.Aliases copies into its
    ''' alias names, such as LayoutCombo, HelpCheck, RefreshTimer and ShowTrayIconCheck, so renaming
    ''' one here breaks BindControls.
    ''' </summary>
    Friend WithEvents MinOpacityScroll As HScrollBar
    Friend WithEvents ResetButton2 As Button
    Friend WithEvents OverallOpacityLabel As Label
    Friend WithEvents MinOpacityLabel As Label
    Friend WithEvents ScrollHintLabel As Label
    Friend WithEvents OverallOpacityScroll As HScrollBar
    Friend WithEvents ValueLabelA As Label
    Friend WithEvents ValueLabelB As Label
    Friend WithEvents ShowOnTopCheck As CheckBox
    Friend WithEvents PreviewPanel As Panel
    Friend WithEvents DesktopNoticeLabel As Label
    Friend WithEvents AutoHideCheck As CheckBox
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents ShowBorderCheck As CheckBox
    Friend WithEvents ShowShadowCheck As CheckBox
    Friend WithEvents ShowGridCheck As CheckBox
    Friend WithEvents DisplayTab As TabPage
    Friend WithEvents TitleTextBox As TextBox
    Friend WithEvents PrimaryImageCombo As ComboBox
    Friend WithEvents SecondaryImageCombo As ComboBox
    Friend WithEvents AlwaysVisibleCheck As CheckBox
    Friend WithEvents CloseButton As Button
    Friend WithEvents ClickThroughCheck As CheckBox
    Friend WithEvents StartupCheck As CheckBox
    Friend WithEvents EnableHotkeyCheck As CheckBox
    Friend WithEvents DisplayModeCombo As ComboBox
    Friend WithEvents DisplayModeLabel As Label
    Friend WithEvents OverallPercentLabel As Label
    Friend WithEvents ApplyButton2 As Button
    Friend WithEvents HelpCheck As CheckBox
    Friend WithEvents ManualCheck As CheckBox
    Friend WithEvents LayoutCombo As ComboBox
    Friend WithEvents ShowCaptionCheck As CheckBox
    Friend WithEvents ShowTrayIconCheck As CheckBox
    ''' <summary>
    ''' SyncCheckedState writes this box back to ViewerState.IsSorted. UpdateControlStates sets it
    ''' from IsSorted while _ignoreEvents is True, so loading does not write back.
    ''' </summary>
    Friend WithEvents SaveOnExitCheck As CheckBox

    ''' <summary>
    ''' Runs on every Close, including those in the action handlers, but not on Hide. OpenDocument
    ''' only hides this form, so IsCursorLocked stays True and SaveSettings2 is not called here
    ''' until a real close.
    ''' </summary>
    Private Sub HandleFormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ViewerWindowInstance.apx = False
        Call App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        IsCursorLocked = False

        ViewerWindowInstance.bea = True
        SecondViewerInstance.bea = True
    End Sub

    Private Sub HandleFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Opacity 0.01 keeps the form almost invisible while its controls are filled. It returns
        ' to 1 only after Show, DoEvents and the second placement.
        Me.Opacity = 0.01


        ViewerWindowInstance.PrepareModeChecks()

        Me.Location = New Point(DisplayWidth, DisplayHeight)


        If ColorTables.IsInverted Then
            WatcherInstance.Hide()
        End If

        ' IsPadOpen is cleared together with the Hide, so the flag and the pad's visibility agree.
        If ColorPickerInstance.IsPadOpen Then
            ColorPickerInstance.IsPadOpen = False
            ColorPickerInstance.Hide()
        End If

        BuildCheckerBackdrop()

        FillScreenList()

        ' With zero or one RectPairs entry, the box is forced on and disabled. Its Checked value
        ' is replaced later from ViewerState.IsReady, but it stays disabled.
        If RectPairs.Count <= 1 Then
            AlwaysVisibleCheck.Checked = True
            AlwaysVisibleCheck.Enabled = False
        End If


        ' SelectedIndex 0 throws if the combo has no items.
        LayoutCombo.SelectedIndex = 0

        ' TopMost is read into the check and then mirrored to the menu item, so the later copy
        ' from TopMostMenuItem inside RefreshControls yields the same value.
        OptionCheck22.Checked = ViewerWindowInstance.TopMost
        ViewerWindowInstance.TopMostMenuItem.Checked = OptionCheck22.Checked
        RefreshControls()

        ' The tab is chosen by several checks in turn, and the last one that fires wins: this one,
        ' the replay path, IsActionBlocked, IsPreviewVisible, then the first compact show. With
        ' IsActionBlocked and IsPreviewVisible both True, AdvancedTab is shown.
        If IsCursorHidden Then
            MainTabs.SelectedTab = GeneralTab
        End If

        Dim updateKai As Boolean = False
        ' awg clears IsActionReplayed before it is tested below, so the replay branch runs only
        ' when awg is False.
        If ViewerWindowInstance.awg Then
            IsActionReplayed = False
        End If

        If IsActionReplayed Then
            updateKai = True
            IsActionReplayed = False
            MainTabs.SelectedTab = GeneralTab
        End If

        ' One-shot: clearing the flag keeps the next load from reopening DisplayTab. The caret
        ' goes to the start of TitleTextBox with nothing selected.
        If IsActionBlocked Then
            IsActionBlocked = False
            MainTabs.SelectedTab = DisplayTab
            TitleTextBox.SelectionStart = 0
            TitleTextBox.SelectionLength = 0
        End If

        ' Runs after RefreshControls, so these False values override the Enabled states that
        ' UpdateControlStates gave both buttons from IsExportOverwrite and ayj.
        If IsCursorLoading Then
            ResetButton.Enabled = False
            SecondaryButton.Enabled = False
        End If

        AlwaysVisibleCheck.Checked = ViewerState.IsReady
        BuildMaskGrid()

        ' Clone gives this PictureBox its own image, separate from ImageHover.
        IconPictureBox.Image = CType(ImageHover.Clone, Image)

        If ViewerWindowInstance.IsPreviewVisible Then
            MainTabs.SelectedTab = AdvancedTab
        End If

        If IsRoundedCorners Then
            AutoHideCheck.Enabled = False
        End If

        If IsCursorCustom Then
            OptionCheck10.Enabled = False
        Else
            OptionCheck10.Enabled = True
        End If

        ' A relative name is resolved against the current working directory.
        If Not IO.File.Exists(PasteToolExeName) Then
            ' OpenDocument launches this same exe through HelpCheck's alias and does nothing
            ' without it, so the box is hidden whenever its handler would have no effect.
            HelpCheck.Visible = False
        End If

        ' EnableHotkeyCheck is the control behind the ReloadFolderCheck alias, and it is usable
        ' only while IsCursorLoading is True.
        EnableHotkeyCheck.Enabled = IsCursorLoading

        If ViewerState.IsReady Then

            ' VB's And evaluates every operand. The resize happens only when ClickCount is 0,
            ' logging is on, and IsPointerMoved, IsModifierDown and IsKeyDown are all False.
            If ClickCount = 0 And IsLogEnabled And IsPointerMoved = False And IsModifierDown = False And IsKeyDown = False Then
                If PanX < FilterMode - 40 And PanY < FilterLevel - 40 Then
                    ' With FilterMode 1920 and PanX 100, ZoomX is 1810. The guard PanX <
                    ' FilterMode - 40 keeps ZoomX above 30.
                    ZoomX = FilterMode - PanX - 10
                    ZoomY = FilterLevel - PanY - 10
                    ViewerWindowInstance.RedrawPicture()

                    ' A Location of 0, 0 set here lasts only until the placement after Show, which
                    ' moves the form back to DisplayWidth, DisplayHeight.
                    If ZoomX < Me.Left Or ZoomY < Me.Top Then
                        Me.Location = New Point(0, 0)
                    End If
                End If
            End If

        End If

        ' ClickCount picks the entry. Only the upper bound is clamped, so a value below -1 is
        ' rejected by SelectedIndex.
        If Not IsLogEnabled Then
            Dim li As Integer = ClickCount
            ' Clamps to the last item. With an empty list this gives -1, which clears the
            ' selection.
            If li > PrimaryImageCombo.Items.Count - 1 Then
                li = PrimaryImageCombo.Items.Count - 1
            End If

            PrimaryImageCombo.SelectedIndex = li
        Else
            ' Hidden while logging is on, but the next rule shows it again when IsBackupEnabled is
            ' set and there are two or more RectPairs. With three entries and both flags on, it
            ' stays visible.
            PrimaryImageCombo.Visible = False
        End If

        If IsBackupEnabled And RectPairs.Count >= 2 Then
            PrimaryImageCombo.Visible = True
        End If
        ' Runs after the backup rule above, so with exactly one entry the combo stays hidden.
        If RectPairs.Count - 1 = 0 Then
            PrimaryImageCombo.Visible = False
        End If


        FillMaskList()
        UpdateScale()
        InitializeLayout()


        Dim w As Integer = Me.Width


        ' Calling Show inside Load, then DoEvents, lets the form paint with its filled controls
        ' while still at 0.01 opacity. DoEvents also dispatches any other queued messages, so
        ' other handlers can run in the middle of this load.
        Me.Show()
        Application.DoEvents()

        ' Reapplied after Show and DoEvents, so the shown form ends at DisplayWidth, DisplayHeight
        ' whatever position the earlier steps set.
        Me.Location = New Point(DisplayWidth, DisplayHeight)

        SyncMaskSelection()

        Me.Opacity = 1

        ' Set only once the form is fully shown. FormClosing clears it again.
        IsCursorLocked = True
        _isActive = False


        ' Runs only when IsReady is False and RectPairs has at least two entries; otherwise the
        ' form stays where it was last placed.
        If ViewerState.IsReady = False Then
            If RectPairs.Length >= 2 Then
                MoveWindowSmoothly()
            End If
        End If


        ' updateKai is True only when the replay path chose the General tab, so the blink and the
        ' switch to Tab03 do not override that choice.
        If Not updateKai Then
            ' IsCursorFlipped is set before the tab switch and nothing in this file clears it, so
            ' after the first compact show the blink is skipped on later loads.
            If IsCursorFlipped = False Then
                If IsCompact Then
                    IsCursorFlipped = True
                    MainTabs.SelectedTab = Tab03

                    ' Tab03 is painted now, before the loop below blocks the thread, so the
                    ' blinking box appears on the visible tab.
                    MainTabs.Refresh()

                    ' Five orange/yellow cycles of 150 ms each block the UI thread for about 1.5
                    ' s. Each Refresh is needed because no messages are pumped during Sleep.
                    ' Setting IsCursorFlipped first means this runs only while the flag is False.
                    For ld As Integer = 1 To 5
                        OptionCheck19.BackColor = Color.Orange
                        OptionCheck19.Refresh()
                        Thread.Sleep(150)
                        OptionCheck19.BackColor = Color.Yellow
                        OptionCheck19.Refresh()
                        Thread.Sleep(150)
                    Next
                    ' The box ends with Tab03's BackColor, not a color saved before the blink.
                    OptionCheck19.BackColor = Tab03.BackColor
                    OptionCheck19.Refresh()
                End If
            End If
        End If

        ' These three flags are cleared at the end of each load that gets this far, whichever
        ' paths were taken above.
        IsRulerShown = False
        ViewerWindowInstance.akf = False
        ViewerWindowInstance.axs = False
    End Sub
    ''' <summary>
    ''' Blocks the calling thread for ki / 100 steps of 100 ms. A negative ki gives a negative
    ''' count, and the loop body never runs.
    ''' </summary>
    Private Sub SleepForSteps(ByVal ki As Integer)
        'ミリ秒単位で与える

        Dim steps As Integer = CType(ki / 100, Integer)

        ' ki is in milliseconds and is cut into 100 ms sleeps. CType rounds half to even, so 250
        ' gives 2 steps, 350 gives 4, and anything under 50 gives none.
        For ld As Integer = 1 To steps
            Thread.Sleep(100)
        Next

    End Sub
    ''' <summary>
    ''' If UpdateControlStates throws, the reset below is skipped and _ignoreEvents stays True, so
    ''' the change handlers keep ignoring events.
    ''' </summary>
    Private Sub RefreshControls()
        ' Set while controls are filled in code, so handlers that check it can ignore the
        ' resulting change events.
        _ignoreEvents = True

        UpdateControlStates()


        _ignoreEvents = False

    End Sub
    ''' <summary>
    ''' Copies shared values and the viewer window's menu item states into the controls, group by
    ''' group, and calls Refresh on each group so it repaints at once. It assigns only to this
    ''' form's controls and locals.
    ''' </summary>
    Private Sub UpdateControlStates()
        Dim togeru As Boolean = False
        If ViewerWindowInstance.CropMenuItem.Text = "切り抜き" Then
            OptionCheck32.Enabled = True
        Else
            OptionCheck32.Enabled = False
        End If


        Dim v As Boolean = ViewerWindowInstance.ivc.Visible
        v = Not IsFadeEnabled

        ' With IsFadeEnabled True, FirstPanel and Section03 are both disabled.
        FirstPanel.Enabled = v

        ' Applied after FirstPanel, so IsCursorCustom disables only Section03.
        If IsCursorCustom Then v = False

        Section03.Enabled = v

        v = ViewerWindowInstance.ayj

        ' Section02 takes ayj here, but the IsCursorCustom test further down sets it again. That
        ' later test decides Section02, while ayj still decides OptionCheck06 and SecondaryButton.
        Section02.Enabled = v
        OptionCheck06.Enabled = v
        SecondaryButton.Enabled = v

        v = ViewerWindowInstance.ayk
        ' From here v is ayk unless IsFadeEnabled is set, and it gates the edit checks,
        ' OptionCheckBox32 and ChoiceComboBox01.
        If IsFadeEnabled Then v = False
        ' Replaces the Enabled value set from the text comparison at the top of this method.
        OptionCheck32.Enabled = ViewerWindowInstance.CropMenuItem.Enabled

        OptionCheck33.Enabled = v
        OptionCheck34.Enabled = v

        OptionCheckBox32.Enabled = v
        ChoiceComboBox01.Enabled = v
        ' OptionCheckBox34 is shown only when v is False and OptionCheckBox33 is enabled. Its
        ' Enabled is always True.
        OptionCheckBox34.Visible = Not v
        If Not OptionCheckBox33.Enabled Then
            OptionCheckBox34.Visible = False
        End If

        OptionCheckBox34.Enabled = True

        OptionCheckBox34.Refresh()
        Section12.Refresh()


        ResetButton.Enabled = Not IsExportOverwrite
        SecondPanel.Enabled = IsLegacyMode
        ' String to Boolean accepts only "True"/"False" or numeric text (nonzero is True). Any
        ' other text throws InvalidCastException.
        If CType(HelpLinkText, Boolean) Then
            OptionCheckBox21.Enabled = True
        Else
            OptionCheckBox21.Text = "ヘルプなし"
            OptionCheckBox21.Enabled = False
        End If
        If CType(ManualLinkText, Boolean) Then
            OptionCheckBox22.Text = "説明書"
            OptionCheckBox22.Enabled = True
        Else
            OptionCheckBox22.Text = "説明書なし"
            OptionCheckBox22.Enabled = False
        End If


        OptionCheckBox24.Visible = ViewerWindowInstance.HasFileDetailTool()


        OptionCheckBox31.Checked = IsCursorHidden
        OptionCheck19.Enabled = IsCompact
        OptionCheck03.Enabled = Not ViewerWindowInstance.amz

        OptionCheck35.Enabled = ViewerWindowInstance.IsCopyEnabled

        If IsCursorCustom Then
            Section02.Enabled = False
        Else
            Section02.Enabled = True
        End If


        If IsAutoSave Then
            ClickThroughCheck.Checked = True
        Else
            ClickThroughCheck.Checked = False
        End If


        Section03.Refresh()
        Section12.Refresh()
        Section02.Refresh()
        Section04.Refresh()
        FirstPanel.Refresh()
        SecondPanel.Refresh()
        Section01.Refresh()
        OptionCheck06.Refresh()
        SecondaryButton.Refresh()

        OptionCheck32.Refresh()
        OptionCheck33.Refresh()
        OptionCheck34.Refresh()
        ResetButton.Refresh()
        OptionCheckBox21.Refresh()
        OptionCheckBox22.Refresh()
        OptionCheck03.Refresh()
        OptionCheck35.Refresh()
        Section06.Refresh()
        Section09.Refresh()

        ' The menu items are the source for these checks; the copy runs one way, from menu to
        ' form.
        OptionCheck16.Checked = ViewerWindowInstance.FitLongerSideMenuItem.Checked
        OptionCheck17.Checked = ViewerWindowInstance.CornerButtonsMenuItem.Checked
        OptionCheck21.Checked = ViewerWindowInstance.LargeMenuTextMenuItem.Checked
        OptionCheck23.Checked = ViewerWindowInstance.ZoomBeyondDesktopMenuItem.Checked
        OptionCheck22.Checked = ViewerWindowInstance.TopMostMenuItem.Checked
        OptionCheck24.Checked = ViewerWindowInstance.ClickSoundMenuItem.Checked
        OptionCheck35.Checked = ViewerWindowInstance.CopyOriginalToDesktopMenuItem.Checked
        OptionCheck18.Checked = ViewerWindowInstance.StepOriginalSizeMenuItem.Checked

        OptionCheck16.Refresh()
        OptionCheck17.Refresh()
        OptionCheck21.Refresh()
        OptionCheck23.Refresh()
        OptionCheck22.Refresh()
        OptionCheck24.Refresh()
        OptionCheck35.Refresh()
        OptionCheck18.Refresh()

        OptionCheck02.Checked = ViewerWindowInstance.OriginalSizeMenuItem.Checked
        OptionCheck01.Checked = ViewerWindowInstance.DesktopSizeMenuItem.Checked
        OptionCheck02.Refresh()
        OptionCheck01.Refresh()

        ' Other values, such as 150 or 250, leave all three radios as they were.
        If BlinkRate = 300 Then
            OptionRadio01.Checked = True
        ElseIf BlinkRate = 200 Then
            OptionRadio03.Checked = True
        ElseIf BlinkRate <= 100 Then
            OptionRadio02.Checked = True
        End If
        OptionRadio01.Refresh()
        OptionRadio03.Refresh()
        OptionRadio02.Refresh()


        OptionCheck04.Checked = ViewerWindowInstance.ShowClockMenuItem.Checked
        OptionCheck06.Checked = ViewerWindowInstance.RecommendedClockMenuItem.Checked
        OptionCheck09.Checked = ViewerWindowInstance.DigitalClockMenuItem.Checked
        OptionCheck08.Checked = ViewerWindowInstance.ClockTicksMenuItem.Checked
        OptionCheck07.Checked = ViewerWindowInstance.SecondHandMenuItem.Checked
        OptionCheck05.Checked = ViewerWindowInstance.CoarseClockMenuItem.Checked
        OptionCheck14.Checked = ViewerWindowInstance.KeepTintMenuItem.Checked
        OptionCheckBox29.Checked = ViewerWindowInstance.ShowDateMenuItem.Checked

        Dim opacityValue As Integer
        opacityValue = ViewerWindowInstance.atq
        ' Clamped to 0..100 before assignment. A scroll bar Value outside its Minimum..Maximum
        ' throws.
        If opacityValue < 0 Then opacityValue = 0
        If opacityValue > 100 Then opacityValue = 100

        ValueScrollBar2.Value = opacityValue

        OptionCheck04.Refresh()
        OptionCheck06.Refresh()
        OptionCheck09.Refresh()
        OptionCheck08.Refresh()
        OptionCheck07.Refresh()
        OptionCheck05.Refresh()
        OptionCheck14.Refresh()
        ValueScrollBar2.Refresh()

        ' The first checked item in this order wins. With none checked, OptionRadio07 is the
        ' default.
        If ViewerWindowInstance.SortByNameMenuItem.Checked Then
            OptionRadio07.Checked = True
        ElseIf ViewerWindowInstance.SortBySizeMenuItem.Checked Then
            OptionRadio08.Checked = True
        ElseIf ViewerWindowInstance.SortByModifiedMenuItem.Checked Then
            OptionRadio06.Checked = True
        ElseIf ViewerWindowInstance.SortByCreatedMenuItem.Checked Then
            OptionRadio05.Checked = True
        ElseIf ViewerWindowInstance.SortRandomMenuItem.Checked Then
            OptionRadio04.Checked = True
        Else
            OptionRadio07.Checked = True
        End If

        Dim captionText As String

        captionText = ""
        ' Any other tool index leaves the caption empty.
        Select Case SelectedToolIndex
            Case 0, 4
                captionText = "各円陣の下にﾌｧｲﾙ名を表示する"
            Case 3
                captionText = "各円陣の下に大きさを表示する"
            Case 1, 2
                captionText = "各円陣の下に日時を表示する"
        End Select
        OptionCheck28.Text = captionText


        ' An unlisted size selects index 0, the same as 12.
        Select Case LabelSize
            Case 12
                ChoiceComboBox02.SelectedIndex = 0
            Case 10
                ChoiceComboBox02.SelectedIndex = 1
            Case 6
                ChoiceComboBox02.SelectedIndex = 2
            Case 5
                ChoiceComboBox02.SelectedIndex = 3
            Case Else
                ChoiceComboBox02.SelectedIndex = 0
        End Select


        OptionCheck28.Checked = ViewerWindowInstance.CircleFileNameMenuItem.Checked
        OptionCheck29.Checked = ViewerWindowInstance.SlowCircleMenuItem.Checked
        OptionCheck30.Checked = ViewerWindowInstance.CircleOriginalSizeMenuItem.Checked
        ' Unlike atq, AlphaMax is not clamped, so it must already lie within ValueScrollBar's
        ' Minimum..Maximum or the assignment throws.
        ValueScrollBar.Value = AlphaMax

        OptionCheckBox23.Checked = ViewerWindowInstance.ScreenSaverItem.Checked

        ' Reset to the first entry on every refresh; no stored selection is read.
        ChoiceComboBox01.SelectedIndex = 0

        ' IsSettingsLocked also decides whether DisplayModeCombo is enabled at the end of this
        ' method.
        OptionCheck27.Checked = IsSettingsLocked


        OptionRadio07.Refresh()
        OptionRadio08.Refresh()
        OptionRadio06.Refresh()
        OptionRadio05.Refresh()
        OptionRadio04.Refresh()
        OptionCheck28.Refresh()
        OptionCheck29.Refresh()
        OptionCheck30.Refresh()

        ValueScrollBar.Refresh()
        OptionCheckBox23.Refresh()


        ' The hint labels copy the text of viewer menu items, so they show whatever those items
        ' hold when this runs.
        HintLabel03.Text = ViewerWindowInstance.SoftwareNameMenuItem.Text
        HintLabel02.Text = ViewerWindowInstance.FileNameMenuItem.Text
        HintLabel01.Text = ViewerWindowInstance.VersionMenuItem.Text

        HintLabel05.Text = ViewerWindowInstance.CreatedDateMenuItem.Text
        HintLabel06.Text = ViewerWindowInstance.InstallDateMenuItem.Text
        HintLabel07.Text = ViewerWindowInstance.CopyrightMenuItem.Text

        HintLabel08.Text = ViewerWindowInstance.InstallerMenuItem.Text

        HintLabel10.Text = ViewerWindowInstance.OpenInAppMenuItem.Text
        HintLabel09.Text = ViewerWindowInstance.ShowInExplorerMenuItem.Text

        OptionCheckBox25.Checked = IsAudioOn
        OptionCheckBox27.Checked = ViewerWindowInstance.CircleImageNameMenuItem.Checked

        '最低透明度
        MinOpacityScroll.Value = ActionCount

        Dim minPercent As Single


        ' Maps 0..255 to a whole percent. Int truncates, so 128 shows 50%.
        minPercent = CType(Int(ActionCount / 255 * 100), Single)
        HintLabel11.Text = "最低透明度 " & minPercent & "%"

        '全体透明度
        Dim overallPercent As Integer


        ' 200 shows 78%, since 200 / 255 * 100 is 78.43 and Int truncates it.
        overallPercent = CType(Int(AlphaMax / 255 * 100), Integer)
        ' ValueScrollBar was set from AlphaMax above, so both scroll bars hold AlphaMax and agree
        ' with the percent shown in the two labels.
        OverallOpacityScroll.Value = ValueScrollBar.Value
        OverallOpacityLabel.Text = "全体透明度　" & overallPercent & "%"

        OverallPercentLabel.Text = overallPercent & "%"

        If IsCursorCustom And togeru Then
        Else
            ' The panel and the notice are opposites: with IsFadeEnabled True, the panel is
            ' disabled and the notice is shown.
            PreviewPanel.Enabled = Not IsFadeEnabled
            DesktopNoticeLabel.Visible = IsFadeEnabled
            DesktopNoticeLabel.Text = "型抜きを使うには" & vbCrLf & _
                       "デスクトップはみだし拡大許可の" & vbCrLf & _
                       "チェックを外す"
        End If

        PreviewPictureBox.Refresh()
        IconPictureBox.Refresh()

        ' A width outside 0..2 leaves the current selection unchanged.
        Select Case BorderWidth
            Case 0
                DisplayModeCombo.SelectedIndex = 0
            Case 1
                DisplayModeCombo.SelectedIndex = 1
            Case 2
                DisplayModeCombo.SelectedIndex = 2
        End Select

        DisplayModeCombo.Enabled = IsSettingsLocked

        ' SyncCheckedState copies user changes of this box to IsSorted and MergeLayerItem. Here
        ' the flow is the reverse, and _ignoreEvents blocks the echo.
        SaveOnExitCheck.Checked = IsSorted

    End Sub
    ''' <summary>
    ''' These eight MouseEnter handlers move keyboard focus to the section under the pointer, taking
    ''' it from the control that held it.
    ''' </summary>
    Private Sub FocusFirstPanel(sender As Object, e As EventArgs) Handles Section07.MouseEnter
        '↓フォーカス奪い
        Section07.Focus()
    End Sub

    Private Sub FocusSecondPanel(sender As Object, e As EventArgs) Handles Section13.MouseEnter
        Section13.Focus()
    End Sub

    Private Sub FocusThirdPanel(sender As Object, e As EventArgs) Handles Section08.MouseEnter
        Section08.Focus()
    End Sub

    Private Sub FocusPreviewTab(sender As Object, e As EventArgs) Handles Section01.MouseEnter
        Section01.Focus()
    End Sub

    Private Sub FocusDisplayTab(sender As Object, e As EventArgs) Handles Section02.MouseEnter
        Section02.Focus()
    End Sub

    Private Sub FocusSizeTab(sender As Object, e As EventArgs) Handles Section03.MouseEnter
        Section03.Focus()
    End Sub

    Private Sub FocusColorTab(sender As Object, e As EventArgs) Handles Section04.MouseEnter
        Section04.Focus()
    End Sub

    Private Sub FocusExtraTab(sender As Object, e As EventArgs) Handles Section05.MouseEnter
        Section05.Focus()
    End Sub


End Class
