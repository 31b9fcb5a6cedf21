' Declares the form's controls as WithEvents fields and, when the form closes, saves settings and
' may leave a marker string on the clipboard. The FormClosed handler first saves the display
' options and the option file. Then, only if CopyOnExit is True, it replaces the clipboard
' contents with text built from a fixed prefix and the stored command argument. Because the fields
' are WithEvents, handlers with Handles clauses in other parts of this partial class attach to
' whichever control is assigned to each field.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend lets other code in the assembly reach each control. WithEvents detaches
    ''' Handles-clause handlers from the old control and attaches them to the new one whenever the
    ''' field is reassigned. A field left as Nothing raises no events.
    ''' </summary>
    Friend WithEvents CropCenterCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Crop4EdgeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ScalePanel As System.Windows.Forms.Panel
    Friend WithEvents Scale1RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Scale5RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ActionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DoodleTabPage As System.Windows.Forms.TabPage
    Friend WithEvents OtherTabPage As System.Windows.Forms.TabPage
    Friend WithEvents CreateDoodleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ShowDoodleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoodleNumberUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents DoodlePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents DoodleFileCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoodleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Check5CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Check6MaskCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StartupCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ShortCutBonusCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ProgramPathCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ViewerSaveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MyPictureCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DesktopCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ChangeFolderCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MemoTabPage As System.Windows.Forms.TabPage
    Friend WithEvents MemoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MemoLengthLabel As System.Windows.Forms.Label
    Friend WithEvents SlotNineLabel As System.Windows.Forms.Label
    Friend WithEvents Memo4TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Memo3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Memo2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents MemoEraseLabel As System.Windows.Forms.Label
    Friend WithEvents MemoNumberLabel As System.Windows.Forms.Label
    Friend WithEvents DispDescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WhatToDoLabel As System.Windows.Forms.Label
    Friend WithEvents StartSecondScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents StartSecondUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents StartSecondCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StartSecondLabel As System.Windows.Forms.Label
    Friend WithEvents CommentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TenthLabel As System.Windows.Forms.Label
    Friend WithEvents SlideRightClickExitCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SlideSingleLoopCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SlideShowNumberCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SlideRotateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SlidePanel As System.Windows.Forms.Panel
    Friend WithEvents SlideOrderComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SlideBottomRightRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SlideCenterRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SlideLabel1 As System.Windows.Forms.Label
    Friend WithEvents AlwaysCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BackColorComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FirstComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FirstSelectComboBox As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Shared, so one counter exists for all MainForm instances rather than one per form. It starts
    ''' at zero when the class is first used.
    ''' </summary>
    Public Shared OpenCount As Integer = 0

    '終了時に実行
    Private Sub HandleFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Both saves run before the clipboard step, so settings are written even when CopyOnExit
        ' is False. If either call throws, the remaining steps in this handler are skipped.
        _displayOptions.SaveToFile()
        Me.WriteOptionFile()
        If CopyOnExit = True Then
            ' Clearing first drops every format already on the clipboard, so a reader sees only
            ' the string set next and no leftover data in other formats.
            My.Computer.Clipboard.Clear()
            ' The prefix is joined directly to the argument with no separator: an argument of
            ' "abc" gives "WinComEndabc".
            My.Computer.Clipboard.SetData(DataFormats.StringFormat, "WinComEnd" & _commandArgument)
        End If
    End Sub
End Class
