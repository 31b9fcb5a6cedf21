' Routes every control on the options form to an action on the viewer window, usually
' ViewerWindowInstance, or SecondViewerInstance for a few transforms when IsLoopingEnabled is
' False. Most handlers first return while _ignoreEvents is True, so code that fills in the
' controls can set Checked without starting viewer actions. Persistent toggles copy Checked onto a
' matching MenuItem of the viewer, call its handler and then RefreshControls. Momentary boxes act
' only when they become checked and then reset Checked to False, which raises CheckedChanged again
' and stops at the Checked test. Many handlers hide or close this form before or after handing off
' to the viewer.
Imports System.Runtime.InteropServices
Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each panel takes focus when the pointer enters it, so mouse-wheel and key input go to that
    ''' container. The next four handlers repeat this for other sections and OptionsGroup.
    ''' </summary>
    Private Sub FocusPanelOne(ByVal sender As Object, ByVal e As System.EventArgs) Handles Section06.MouseEnter
        Section06.Focus()
    End Sub

    Private Sub FocusPanelTwo(ByVal sender As Object, ByVal e As System.EventArgs) Handles Section10.MouseEnter
        Section10.Focus()
    End Sub

    Private Sub FocusPanelThree(ByVal sender As Object, ByVal e As System.EventArgs) Handles Section12.MouseEnter
        Section12.Focus()
    End Sub

    Private Sub FocusPanelFour(ByVal sender As Object, ByVal e As System.EventArgs) Handles Section09.MouseEnter
        Section09.Focus()
    End Sub

    Private Sub FocusPanelFive(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionsGroup.MouseEnter
        OptionsGroup.Focus()
    End Sub

    Private Sub ApplyOption01(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck36.CheckedChanged
        ' Suppresses the action while _ignoreEvents is True, that is, while Checked is being set
        ' from code rather than by the user.
        If _ignoreEvents = True Then Exit Sub
        ' Repaints the box at once, so the tick shows before the viewer call, which may take some
        ' time.
        OptionCheck36.Refresh()
        ' Only the change to checked does anything. Resetting Checked to False further down raises
        ' CheckedChanged again, and that second call stops here.
        If OptionCheck36.Checked = False Then Exit Sub
        ' IsLoopingEnabled chooses which viewer instance receives the command. ApplyOption02
        ' through ApplyOption05 use the same rule.
        If IsLoopingEnabled = True Then
            ViewerWindowInstance.OnAutoSizeSelected(sender, e)
        Else
            SecondViewerInstance.OnAutoSizeSelected(sender, e)
        End If
        ' Clearing the box makes it act like a push button, so the next click raises
        ' CheckedChanged with True again.
        OptionCheck36.Checked = False
        RefreshControls()

        ' After the viewer has acted and the controls are refreshed, this form is brought back in
        ' front of the viewer window.
        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' Same one-shot pattern as ApplyOption01, for fit mode. Unlike ApplyOption01, it does not call
    ''' RefreshControls or BringToFront.
    ''' </summary>
    Private Sub ApplyOption02(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox01.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox01.Refresh()
        If OptionCheckBox01.Checked = False Then Exit Sub
        If IsLoopingEnabled = True Then
            ViewerWindowInstance.OnFitModeSelected(sender, e)
        Else
            SecondViewerInstance.OnFitModeSelected(sender, e)
        End If
        OptionCheckBox01.Checked = False
    End Sub


    Private Sub ApplyOption03(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox04.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox04.Refresh()
        If OptionCheckBox04.Checked = False Then Exit Sub
        If IsLoopingEnabled = True Then
            ViewerWindowInstance.OnFlipSelected(sender, e)
        Else
            SecondViewerInstance.OnFlipSelected(sender, e)
        End If
        OptionCheckBox04.Checked = False
    End Sub

    Private Sub ApplyOption04(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox03.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox03.Refresh()
        If OptionCheckBox03.Checked = False Then Exit Sub
        If IsLoopingEnabled = True Then
            ViewerWindowInstance.OnRotateSelected(sender, e)
        Else
            SecondViewerInstance.OnRotateSelected(sender, e)
        End If
        OptionCheckBox03.Checked = False
    End Sub

    Private Sub ApplyOption05(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox02.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox02.Refresh()
        If OptionCheckBox02.Checked = False Then Exit Sub
        If IsLoopingEnabled = True Then
            ViewerWindowInstance.OnResetSelected(sender, e)
        Else
            SecondViewerInstance.OnResetSelected(sender, e)
        End If
        OptionCheckBox02.Checked = False
    End Sub


    ''' <summary>
    ''' Has no _ignoreEvents guard and no Checked test, so any change to ReloadFolderCheck closes
    ''' the form and reloads the folder, whether it is checked or unchecked, by the user or by code.
    ''' Close is called before LoadCurrentFolder.
    ''' </summary>
    Private Sub CloseAndClearCache(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReloadFolderCheck.CheckedChanged
        Me.Close()
        ViewerWindowInstance.LoadCurrentFolder()
    End Sub

    ''' <summary>
    ''' Closes this form first and then calls ShutdownApp on the canvas controller.
    ''' </summary>
    Private Sub CloseAndOpenHome(ByVal sender As Object, ByVal e As System.EventArgs) Handles HomeButton.Click
        Me.Close()
        App.Settings.Core.Imaging2.CanvasController.ShutdownApp()
    End Sub


    Private Sub ApplyOption06(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck19.CheckedChanged

        If _ignoreEvents = True Then Exit Sub
        OptionCheck19.Refresh()
        If OptionCheck19.Checked = False Then Exit Sub
        ' The form is hidden while the viewer hides its tip, and shown again afterwards.
        Me.Hide()
        ViewerWindowInstance.OnHideTipClicked(sender, e)
        OptionCheck19.Checked = False
        ' Enabled follows IsCompact after each use, so when IsCompact is False the box becomes
        ' disabled once it has been used.
        OptionCheck19.Enabled = IsCompact
        Me.Show()
    End Sub

    Private Sub ApplyOption07(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck20.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck20.Refresh()
        If OptionCheck20.Checked = False Then Exit Sub
        Me.Hide()
        ' Here Checked is cleared before ResetViewerSettings runs. The re-entrant CheckedChanged
        ' stops at the Checked test above, before the reset has started.
        OptionCheck20.Checked = False
        ViewerWindowInstance.ResetViewerSettings(sender, e)
        Me.Show()
        ' Runs after Show, so the controls are updated to the values left by ResetViewerSettings.
        UpdateControlStates()
    End Sub


    ''' <summary>
    ''' Has no _ignoreEvents guard. _briefHelpMode, set by ToggleHelpMode from where the pointer is
    ''' over the box, decides whether IsBorderGlowing or IsBorderShown is set to True. The other
    ''' flag is left as it was.
    ''' </summary>
    Private Sub ApplyBriefHelpAndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox21.CheckedChanged
        If _briefHelpMode = True Then
            IsBorderGlowing = True
        Else
            IsBorderShown = True
        End If
        ' Sets IsRefreshRequested and then calls ProcessTick directly, so the viewer picks up the
        ' new flag at once rather than waiting for its next tick. The form closes only after that.
        ViewerWindowInstance.IsRefreshRequested = True
        ViewerWindowInstance.ProcessTick()
        Me.Close()
    End Sub

    ''' <summary>
    ''' When the pointer leaves, the box goes back to green and its neutral combined caption,
    ''' undoing the colour and text that ToggleHelpMode set.
    ''' </summary>
    Private Sub SetHelpLabelGreen(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox21.MouseLeave
        OptionCheckBox21.ForeColor = Color.Green
        OptionCheckBox21.Text = "ヘルプ易/標"
        OptionCheckBox21.Refresh()
    End Sub

    ''' <summary>
    ''' The box is split at half its width. A pointer in the right half selects standard help
    ''' (blue), and one in the left half selects brief help (red). VB's / gives a Double: with Width
    ''' 121 the split is at 60.5, so X = 60 is brief and X = 61 is standard.
    ''' </summary>
    Private Sub ToggleHelpMode(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OptionCheckBox21.MouseMove
        Dim i As Integer
        Dim t As String
        i = e.X
        t = ""
        If i >= OptionCheckBox21.Width / 2 Then
            t = "ヘルプ標準"
            ' _briefHelpMode keeps the half last hovered, and ApplyBriefHelpAndClose reads it when
            ' the box is clicked.
            _briefHelpMode = False
            OptionCheckBox21.ForeColor = Color.Blue
        Else
            t = "ヘルプ簡易"
            _briefHelpMode = True
            OptionCheckBox21.ForeColor = Color.Red
        End If
        OptionCheckBox21.Text = t
        OptionCheckBox21.Refresh()
    End Sub

    ''' <summary>
    ''' Has no guard and no Checked test. Any change opens the homepage through the viewer and then
    ''' closes the form.
    ''' </summary>
    Private Sub ApplyOption08AndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles HomepageCheck.CheckedChanged
        ViewerWindowInstance.OnOpenHomepageClick(sender, e)
        Me.Close()
    End Sub

    Private Sub ApplyOption09AndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck15.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck15.Refresh()
        If OptionCheck15.Checked = False Then Exit Sub
        ' One-shot: toggles the overlay, clears the box and closes the form. The re-entrant call
        ' caused by clearing the box stops at the Checked test.
        ViewerWindowInstance.ToggleOverlayVisible(sender, e)
        OptionCheck15.Checked = False
        Me.Close()
    End Sub

    Private Sub ApplyOption10(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck16.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck16.Refresh()
        ' The menu item is set before the viewer handler runs, as in the other mirrored toggles
        ' here. Both checking and unchecking are applied.
        ViewerWindowInstance.MenuItem133.Checked = OptionCheck16.Checked
        ViewerWindowInstance.UpdateClockTime(sender, e)
        ' Redraws the picture after the clock time is updated, so the change shows at once.
        ViewerWindowInstance.RedrawPicture()
        RefreshControls()
    End Sub

    Private Sub ApplyDisplayModeOption(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClickThroughCheck.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        ' IsAutoSave follows the box directly.
        IsAutoSave = ClickThroughCheck.Checked
        If ClickThroughCheck.Checked = True Then
            ' Setting OptionCheck23 raises its CheckedChanged, so ApplyOption13 runs as well
            ' (unless _ignoreEvents is set) and updates MenuItem54 and the viewer. Unchecking this
            ' box leaves OptionCheck23 as it is.
            OptionCheck23.Checked = True
        End If
        ' Refits and redraws the image so the new mode shows at once.
        ViewerWindowInstance.FitImageToWindow2()
        ViewerWindowInstance.RedrawPicture()
        Dim k As Boolean
        k = (Not (IsAutoSave)) 'でない IsAutoSave
        k = (Not (IsCursorWrapped)) 'でない IsCursorWrapped
        ' At this point k holds Not IsCursorWrapped. The three tabs and AdvancedTab are therefore
        ' enabled only while IsCursorWrapped is False.
        Tab01.Enabled = k
        Tab02.Enabled = k
        Tab04.Enabled = k

        AdvancedTab.Enabled = k
    End Sub

    Private Sub ApplyOption11(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck17.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck17.Refresh()
        ' Persistent toggle: the menu item mirrors the box, then the viewer applies auto-hide, and
        ' the form refreshes its controls.
        ViewerWindowInstance.MenuItem163.Checked = OptionCheck17.Checked
        ViewerWindowInstance.ApplyAutoHideOption(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption12(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck21.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck21.Refresh()
        ' Mirrors the box onto MenuItem53 and asks the viewer to refresh. Both states are applied.
        ViewerWindowInstance.MenuItem53.Checked = OptionCheck21.Checked
        ViewerWindowInstance.OnRefreshRequested2(sender, e)
        RefreshControls()
    End Sub


    Private Sub ApplyOption13(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck23.CheckedChanged
        ' This Refresh comes before the guard, so the box repaints even when it is changed from
        ' code, for example by ApplyDisplayModeOption.
        OptionCheck23.Refresh()
        If _ignoreEvents = True Then Exit Sub
        OptionCheck23.Refresh()
        ViewerWindowInstance.MenuItem54.Checked = OptionCheck23.Checked
        ViewerWindowInstance.OnRefreshClick(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyTopMostOption(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck22.CheckedChanged
        OptionCheck22.Refresh()
        If _ignoreEvents = True Then Exit Sub

        OptionCheck22.Refresh()
        ViewerWindowInstance.MenuItem55.Checked = OptionCheck22.Checked
        ViewerWindowInstance.OnTopMostStateChanged(sender, e)
        ' This form is made TopMost whatever the new Checked state is, so it stays above the
        ' viewer after the viewer changes its own top-most setting.
        TopMost = True
        Me.Refresh()
        RefreshControls()
    End Sub

    Private Sub ApplyOption14(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck24.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck24.Refresh()
        ViewerWindowInstance.MenuItem56.Checked = OptionCheck24.Checked
        ViewerWindowInstance.OnShowCheckedChanged(sender, e)
        RefreshControls()
        ' IsLabelVisible is copied from the box last, after the viewer handler and RefreshControls
        ' have run.
        IsLabelVisible = OptionCheck24.Checked
    End Sub

    Private Sub ApplyOption15(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck35.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck35.Refresh()
        If OptionCheck35.Checked = False Then Exit Sub
        ' One-shot: copies the current file to the desktop and then disables the box.
        ViewerWindowInstance.CopyCurrentFileToDesktop(sender, e)
        OptionCheck35.Checked = False
        OptionCheck35.Enabled = False
        OptionCheck35.Refresh()
        RefreshControls()
        ' Checked and Enabled are set again after RefreshControls, so the box stays unchecked and
        ' disabled whatever RefreshControls does to it.
        OptionCheck35.Checked = False
        OptionCheck35.Enabled = False
        OptionCheck35.Refresh()
    End Sub

    Private Sub ApplyOption16(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck18.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck18.Refresh()
        ViewerWindowInstance.MenuItem143.Checked = OptionCheck18.Checked
        ViewerWindowInstance.OnCropToggled(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption17(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck01.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck01.Refresh()
        ' OptionCheck01 and OptionCheck02 form a pair that must never both be unchecked.
        ' Unchecking 01 while 02 is clear checks 01 again and stops. That re-check raises
        ' CheckedChanged with True, which passes both tests and applies fit size again.
        If OptionCheck02.Checked = False And OptionCheck01.Checked = False Then
            OptionCheck01.Checked = True
            Exit Sub
        End If
        ' Unchecking 01 while 02 is checked does nothing here, and only the change to checked
        ' reaches the viewer.
        If OptionCheck01.Checked = False Then Exit Sub
        ViewerWindowInstance.MenuItem542.Checked = OptionCheck01.Checked
        ViewerWindowInstance.OnFitSizeClicked(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption18(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck02.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck02.Refresh()
        ' Mirror of ApplyOption17: if both boxes would be clear, 02 is checked again, and that
        ' re-check re-applies standard size through the re-entrant call.
        If OptionCheck02.Checked = False And OptionCheck01.Checked = False Then
            OptionCheck02.Checked = True
            Exit Sub
        End If
        If OptionCheck02.Checked = False Then Exit Sub
        ViewerWindowInstance.MenuItem552.Checked = OptionCheck02.Checked
        ViewerWindowInstance.OnStandardSizeClicked(sender, e)
        RefreshControls()
    End Sub


    ''' <summary>
    ''' One-shot zoom command. This handler and the next eight follow the same pattern, each calling
    ''' a different zoom handler on the viewer and then RefreshControls.
    ''' </summary>
    Private Sub ApplyOption19(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox12.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox12.Refresh()
        If OptionCheckBox12.Checked = False Then Exit Sub
        ViewerWindowInstance.OnZoom400Click(sender, e)
        OptionCheckBox12.Checked = False
        RefreshControls()
    End Sub

    Private Sub ApplyOption20(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox11.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox11.Refresh()
        If OptionCheckBox11.Checked = False Then Exit Sub
        ViewerWindowInstance.OnZoom200Click(sender, e)
        OptionCheckBox11.Checked = False
        RefreshControls()
    End Sub

    Private Sub ApplyOption21(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox10.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox10.Refresh()
        If OptionCheckBox10.Checked = False Then Exit Sub
        ViewerWindowInstance.OnZoom100Click(sender, e)
        OptionCheckBox10.Checked = False
        RefreshControls()
    End Sub

    Private Sub ApplyOption22(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox09.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox09.Refresh()
        If OptionCheckBox09.Checked = False Then Exit Sub
        ViewerWindowInstance.OnZoom50Click(sender, e)
        OptionCheckBox09.Checked = False
        RefreshControls()
    End Sub

    Private Sub ApplyOption23(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox13.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox13.Refresh()
        If OptionCheckBox13.Checked = False Then Exit Sub
        ViewerWindowInstance.OnZoom25Click(sender, e)
        OptionCheckBox13.Checked = False
        RefreshControls()
    End Sub

    Private Sub ApplyOption24(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox08.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox08.Refresh()
        If OptionCheckBox08.Checked = False Then Exit Sub
        ViewerWindowInstance.OnZoomPow3Click(sender, e)
        OptionCheckBox08.Checked = False
        RefreshControls()
    End Sub

    Private Sub ApplyOption25(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox07.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox07.Refresh()
        If OptionCheckBox07.Checked = False Then Exit Sub
        ViewerWindowInstance.OnZoomBaseClick(sender, e)
        OptionCheckBox07.Checked = False
        RefreshControls()
    End Sub

    Private Sub ApplyOption26(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox06.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox06.Refresh()
        If OptionCheckBox06.Checked = False Then Exit Sub
        ViewerWindowInstance.OnZoomInverseClick(sender, e)
        OptionCheckBox06.Checked = False
        RefreshControls()
    End Sub

    Private Sub ApplyOption27(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox05.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox05.Refresh()
        If OptionCheckBox05.Checked = False Then Exit Sub
        ViewerWindowInstance.OnZoomInverse3Click(sender, e)
        OptionCheckBox05.Checked = False
        RefreshControls()
    End Sub

    ''' <summary>
    ''' One-shot rotation. The handlers from here through ApplyOption35 (rotations, mirror, save,
    ''' new canvas, transforms) clear the box without calling RefreshControls.
    ''' </summary>
    Private Sub ApplyOption28(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox15.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox15.Refresh()
        If OptionCheckBox15.Checked = False Then Exit Sub
        ViewerWindowInstance.OnRotate180Click(sender, e)
        OptionCheckBox15.Checked = False
    End Sub

    Private Sub ApplyOption29(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox14.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox14.Refresh()
        If OptionCheckBox14.Checked = False Then Exit Sub
        ViewerWindowInstance.OnRotate90Click(sender, e)
        OptionCheckBox14.Checked = False
    End Sub

    Private Sub ApplyOption30(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox16.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox16.Refresh()
        If OptionCheckBox16.Checked = False Then Exit Sub
        ViewerWindowInstance.OnRotateRight90Click(sender, e)
        OptionCheckBox16.Checked = False
    End Sub

    Private Sub ApplyOption31(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox26.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox26.Refresh()
        If OptionCheckBox26.Checked = False Then Exit Sub
        ViewerWindowInstance.OnMirrorClick(sender, e)
        OptionCheckBox26.Checked = False
    End Sub

    Private Sub ApplyOption32(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox20.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox20.Refresh()
        If OptionCheckBox20.Checked = False Then Exit Sub
        ' Save request goes to the viewer. The box is cleared afterwards, so the next click saves
        ' again.
        ViewerWindowInstance.OnSaveRequested(sender, e)
        OptionCheckBox20.Checked = False
    End Sub

    Private Sub ApplyOption33(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox19.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox19.Refresh()
        If OptionCheckBox19.Checked = False Then Exit Sub
        ViewerWindowInstance.OnNewCanvasClicked(sender, e)
        OptionCheckBox19.Checked = False
    End Sub

    Private Sub ApplyOption34(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox18.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox18.Refresh()
        If OptionCheckBox18.Checked = False Then Exit Sub
        ViewerWindowInstance.OnAltTransformClicked(sender, e)
        OptionCheckBox18.Checked = False
    End Sub

    Private Sub ApplyOption35(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox17.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox17.Refresh()
        If OptionCheckBox17.Checked = False Then Exit Sub
        ViewerWindowInstance.OnTransformClicked(sender, e)
        OptionCheckBox17.Checked = False
    End Sub

    ''' <summary>
    ''' A radio group raises CheckedChanged on both the newly selected and the deselected button.
    ''' The Checked test lets only the selected one run, so each selection makes exactly one viewer
    ''' call.
    ''' </summary>
    Private Sub ApplyOption36(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionRadio02.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionRadio02.Refresh()
        If OptionRadio02.Checked = False Then Exit Sub
        ' The chosen radio's menu item is set to True, then the viewer applies the matching zoom.
        ViewerWindowInstance.MenuItem072.Checked = OptionRadio02.Checked
        ViewerWindowInstance.SetZoomTo100(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption37(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionRadio03.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionRadio03.Refresh()
        If OptionRadio03.Checked = False Then Exit Sub
        ViewerWindowInstance.MenuItem083.Checked = OptionRadio03.Checked
        ViewerWindowInstance.SetZoomTo200(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption38(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionRadio01.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionRadio01.Refresh()
        If OptionRadio01.Checked = False Then Exit Sub
        ViewerWindowInstance.MenuItem092.Checked = OptionRadio01.Checked
        ViewerWindowInstance.SetZoomTo300(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption39(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck04.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck04.Refresh()
        ' Persistent toggle: MenuItem293 follows the box and the viewer re-reads the options.
        ViewerWindowInstance.MenuItem293.Checked = OptionCheck04.Checked
        ViewerWindowInstance.OnOptionsChanged(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption40AndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck06.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck06.Refresh()
        ' Has no Checked test, so unchecking runs the action too. Clearing Checked below raises
        ' CheckedChanged again, which (unless _ignoreEvents is set by then) calls OnResetLayout a
        ' second time with MenuItem303 False before this call continues to Close.
        ViewerWindowInstance.MenuItem303.Checked = OptionCheck06.Checked
        ViewerWindowInstance.OnResetLayout(sender, e)
        OptionCheck06.Checked = False
        RefreshControls()
        Me.Close()
    End Sub

    Private Sub ApplyOption41(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck09.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck09.Refresh()
        ViewerWindowInstance.MenuItem323.Checked = OptionCheck09.Checked
        ' Both states are passed to the viewer: MenuItem323 mirrors the box and
        ' OnShowBordersChanged applies it.
        ViewerWindowInstance.OnShowBordersChanged(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption42(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck08.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck08.Refresh()
        ViewerWindowInstance.MenuItem313.Checked = OptionCheck08.Checked
        ViewerWindowInstance.OnShowLabelsChanged(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption43(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck07.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck07.Refresh()
        ViewerWindowInstance.MenuItem333.Checked = OptionCheck07.Checked
        ViewerWindowInstance.OnShowShadowsChanged(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption44(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck05.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck05.Refresh()
        ViewerWindowInstance.MenuItem353.Checked = OptionCheck05.Checked
        ViewerWindowInstance.OnShowHiddenChanged(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption45(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck03.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck03.Refresh()
        ViewerWindowInstance.MenuItem363.Checked = OptionCheck03.Checked
        ' OnDesktopShortcutClick runs with MenuItem363 set to the box's state. The box is then
        ' cleared, which re-enters this handler, again unless _ignoreEvents is set by then,
        ' because there is no Checked test.
        ViewerWindowInstance.OnDesktopShortcutClick(sender, e)
        OptionCheck03.Checked = False
        RefreshControls()
    End Sub

    Private Sub ApplyOption46(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox29.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox29.Refresh()
        ViewerWindowInstance.MenuItem343.Checked = OptionCheckBox29.Checked
        ' MenuItem343 mirrors the box and the viewer applies the guide display.
        ViewerWindowInstance.OnShowGuidesChanged(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption47(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck11.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck11.Refresh()
        If OptionCheck11.Checked = False Then Exit Sub
        ' One-shot mode command. ApplyOption48 and ApplyOption49 repeat the pattern for the load
        ' and save modes.
        ViewerWindowInstance.OnAutoModeClicked(sender, e)
        OptionCheck11.Checked = False
    End Sub

    Private Sub ApplyOption48(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck12.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck12.Refresh()
        If OptionCheck12.Checked = False Then Exit Sub
        ViewerWindowInstance.OnLoadModeClicked(sender, e)
        OptionCheck12.Checked = False
    End Sub

    Private Sub ApplyOption49(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck13.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck13.Refresh()
        If OptionCheck13.Checked = False Then Exit Sub
        ViewerWindowInstance.OnSaveModeClicked(sender, e)
        OptionCheck13.Checked = False
    End Sub

    Private Sub ApplyOption50(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck14.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck14.Refresh()
        ' Persistent toggle of the overlay: menu item first, then the viewer handler, then
        ' RefreshControls.
        ViewerWindowInstance.MenuItem263.Checked = OptionCheck14.Checked
        ViewerWindowInstance.OnOverlayToggled(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption51AndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetViewCheck.CheckedChanged
        ' Has no guard. Any change resets the view state on the viewer and closes the form.
        ViewerWindowInstance.ResetViewState(sender, e)
        Me.Close()
    End Sub

    Private Sub ApplyOption52AndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenViewerButton.Click
        ViewerWindowInstance.OnOpenViewerClicked(sender, e)
        Me.Close()
    End Sub


    Private Sub SetOpacityFromScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueScrollBar2.Scroll
        ' The scroll value is passed straight to BrightnessLevel on every Scroll event, with no
        ' range check here.
        ViewerWindowInstance.BrightnessLevel = ValueScrollBar2.Value
    End Sub

    Private Sub ApplyOption53(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionRadio07.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        ' Unlike most handlers, the Checked test comes before Refresh, so the button being
        ' deselected in this group is not repainted by its own handler.
        If OptionRadio07.Checked = False Then Exit Sub
        OptionRadio07.Refresh()
        ' The selected preset's menu item is set to True, then the matching preset handler runs on
        ' the viewer.
        ViewerWindowInstance.MenuItem41.Checked = OptionRadio07.Checked
        ViewerWindowInstance.OnPresetZeroClick(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption54(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionRadio08.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        If OptionRadio08.Checked = False Then Exit Sub
        OptionRadio08.Refresh()
        ViewerWindowInstance.MenuItem42.Checked = OptionRadio08.Checked
        ViewerWindowInstance.OnPresetThreeClick(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption55(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionRadio05.CheckedChanged
        If _ignoreEvents = True Then Exit Sub

        If OptionRadio05.Checked = False Then Exit Sub
        OptionRadio05.Refresh()
        ViewerWindowInstance.MenuItem43.Checked = OptionRadio05.Checked
        ViewerWindowInstance.OnPresetTwoClick(sender, e)
        RefreshControls()

    End Sub

    Private Sub ApplyOption56(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionRadio06.CheckedChanged

        If _ignoreEvents = True Then Exit Sub
        If OptionRadio06.Checked = False Then Exit Sub
        OptionRadio06.Refresh()
        ViewerWindowInstance.MenuItem44.Checked = OptionRadio06.Checked
        ViewerWindowInstance.OnPresetOneClick(sender, e)
        RefreshControls()

    End Sub

    Private Sub ApplyOption57(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionRadio04.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        If OptionRadio04.Checked = False Then Exit Sub
        OptionRadio04.Refresh()
        ViewerWindowInstance.MenuItem45.Checked = OptionRadio04.Checked
        ViewerWindowInstance.OnPresetFourClick(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption58(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck28.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck28.Refresh()
        ViewerWindowInstance.MenuItem35.Checked = OptionCheck28.Checked
        ' Persistent toggle: MenuItem35 mirrors the box, then smoothing is applied on the viewer.
        ViewerWindowInstance.OnSmoothingChanged(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption59(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck29.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck29.Refresh()
        ViewerWindowInstance.MenuItem36.Checked = OptionCheck29.Checked
        ViewerWindowInstance.OnShadowChanged(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption60(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck30.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck30.Refresh()
        ViewerWindowInstance.MenuItem39.Checked = OptionCheck30.Checked
        ViewerWindowInstance.SyncVisibilityOption(sender, e)
        RefreshControls()
    End Sub

    Private Sub ApplyOption61(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox27.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheckBox27.Refresh()
        ViewerWindowInstance.MenuItem38.Checked = OptionCheckBox27.Checked
        ' MenuItem38 mirrors the box, then the viewer applies the compact option.
        ViewerWindowInstance.ApplyCompactOption(sender, e)
        RefreshControls()
    End Sub

    Private Sub SetFlagAndCloseFalse(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeclineButton.Click
        ' Dormant is set on the viewer before either early return, so it becomes True even when
        ' the form stays open.
        ViewerWindowInstance.Dormant = True
        ' While IsExportOverwrite or IsCommandHidden is True, the button leaves the form open and
        ' IsExportConfirmed unchanged.
        If IsExportOverwrite = True Then Exit Sub
        If IsCommandHidden = True Then Exit Sub

        Me.Close()

        ' IsExportConfirmed and ImagesChanged are set after Close has been requested.
        ' ConfirmButton follows the same sequence with True.
        IsExportConfirmed = False

        ViewerWindowInstance.ImagesChanged = True
    End Sub

    Private Sub SetFlagAndCloseTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConfirmButton.Click
        ViewerWindowInstance.Dormant = True
        If IsExportOverwrite = True Then Exit Sub
        If IsCommandHidden = True Then Exit Sub

        Me.Close()

        IsExportConfirmed = True

        ViewerWindowInstance.ImagesChanged = True
    End Sub

    Private Sub CloseAndShowContextMenu(ByVal sender As Object, ByVal e As System.EventArgs) Handles CropCheck.CheckedChanged
        ' Closes the form, starts cropping on the viewer and then blocks the UI thread for 200 ms
        ' before giving ScreenPictureBox the QuickContextMenu.
        Me.Close()
        ViewerWindowInstance.OnCropButtonClick(sender, e)
        System.Threading.Thread.Sleep(200)
        ViewerWindowInstance.ScreenPictureBox.ContextMenuStrip = ViewerWindowInstance.QuickContextMenu
    End Sub



    Private Sub CloseAndRunCommand(ByVal sender As Object, ByVal e As System.EventArgs) Handles FinishEditCheck.CheckedChanged
        Me.Close()
        ViewerWindowInstance.OnFinishEditing(sender, e)
    End Sub

    Private Sub HideCloseAndOpenView(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartCheck.CheckedChanged
        ' Hides, closes and blocks for 500 ms before OnStartClick, so the viewer's start action
        ' begins only after that pause.
        Me.Hide()
        Me.Close()
        System.Threading.Thread.Sleep(500)
        ViewerWindowInstance.OnStartClick(sender, e)
    End Sub


    Private Sub ApplyOption62AndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck31.CheckedChanged, ShowShadowCheck.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        OptionCheck31.Refresh()
        ' Hide runs before the Checked test, so clearing either box from code outside
        ' _ignoreEvents hides the form without closing it.
        Me.Hide()
        ' Both boxes share this handler. Clearing one raises CheckedChanged again, and that call
        ' stops here once both are clear, so the settings dialog opens once per check.
        If OptionCheck31.Checked = False And ShowShadowCheck.Checked = False Then Exit Sub
        ViewerWindowInstance.ShowSettingsDialog(sender, e)
        OptionCheck31.Checked = False
        ShowShadowCheck.Checked = False
        Me.Close()
    End Sub

    Private Sub CloseAndRunAction(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshCheck.CheckedChanged
        Me.Close()
        ViewerWindowInstance.OnRefreshRequested(sender, e)
    End Sub

    Private Sub ApplyOption63(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck27.CheckedChanged
        If _ignoreEvents = True Then Exit Sub

        ' The box is shaded light grey with black text while checked. Unchecked, it uses
        ' Section11's background with grey text.
        If OptionCheck27.Checked = True Then
            OptionCheck27.BackColor = Color.LightGray
            OptionCheck27.ForeColor = Color.Black
        Else
            OptionCheck27.BackColor = Section11.BackColor
            OptionCheck27.ForeColor = Color.Gray
        End If

        OptionCheck27.Refresh()
        ' MenuItem573 mirrors the box and OnGridToggled applies the grid setting.
        ViewerWindowInstance.MenuItem573.Checked = OptionCheck27.Checked
        ViewerWindowInstance.OnGridToggled(sender, e)
        RefreshControls()
    End Sub

    Private Sub CloseAndRunCommandTwo(ByVal sender As Object, ByVal e As System.EventArgs) Handles TransparencyCheck.CheckedChanged
        ' Has no guard: any change closes the form and then calls the viewer's transparency
        ' action.
        Me.Close()
        ViewerWindowInstance.OnTransparencyClicked(sender, e)
    End Sub

    Private Sub SetOpacityFromTrackBar(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ValueScrollBar.Scroll
        ' MinAlpha keeps the raw value, while AlphaMax and RedMax get it clamped to 15..255.
        ' Example: 128 gives 128/255*100 = 50.19, shown as 50%. A value of 5 gives i = 15 and
        ' 15/255*100 = 5.88, shown as 5%.
        MinAlpha = ValueScrollBar.Value
        Dim i As Integer
        i = 0
        i = i + MinAlpha
        If i < 15 Then i = 15
        If i > 255 Then i = 255
        AlphaMax = i
        RedMax = AlphaMax
        Dim t As Integer
        ' Int truncates toward zero, so the percentage is rounded down.
        t = Int(i / 255 * 100)
        ' Keeps OverallOpacityScroll in step with this scroll bar, and shows the same percentage
        ' on both labels.
        OverallOpacityScroll.Value = ValueScrollBar.Value
        OverallOpacityLabel.Text = "全体透明度　" & CStr(t) & "%"
        OverallPercentLabel.Text = CStr(t) & "%"
        ' Redraws so the new alpha limits show on the picture at once.
        ViewerWindowInstance.RedrawPicture()


    End Sub

    Private Sub CloseAndSetFlag(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActivateButton.Click
        Me.Close()
        ' MainForm2.IsActivated is set only after Close has been called on this form.
        MainForm2.IsActivated = True
    End Sub

    Private Sub ApplySlideshowOption(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox23.CheckedChanged
        If _ignoreEvents = True Then Exit Sub


        If OptionCheckBox23.Checked = True Then
            ' Only checking the box while ViewFlags.IsReady is False asks the question.
            ' Unchecking, or checking once IsReady is True, goes straight to the menu update
            ' below.
            If ViewFlags.IsReady = False Then
                Dim t As String
                t = "「進む・戻る」画像表示で画像を間引いて表示するために" & vbCrLf & _
                    "スライドショー設定画面を開いて詳細を変更しますか"
                ' GridStep is 40 only while the yes/no dialog is showing. Every path that leaves
                ' the dialog sets it back to 0.
                GridStep = 40
                Dim j As MsgBoxResult
                j = ShowMessageDialog(t, MsgBoxStyle.YesNo)

                ' Yes: the slideshow setup is requested through IsScreenSaverOn and
                ' MainForm2.IsActivated, and the form closes without updating MenuItem153.
                If j = MsgBoxResult.Yes Then
                    GridStep = 0
                    IsScreenSaverOn = True
                    MainForm2.IsActivated = True
                    Me.Close()
                    Return
                Else
                    ' No: clearing the box raises CheckedChanged with False, which runs the rest
                    ' of this handler. The outer call then continues below with Checked already
                    ' False, so the preview option is applied as off.
                    OptionCheckBox23.Checked = False
                End If

            End If

        End If
        GridStep = 0

        OptionCheckBox23.Refresh()
        ' MenuItem153 mirrors the box, and ApplyPreviewOption applies it to the viewer.
        ViewerWindowInstance.MenuItem153.Checked = OptionCheckBox23.Checked

        ViewerWindowInstance.ApplyPreviewOption(sender, e)
        RefreshControls()

    End Sub

    Private Sub ApplyOption64AndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenInAppCheck.CheckedChanged
        ' Has no guard: any change opens the file in the external application through the viewer
        ' and closes the form.
        ViewerWindowInstance.OnOpenInAppClick(sender, e)
        Me.Close()
    End Sub

    ''' <summary>
    ''' There is no _ignoreEvents guard, so changes made from code are copied to IsAudioOn and
    ''' ThumbnailInstance.AudioItem as well.
    ''' </summary>
    Private Sub SyncOption65(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox25.CheckedChanged
        IsAudioOn = OptionCheckBox25.Checked
        ThumbnailInstance.AudioItem.Checked = IsAudioOn
    End Sub

    Private Sub HideResetAndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadFileButton.Click
        ' Hides the form and clears IsExternalOpen on the viewer before LoadSelectedFile runs,
        ' then closes.
        Me.Hide()
        ViewerWindowInstance.IsExternalOpen = False
        ViewerWindowInstance.LoadSelectedFile()
        Me.Close()
    End Sub

    Private Sub HideAndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviewCheck.CheckedChanged
        ' Hides and closes this form first, so it is gone before RenderPreview draws on the
        ' viewer.
        Me.Hide()
        Me.Close()
        ViewerWindowInstance.RenderPreview()
    End Sub

    Private Sub ApplyOption66AndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheckBox31.CheckedChanged
        If _ignoreEvents = True Then Exit Sub
        ' IsCursorHidden follows the box. The menu layout is rebuilt before Close, and the menu is
        ' prepared after it.
        IsCursorHidden = OptionCheckBox31.Checked

        ViewerWindowInstance.ApplyMenuLayout()
        Me.Close()
        ViewerWindowInstance.PrepareMenuOpen()
    End Sub

    Private Sub ApplyDelayOption(ByVal sender As Object, ByVal e As System.EventArgs) Handles DelayCheck.CheckedChanged
        Dim i As Integer
        Dim t As String
        ' A trailing space is appended so that Mid always has a first character, even for an empty
        ' item. Val reads that single character: an item starting with "5" gives 5, and one
        ' starting with a non-digit gives 0, which is raised to 1.
        t = ChoiceComboBox01.SelectedItem.ToString & " "
        i = CInt(Val(Mid(t, 1, 1)))
        If i <= 0 Then i = 1
        If i >= 10 Then i = 10
        Me.Hide()
        ' ActiveOperations must be set before OnIntervalSelected, which is called straight after
        ' it.
        ViewerWindowInstance.ActiveOperations = i
        ViewerWindowInstance.OnIntervalSelected(sender, e)
        Me.Close()
    End Sub

    Private Sub OpenWithLabelFlash(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabel09.Click
        ' The yellow background and appended caption are painted by Refresh before the 1-second
        ' blocking Sleep, so they are visible during the pause. Then the form hides, the file is
        ' shown in Explorer and the form closes.
        HintLabel09.BackColor = Color.Yellow
        HintLabel09.Text &= "　開く"
        HintLabel09.Refresh()
        System.Threading.Thread.Sleep(1000)
        Me.Hide()
        ViewerWindowInstance.OnShowInExplorerClick(sender, e)
        Me.Close()

    End Sub

    Private Sub SetLabelRed(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabel09.MouseEnter
        ' Hover feedback: red while the pointer is over the label, black again on MouseLeave.
        HintLabel09.ForeColor = Color.Red
    End Sub

    Private Sub SetLabelBlack(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabel09.MouseLeave
        HintLabel09.ForeColor = Color.Black
    End Sub

    Private Sub OpenDetailWithLabelFlash(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabel10.Click
        ' Same flash-and-wait sequence as HintLabel09, but it ends by opening the file in the
        ' application.
        HintLabel10.BackColor = Color.Yellow
        HintLabel10.Text &= "　詳細　開く"
        HintLabel10.Refresh()
        System.Threading.Thread.Sleep(1000)
        Me.Hide()
        ViewerWindowInstance.OnOpenInAppClick(sender, e)
        Me.Close()

    End Sub

    Private Sub SetDetailLabelRed(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabel10.MouseEnter
        HintLabel10.ForeColor = Color.Red
    End Sub

    Private Sub SetDetailLabelBlack(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabel10.MouseLeave
        HintLabel10.ForeColor = Color.Black
    End Sub
    Private Sub SetFlagGtvTrue(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChoiceComboBox01.DropDown, ChoiceComboBox02.DropDown, ChoiceComboBox03.DropDown, ChoiceComboBox04.DropDown, ChoiceComboBox05.DropDown

        ' ViewerState.IsBusy stays True while any of the five combo boxes has its list open, or
        ' from MouseDown onwards. DropDownClosed, or a change in ChoiceComboBox02's selection,
        ' clears it.
        ViewerState.IsBusy = True

    End Sub

    Private Sub SetFlagGtvFalse(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChoiceComboBox01.DropDownClosed, ChoiceComboBox02.DropDownClosed, ChoiceComboBox03.DropDownClosed, ChoiceComboBox04.DropDownClosed, ChoiceComboBox05.DropDownClosed

        ' Closing the list clears the busy flag whether or not a new item was chosen.
        ViewerState.IsBusy = False

    End Sub

    Private Sub SetFlagGtvTrueOnMouse(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChoiceComboBox01.MouseDown, ChoiceComboBox02.MouseDown, ChoiceComboBox03.MouseDown, ChoiceComboBox04.MouseDown, ChoiceComboBox05.MouseDown
        ViewerState.IsBusy = True
    End Sub

    Private Sub ApplySelectedItemOption(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChoiceComboBox02.SelectedIndexChanged
        ' When _ignoreEvents is True this returns before IsBusy is cleared. In that case only
        ' DropDownClosed resets it.
        If _ignoreEvents = True Then Exit Sub
        ViewerState.IsBusy = False
        Dim t As String
        t = ChoiceComboBox02.SelectedItem.ToString
        ' Reads the third and fourth characters of the item text. Val parses a leading number, so
        ' "12" gives 12 and "8a" gives 8, and text with no leading digit gives 0.
        t = Mid(t, 3, 2)
        LabelSize = Val(t)


        ' LabelSize is saved at once through SaveSettings2, on each selection change.
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

    End Sub

    ''' <summary>
    ''' Both revert boxes share this handler, with no guard and no Checked test. Any change hides
    ''' the form, reverts the viewer and closes the form.
    ''' </summary>
    Private Sub HideAndOpenView(ByVal sender As Object, ByVal e As System.EventArgs) Handles RevertCheck01.CheckedChanged, RevertCheck02.CheckedChanged

        Me.Hide()
        ViewerWindowInstance.RevertToOriginal(sender, e)
        Me.Close()
    End Sub

End Class
