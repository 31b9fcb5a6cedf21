' Sets fixed layout values on the options form's controls through one long, fixed sequence of
' ApplyControlLayout calls. Each call passes a control, four numeric slots and three trailing
' slots, the first two of which take a font name and a size; the string "-" stands in any slot a
' call does not set. All values are literals inside InitializeLayout, so changing the form's look
' means editing these arguments. The private _isDrawn field is raised on entry and cleared on
' exit. A call made while the sequence is still running returns at once, and a call made after it
' finishes runs the whole sequence again.
Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works only through the side effects of ApplyControlLayout: it returns nothing and reads no
    ''' state except _isDrawn. The calls run top to bottom in the written order, and every argument
    ''' is a literal, so no call's values depend on an earlier call within this method.
    ''' </summary>
    Private Sub InitializeLayout()
        ' Re-entry guard: if anything running during the sequence below calls InitializeLayout
        ' again, that inner call stops here and does not restart the sequence partway through.
        If _isDrawn Then Return
        ' The flag is set before the first ApplyControlLayout call, so the guard is already in
        ' force for every call. If any call throws, the reset at the end is skipped and _isDrawn
        ' stays True. From then on, every call to InitializeLayout returns at the check above.
        _isDrawn = True

        ' _fontLabel is the one control that gets only font values: all four numeric slots are
        ' "-". Its size of 9 is the smallest in this method; every other size given here lies
        ' between 12 and 18.
        ApplyControlLayout(_fontLabel, "-", "-", "-", "-", "MS UI Gothic", 9, "R")
        ' _clientSizeLabel has the opposite pattern. The first two numeric slots and all three
        ' trailing slots are "-", so only 672 and 457 are passed. The 672 is the same value
        ' MainPanel gets in its third slot on the next line.
        ApplyControlLayout(_clientSizeLabel, "-", "-", 672, 457, "-", "-", "-")
        ' MainPanel is the only control given 0, 0 in its first two slots. It also gets a font
        ' name and size, unlike most of the controls that follow.
        ApplyControlLayout(MainPanel, 0, 0, 672, 456, "MS UI Gothic", 15, "R")
        ' Controls whose three trailing slots are all "-" receive no font values from this method.
        ' This applies to most of the check boxes, buttons and combo boxes below.
        ApplyControlLayout(CloseButton, 8, 400, 36, 38, "-", "-", "-")
        ApplyControlLayout(PrimaryImageCombo, 368, 408, 288, 28, "-", "-", "-")
        ' MainTabs gets 648, 392. Every tab page that follows (Tab03, Tab01, Tab02, Tab04,
        ' AdvancedTab, DisplayTab and GeneralTab) gets the same 4, 26, 640, 362. Editing one of
        ' those seven calls without the others makes them differ.
        ApplyControlLayout(MainTabs, 8, 8, 648, 392, "MS UI Gothic", 12, "R")
        ' The calls between one tab page's call and the next are grouped by tab page. Most of them
        ' use small first-slot values such as 8, 16 or 24.
        ApplyControlLayout(Tab03, 4, 26, 640, 362, "-", "-", "-")
        ' Section13 and the other SectionNN calls almost all pass a font name, a size and "R". The
        ' plain controls listed after them mostly pass "-" in those slots.
        ApplyControlLayout(Section13, 328, 184, 304, 176, "MS UI Gothic", 15, "R")
        ApplyControlLayout(LayoutCombo, 16, 148, 272, 28, "MS UI Gothic", 15, "R")
        ApplyControlLayout(ManualCheck, 16, 152, 216, 24, "-", "-", "-")
        ApplyControlLayout(EnableHotkeyCheck, 160, 120, 136, 24, "-", "-", "-")
        ApplyControlLayout(BrowseButton, 176, 72, 112, 40, "-", "-", "-")
        ApplyControlLayout(ApplyButton, 176, 24, 112, 40, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox02, 16, 72, 124, 24, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox03, 16, 120, 104, 24, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox04, 16, 96, 104, 24, "-", "-", "-")
        ApplyControlLayout(OptionCheck36, 16, 24, 154, 24, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox01, 16, 48, 113, 24, "-", "-", "-")
        ApplyControlLayout(Section08, 328, 8, 304, 168, "MS UI Gothic", 15, "R")
        ApplyControlLayout(ShowCaptionCheck, 152, 104, 126, 24, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox31, 208, 72, 166, 24, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox24, 152, 136, 148, 24, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox22, 16, 136, 88, 24, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox21, 16, 104, 139, 24, "-", "-", "-")
        ' OptionCheck19 gets 44 in its fourth slot. Its neighbours in this group get 24.
        ApplyControlLayout(OptionCheck19, 16, 24, 249, 44, "-", "-", "-")
        ' OptionCheck20 passes a font name and size but "-" in the last slot. This shows that the
        ' last slot is set apart from the other two; OptionCheckBox34, OptionRadio04 to
        ' OptionRadio08 and OptionCheck23 follow the same pattern.
        ApplyControlLayout(OptionCheck20, 16, 72, 192, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(Section07, 8, 8, 312, 352, "MS UI Gothic", 14, "R")
        ApplyControlLayout(ClickThroughCheck, 136, 320, 173, 23, "-", "-", "-")
        ApplyControlLayout(AlwaysVisibleCheck, 16, 288, 168, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox30, 16, 256, 246, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(AutoHideCheck, 192, 288, 104, 23, "-", "-", "-")
        ' FirstPanel passes only numeric values. The OptionCheck15 to OptionCheck18 and
        ' OptionCheckBox23 calls after it use first-slot values of 8 rather than 16.
        ApplyControlLayout(FirstPanel, 8, 24, 296, 152, "-", "-", "-")
        ApplyControlLayout(StartupCheck, 144, 0, 142, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox23, 8, 96, 228, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck15, 8, 0, 123, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck16, 8, 32, 247, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck18, 8, 64, 262, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck17, 8, 128, 249, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck35, 16, 232, 222, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck21, 16, 184, 193, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck22, 16, 208, 265, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck24, 16, 320, 85, 23, "-", "-", "-")
        ApplyControlLayout(Tab01, 4, 26, 640, 362, "-", "-", "-")
        ApplyControlLayout(SecondaryImageCombo, 16, 328, 200, 24, "-", "-", "-")
        ' Starting with ShowGridCheck, the controls in Tab01's group that carry font values use
        ' size 18, except Section01, which uses 17.
        ApplyControlLayout(ShowGridCheck, 336, 304, 81, 28, "MS UI Gothic", 18, "R")
        ApplyControlLayout(ShowBorderCheck, 232, 304, 95, 28, "MS UI Gothic", 18, "R")
        ApplyControlLayout(OptionCheckBox36, 448, 312, 152, 28, "MS UI Gothic", 18, "R")
        ApplyControlLayout(Section04, 232, 160, 176, 136, "MS UI Gothic", 18, "R")
        ApplyControlLayout(OptionRadio01, 24, 96, 139, 28, "-", "-", "-")
        ApplyControlLayout(OptionRadio02, 24, 32, 139, 28, "-", "-", "-")
        ApplyControlLayout(OptionRadio03, 24, 64, 139, 28, "-", "-", "-")
        ApplyControlLayout(Section03, 424, 160, 200, 184, "MS UI Gothic", 18, "R")
        ApplyControlLayout(OptionCheckBox20, 24, 24, 101, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox19, 24, 56, 77, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox17, 24, 120, 135, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox18, 24, 88, 111, 28, "-", "-", "-")
        ApplyControlLayout(Section02, 16, 160, 200, 160, "MS UI Gothic", 18, "R")
        ApplyControlLayout(OptionCheckBox26, 24, 128, 156, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox14, 24, 96, 172, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox16, 24, 32, 172, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox15, 24, 64, 160, 28, "-", "-", "-")
        ApplyControlLayout(Section01, 16, 8, 608, 144, "MS UI Gothic", 17, "R")
        ApplyControlLayout(SaveOnExitCheck, 280, 120, 329, 28, "-", "-", "-")
        ApplyControlLayout(ShowTrayIconCheck, 24, 120, 188, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox35, 24, 88, 165, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox13, 504, 88, 65, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox05, 392, 88, 89, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox06, 504, 56, 89, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox07, 280, 56, 101, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox08, 392, 24, 101, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox09, 280, 88, 65, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox10, 392, 56, 77, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox11, 504, 24, 77, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox12, 280, 24, 77, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck01, 24, 24, 210, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck02, 24, 56, 202, 28, "-", "-", "-")
        ' Tab02's group runs from here to Tab04. Its two SectionNN calls both use size 18.
        ApplyControlLayout(Tab02, 4, 26, 640, 362, "-", "-", "-")
        ApplyControlLayout(Section06, 264, 16, 360, 328, "MS UI Gothic", 18, "R")
        ApplyControlLayout(ShowShadowCheck, 176, 120, 161, 28, "-", "-", "-")
        ApplyControlLayout(ValueScrollBar2, 200, 256, 96, 40, "-", "-", "-")
        ApplyControlLayout(TitleLabel, 40, 264, 160, 24, "-", "-", "-")
        ApplyControlLayout(SubtitleLabel, 296, 264, 46, 24, "-", "-", "-")
        ApplyControlLayout(ActionButton, 176, 32, 152, 48, "-", "-", "-")
        ApplyControlLayout(OptionCheck10, 24, 216, 210, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck11, 24, 40, 101, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck12, 24, 80, 77, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck13, 24, 120, 85, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck14, 24, 168, 313, 28, "-", "-", "-")
        ApplyControlLayout(Section05, 16, 16, 232, 328, "MS UI Gothic", 18, "R")
        ApplyControlLayout(OptionCheck03, 16, 288, 185, 28, "-", "-", "-")
        ' SecondPanel, like FirstPanel, passes only numeric values.
        ApplyControlLayout(SecondPanel, 8, 64, 200, 216, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox29, 16, 176, 143, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck06, 16, 16, 157, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck08, 16, 80, 125, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck05, 16, 144, 167, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck09, 16, 48, 154, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck07, 16, 112, 143, 28, "-", "-", "-")
        ApplyControlLayout(OptionCheck04, 16, 32, 143, 28, "-", "-", "-")
        ' Tab04's group is the longest. Its SectionNN and OptionsGroup calls use sizes 14 and 15
        ' rather than 18.
        ApplyControlLayout(Tab04, 4, 26, 640, 362, "-", "-", "-")
        ApplyControlLayout(OptionsGroup, 16, 240, 160, 104, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SecondaryButton, 16, 32, 128, 54, "-", "-", "-")
        ApplyControlLayout(Section12, 192, 168, 248, 184, "MS UI Gothic", 14, "R")
        ApplyControlLayout(HelpCheck, 16, 160, 123, 23, "-", "-", "-")
        ' OptionCheckBox34 gets size 12 with "-" in the last slot, and 36 in its fourth slot,
        ' while the check boxes around it get 23.
        ApplyControlLayout(OptionCheckBox34, 16, 56, 126, 36, "MS UI Gothic", 12, "-")
        ApplyControlLayout(OptionCheckBox33, 144, 96, 85, 23, "-", "-", "-")
        ApplyControlLayout(ChoiceComboBox01, 152, 124, 80, 27, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox32, 16, 128, 123, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox28, 144, 32, 85, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck31, 144, 64, 104, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck32, 16, 32, 92, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck33, 16, 64, 104, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck34, 16, 96, 123, 23, "-", "-", "-")
        ApplyControlLayout(Section11, 192, 8, 432, 152, "MS UI Gothic", 14, "R")
        ApplyControlLayout(ApplyButton2, 312, 48, 104, 32, "-", "-", "-")
        ApplyControlLayout(ChoiceComboBox02, 312, 80, 104, 27, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox27, 16, 120, 266, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheckBox25, 312, 120, 104, 23, "-", "-", "-")
        ApplyControlLayout(ResetButton, 312, 16, 104, 32, "-", "-", "-")
        ApplyControlLayout(OptionCheck28, 16, 24, 274, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck29, 16, 56, 244, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck30, 16, 88, 283, 23, "-", "-", "-")
        ApplyControlLayout(Section10, 16, 16, 160, 208, "MS UI Gothic", 15, "R")
        ApplyControlLayout(OptionRadio04, 16, 160, 86, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(OptionRadio05, 16, 128, 127, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(OptionRadio06, 16, 96, 127, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(OptionRadio07, 16, 32, 87, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(OptionRadio08, 16, 64, 96, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(Section09, 456, 176, 168, 176, "MS UI Gothic", 14, "R")
        ' OverallPercentLabel and OptionCheckBox34 are the only controls sized 12 apart from
        ' MainTabs.
        ApplyControlLayout(OverallPercentLabel, 128, 144, 40, 16, "MS UI Gothic", 12, "R")
        ApplyControlLayout(OptionCheck27, 16, 56, 108, 24, "-", "-", "-")
        ApplyControlLayout(DisplayModeLabel, 88, 48, 32, 40, "-", "-", "-")
        ApplyControlLayout(ValueScrollBar, 48, 120, 80, 24, "-", "-", "-")
        ApplyControlLayout(StatusLabel01, 8, 120, 39, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(StatusLabel02, 128, 120, 39, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(OptionCheck25, 16, 88, 123, 23, "-", "-", "-")
        ApplyControlLayout(OptionCheck26, 16, 24, 104, 23, "-", "-", "-")
        ApplyControlLayout(DisplayModeCombo, 104, 55, 64, 27, "-", "-", "-")
        ' AdvancedTab's group runs to DisplayTab. It includes three scroll bars' neighbours: the
        ' label pairs ValueLabelA/ValueLabelB and MinOpacityLabel/ScrollHintLabel share 39, 20 and
        ' font size 15.
        ApplyControlLayout(AdvancedTab, 4, 26, 640, 362, "-", "-", "-")
        ' PreviewPanel is the only control given 3, 3 in its first two slots.
        ApplyControlLayout(PreviewPanel, 3, 3, 634, 359, "-", "-", "-")
        ' DesktopNoticeLabel uses size 18, while the other labels in this group that carry font
        ' values use 15.
        ApplyControlLayout(DesktopNoticeLabel, 26, 111, 324, 93, "MS UI Gothic", 18, "R")
        ApplyControlLayout(ShowOnTopCheck, 488, 208, 102, 20, "-", "-", "-")
        ApplyControlLayout(OverallOpacityLabel, 490, 242, 94, 16, "-", "-", "-")
        ApplyControlLayout(IconPictureBox, 428, 15, 184, 184, "-", "-", "-")
        ApplyControlLayout(MinOpacityScroll, 493, 320, 80, 26, "-", "-", "-")
        ApplyControlLayout(MinOpacityLabel, 451, 320, 39, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(PreviewPictureBox, 14, 15, 350, 280, "-", "-", "-")
        ApplyControlLayout(HintLabel11, 490, 298, 126, 16, "-", "-", "-")
        ApplyControlLayout(ScrollHintLabel, 573, 320, 39, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(CancelButton, 206, 305, 98, 48, "-", "-", "-")
        ApplyControlLayout(ResetButton2, 310, 305, 90, 48, "-", "-", "-")
        ApplyControlLayout(ValueLabelB, 573, 268, 39, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(OverallOpacityScroll, 493, 268, 80, 24, "-", "-", "-")
        ApplyControlLayout(OkButton, 110, 305, 90, 48, "-", "-", "-")
        ApplyControlLayout(HelpButton, 14, 305, 90, 48, "-", "-", "-")
        ApplyControlLayout(ValueLabelA, 453, 268, 39, 20, "MS UI Gothic", 15, "R")
        ' DisplayTab's group holds a single control, TitleTextBox.
        ApplyControlLayout(DisplayTab, 4, 26, 640, 362, "-", "-", "-")
        ' TitleTextBox uses a full-width font-name string, and 13 is the only time that size
        ' appears. The string is passed exactly as written, so re-typing it in half-width
        ' characters changes the argument.
        ApplyControlLayout(TitleTextBox, 8, 8, 624, 352, "ＭＳ ゴシック", 13, "R")
        ' GeneralTab is the only tab page given font values. The HintLabel01 to HintLabel10 calls
        ' after it all repeat the same full-width font string at size 18.
        ApplyControlLayout(GeneralTab, 4, 26, 640, 362, "ＭＳ 明朝", 15, "R")
        ApplyControlLayout(HintLabel09, 48, 328, 130, 24, "ＭＳ 明朝", 18, "R")
        ApplyControlLayout(HintLabel10, 48, 288, 130, 24, "ＭＳ 明朝", 18, "R")
        ApplyControlLayout(HintLabel08, 48, 88, 130, 24, "ＭＳ 明朝", 18, "R")
        ApplyControlLayout(HintLabel07, 48, 248, 82, 24, "ＭＳ 明朝", 18, "R")
        ApplyControlLayout(HintLabel05, 48, 168, 106, 24, "ＭＳ 明朝", 18, "R")
        ApplyControlLayout(HintLabel06, 48, 208, 178, 24, "ＭＳ 明朝", 18, "R")
        ApplyControlLayout(HintLabel01, 48, 128, 130, 24, "ＭＳ 明朝", 18, "R")
        ApplyControlLayout(HintLabel02, 48, 48, 130, 24, "ＭＳ 明朝", 18, "R")
        ApplyControlLayout(HintLabel03, 48, 8, 106, 24, "ＭＳ 明朝", 18, "R")
        ' OptionCheck23 uses the same font string as the hint labels but size 16 and "-" in the
        ' last slot.
        ApplyControlLayout(OptionCheck23, 48, 408, 309, 26, "ＭＳ 明朝", 16, "-")
        ' HintLabel04 switches back to "MS UI Gothic" at size 15 with "R", unlike the other hint
        ' labels in this group.
        ApplyControlLayout(HintLabel04, 16, 32, 72, 20, "MS UI Gothic", 15, "R")
        ' The flag is cleared only when every call above has finished. The guard therefore blocks
        ' re-entry during the run but not later calls, and each later call repeats the entire
        ' sequence with the same literal values.
        _isDrawn = False
    End Sub

End Class
