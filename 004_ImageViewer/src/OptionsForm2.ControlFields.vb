' Holds the control fields of an options form and handles the form's closing. Every field is
' declared WithEvents, so Handles clauses in this partial class can bind to the controls' events
' by field name. The one method runs when the form has closed. It copies the shared screen saver
' flag back onto the viewer window's option, then closes the form's image queue.
Imports System.IO, System.Runtime.InteropServices, System.Text


Partial Public Class OptionsForm2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' WithEvents means that assigning a new control to one of these fields moves any Handles-bound
    ''' event handlers from the old control to the new one. Replacing a field's control therefore
    ''' keeps its handlers working.
    ''' </summary>
    Friend WithEvents FirstCheckList As Windows.Forms.CheckedListBox
    Friend WithEvents FirstCaption As System.Windows.Forms.Label
    Friend WithEvents SecondCheckList As Windows.Forms.CheckedListBox
    Friend WithEvents SecondCaption As System.Windows.Forms.Label
    Friend WithEvents ThirdCaption As System.Windows.Forms.Label
    Friend WithEvents ThirdCheckList As Windows.Forms.CheckedListBox
    Friend WithEvents FourthCheckList As Windows.Forms.CheckedListBox
    Friend WithEvents FifthCheckList As Windows.Forms.CheckedListBox
    Friend WithEvents FourthCaption As System.Windows.Forms.Label
    Friend WithEvents FifthCaption As System.Windows.Forms.Label
    Friend WithEvents SixthCaption As System.Windows.Forms.Label
    Friend WithEvents SixthCheckList As Windows.Forms.CheckedListBox
    Friend WithEvents SeventhCaption As System.Windows.Forms.Label
    Friend WithEvents SeventhCheckList As Windows.Forms.CheckedListBox
    Friend WithEvents EighthCaption As System.Windows.Forms.Label
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents NinthCaption As System.Windows.Forms.Label
    Friend WithEvents ActionButton As System.Windows.Forms.Button
    Friend WithEvents HorizontalScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents TenthCaption As System.Windows.Forms.Label
    Friend WithEvents EleventhCaption As System.Windows.Forms.Label
    Friend WithEvents InputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FirstOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents SecondOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents ThirdOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents FourthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents FifthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents FirstOptionRadio As Windows.Forms.RadioButton
    Friend WithEvents SecondOptionRadio As Windows.Forms.RadioButton
    Friend WithEvents SixthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents ThirdOptionRadio As Windows.Forms.RadioButton
    Friend WithEvents FourthOptionRadio As Windows.Forms.RadioButton
    Friend WithEvents FifthOptionRadio As Windows.Forms.RadioButton
    Friend WithEvents SixthOptionRadio As Windows.Forms.RadioButton
    Friend WithEvents OptionGroup As GroupBox
    Friend WithEvents SeventhOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents EighthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents TwelfthCaption As System.Windows.Forms.Label
    Friend WithEvents NinthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents TenthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents VerticalScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents SeventhOptionRadio As Windows.Forms.RadioButton
    Friend WithEvents ThirteenthCaption As System.Windows.Forms.Label
    Friend WithEvents FourteenthCaption As System.Windows.Forms.Label
    Friend WithEvents EleventhOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents SecondHorizontalScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents FifteenthCaption As System.Windows.Forms.Label
    Friend WithEvents SixteenthCaption As System.Windows.Forms.Label
    Friend WithEvents SeventeenthCaption As System.Windows.Forms.Label
    Friend WithEvents TwelfthOptionCheck As Windows.Forms.CheckBox

    ''' <summary>
    ''' Overloads is used because this sender/e signature differs from the base
    ''' Form.OnFormClosed(e). It adds a method and does not override the base one, so the base
    ''' method still raises FormClosed and this handler runs through its Handles clause.
    ''' </summary>
    Private Overloads Sub OnFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs after the form has closed, so the viewer window's ScreenSaverOption ends up
        ' matching ViewerState.IsScreenSaverOn after any changes made while the options were open.
        ViewerState.ViewerWindowInstance.ScreenSaverOption.Checked = ViewerState.IsScreenSaverOn
        ' The queue is closed after the flag is synced. If Close throws, the checkbox has already
        ' been updated.
        _imageQueue.Close()
    End Sub


    ''' <summary>
    ''' These declarations follow the closing handler but are still fields of the same class. Their
    ''' position has no effect on initialization order.
    ''' </summary>
    Friend WithEvents SecondPanel As System.Windows.Forms.Panel
    Friend WithEvents ThirteenthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents FourteenthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents Picture As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so a Tick handler can update these
    ''' controls directly without marshalling.
    ''' </summary>
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents FifteenthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents SixteenthOptionCheck As Windows.Forms.CheckBox
    Friend WithEvents SelectionCombo As Windows.Forms.ComboBox


End Class
