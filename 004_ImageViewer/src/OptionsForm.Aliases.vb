' Gives the option handlers a second set of WithEvents names for the designer's controls, and
' routes ShowDialog through ViewerState.ShowModal. BindControls copies each designer reference
' into its alias. Because the fields are WithEvents, that assignment is what attaches the Handles
' clauses written against the alias names, so until it runs those fields are Nothing and their
' handlers get no events. It reads the designer fields, so it must run after they exist. An alias
' and its designer field then name one control, and handlers on both names each run once per
' event.
Partial Class OptionsForm

    ' Names under which the handlers reach the designer's controls; BindControls points each at
    ' its designer control (matched by caption and by what the handler does).

    Friend WithEvents ReloadFolderCheck As System.Windows.Forms.CheckBox
    Friend WithEvents HomeButton As System.Windows.Forms.Button
    Friend WithEvents HomepageCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ResetViewCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OpenViewerButton As System.Windows.Forms.Button
    Friend WithEvents DeclineButton As System.Windows.Forms.Button
    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
    Friend WithEvents CropCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FinishEditCheck As System.Windows.Forms.CheckBox
    Friend WithEvents StartCheck As System.Windows.Forms.CheckBox
    Friend WithEvents RefreshCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TransparencyCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ActivateButton As System.Windows.Forms.Button
    Friend WithEvents OpenInAppCheck As System.Windows.Forms.CheckBox
    Friend WithEvents LoadFileButton As System.Windows.Forms.Button
    Friend WithEvents PreviewCheck As System.Windows.Forms.CheckBox
    Friend WithEvents DelayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ChoiceComboBox03 As System.Windows.Forms.ComboBox
    Friend WithEvents ChoiceComboBox04 As System.Windows.Forms.ComboBox
    Friend WithEvents ChoiceComboBox05 As System.Windows.Forms.ComboBox
    Friend WithEvents RevertCheck01 As System.Windows.Forms.CheckBox
    Friend WithEvents RevertCheck02 As System.Windows.Forms.CheckBox
    Friend WithEvents BackToMainCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OutlinePanel As System.Windows.Forms.Panel
    Friend WithEvents BlankPanel As System.Windows.Forms.Panel
    Friend WithEvents ResetMaskButton As System.Windows.Forms.Button
    Friend WithEvents UndoButton As System.Windows.Forms.Button
    Friend WithEvents SaveImageButton As System.Windows.Forms.Button
    Friend WithEvents SaveAndExitCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ContentPanel1 As System.Windows.Forms.Panel
    Friend WithEvents ContentPanel2 As System.Windows.Forms.Panel
    Friend WithEvents ContentPanel3 As System.Windows.Forms.Panel
    Friend WithEvents ContentPanel4 As System.Windows.Forms.Panel
    Friend WithEvents ContentPanel5 As System.Windows.Forms.Panel
    Friend WithEvents AutoHideTimer As System.Windows.Forms.Timer
    Friend WithEvents ExitCheck As System.Windows.Forms.CheckBox
    Friend WithEvents DockToggle As System.Windows.Forms.Button
    Friend WithEvents HomeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OpenDocumentCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMenuCheck As System.Windows.Forms.CheckBox
    Friend WithEvents MenuActionCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CloseActionCheck As System.Windows.Forms.CheckBox

    Private Sub BindControls()
        ReloadFolderCheck = EnableHotkeyCheck
        HomeButton = ApplyButton
        HomepageCheck = OptionCheckBox22
        OpenViewerButton = ActionButton
        DeclineButton = ResetButton
        ConfirmButton = ApplyButton2
        CropCheck = OptionCheck32
        FinishEditCheck = OptionCheck33
        StartCheck = OptionCheck34
        RefreshCheck = OptionCheck26
        TransparencyCheck = OptionCheck25
        OpenInAppCheck = OptionCheckBox24
        LoadFileButton = BrowseButton
        PreviewCheck = OptionCheckBox30
        DelayCheck = OptionCheckBox32
        RevertCheck01 = OptionCheckBox33
        RevertCheck02 = OptionCheckBox34
        BackToMainCheck = OptionCheckBox35
        OutlinePanel = PreviewPanel
        ' Both fields hold the same Timer, so RefreshTimer's ticks reach handlers on either name.
        AutoHideTimer = RefreshTimer
        DockToggle = CloseButton
        HomeCheck = StartupCheck
        ' HandleFormLoad hides HelpCheck when the paste tool exe is missing, and OpenDocument,
        ' which handles this alias, checks for the same file before launching it.
        OpenDocumentCheck = HelpCheck
        CloseActionCheck = ShowTrayIconCheck
        ActivateButton = SecondaryButton
        ContextMenuCheck = ManualCheck
        ' ApplyDisplayMode handles LayoutCombo directly. When HandleFormLoad sets its
        ' SelectedIndex to 0 and the index changes, that handler runs: unless _ignoreEvents is
        ' set, it clears ViewerState.IsBusy and then exits at index 0.
        ChoiceComboBox03 = LayoutCombo
        ChoiceComboBox04 = DisplayModeCombo
        ChoiceComboBox05 = PrimaryImageCombo
        ResetMaskButton = CancelButton
        UndoButton = HelpButton
        SaveImageButton = ResetButton2
        ' TabPage derives from Panel, so the tab pages fit these Panel fields. The numbers here do
        ' not follow the tab names; ContentPanel1 is Tab03.
        ContentPanel1 = Tab03
        ContentPanel2 = Tab01
        ContentPanel3 = Tab02
        ContentPanel4 = Tab04
        ContentPanel5 = AdvancedTab
        BlankPanel = MainPanel
    End Sub

    ''' <summary>
    ''' The settings are shown modally and often end by hiding themselves (see ViewerState.ShowModal).
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        ' Shadows hides Form.ShowDialog only for calls made through an OptionsForm reference. A
        ' call through a Form-typed variable runs the base method and skips ShowModal.
        Return ViewerState.ShowModal(Me)
    End Function

End Class
