' Declares, as one part of a partial form class, the fields that hold the controls of an options
' window: a panel, a tab control with four tab pages, thirteen group boxes, thirty-six check
' boxes, eight radio buttons, a horizontal scroll bar, two labels and two buttons. Every field is
' Friend and WithEvents, so code in the same assembly can reach each control, and any handler
' declared with a Handles clause on a field attaches to whatever control is assigned to it. Each
' field holds Nothing until a control is assigned, so reading a property before then throws a
' NullReferenceException.
Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because the field is WithEvents, assigning a different panel moves every Handles-bound
    ''' handler from the old control to the new one, and the same holds for each field below.
    ''' </summary>
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents MainTabs As System.Windows.Forms.TabControl
    Friend WithEvents Tab01 As System.Windows.Forms.TabPage
    Friend WithEvents Tab02 As System.Windows.Forms.TabPage
    Friend WithEvents Section01 As System.Windows.Forms.GroupBox
    Friend WithEvents OptionCheck01 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck02 As System.Windows.Forms.CheckBox
    Friend WithEvents Section02 As System.Windows.Forms.GroupBox
    Friend WithEvents Section03 As System.Windows.Forms.GroupBox
    Friend WithEvents Section04 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These radio buttons clear one another automatically only when they share one parent
    ''' container, so the control that holds them decides which choices exclude each other.
    ''' </summary>
    Friend WithEvents OptionRadio01 As System.Windows.Forms.RadioButton
    Friend WithEvents OptionRadio02 As System.Windows.Forms.RadioButton
    Friend WithEvents OptionRadio03 As System.Windows.Forms.RadioButton
    Friend WithEvents Section05 As System.Windows.Forms.GroupBox
    Friend WithEvents OptionCheck03 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck04 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck05 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck06 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck07 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck08 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck09 As System.Windows.Forms.CheckBox
    Friend WithEvents Section06 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A Click handler bound through Handles follows this field, so if another button is assigned
    ''' here, clicks on the old button no longer reach that handler.
    ''' </summary>
    Friend WithEvents ActionButton As System.Windows.Forms.Button
    Friend WithEvents OptionCheck10 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck11 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck12 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck13 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck14 As System.Windows.Forms.CheckBox
    Friend WithEvents Tab03 As System.Windows.Forms.TabPage
    Friend WithEvents Section07 As System.Windows.Forms.GroupBox
    Friend WithEvents OptionCheck15 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck16 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck17 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck18 As System.Windows.Forms.CheckBox
    Friend WithEvents Section08 As System.Windows.Forms.GroupBox
    Friend WithEvents OptionCheck19 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck20 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck21 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck22 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck23 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck24 As System.Windows.Forms.CheckBox
    Friend WithEvents Tab04 As System.Windows.Forms.TabPage
    Friend WithEvents Section09 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Scrolling by the user stops at Maximum minus LargeChange plus one, so with Maximum 100 and
    ''' LargeChange 10 the thumb reaches 91, while code can still set Value up to Maximum.
    ''' </summary>
    Friend WithEvents ValueScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents StatusLabel01 As System.Windows.Forms.Label
    Friend WithEvents StatusLabel02 As System.Windows.Forms.Label
    Friend WithEvents OptionCheck25 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck26 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck27 As System.Windows.Forms.CheckBox
    Friend WithEvents Section10 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These five radio buttons follow the same parent-container rule as the first three; with the
    ''' default AutoCheck, placing them in one container leaves at most one of the five checked at a
    ''' time.
    ''' </summary>
    Friend WithEvents OptionRadio04 As System.Windows.Forms.RadioButton
    Friend WithEvents OptionRadio05 As System.Windows.Forms.RadioButton
    Friend WithEvents OptionRadio06 As System.Windows.Forms.RadioButton
    Friend WithEvents OptionRadio07 As System.Windows.Forms.RadioButton
    Friend WithEvents OptionRadio08 As System.Windows.Forms.RadioButton
    Friend WithEvents Section11 As System.Windows.Forms.GroupBox
    Friend WithEvents OptionCheck28 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck29 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck30 As System.Windows.Forms.CheckBox
    Friend WithEvents Section12 As System.Windows.Forms.GroupBox
    Friend WithEvents OptionCheck31 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck32 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck33 As System.Windows.Forms.CheckBox
    Friend WithEvents OptionCheck34 As System.Windows.Forms.CheckBox
    Friend WithEvents SecondaryButton As System.Windows.Forms.Button
    Friend WithEvents OptionCheck35 As System.Windows.Forms.CheckBox
    Friend WithEvents Section13 As System.Windows.Forms.GroupBox
    Friend WithEvents OptionCheck36 As System.Windows.Forms.CheckBox
End Class
