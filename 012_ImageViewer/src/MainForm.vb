' Declares a Windows Forms window type, MainForm, as control and component fields plus a few state
' fields; no behaviour runs here. Each control field is declared WithEvents, so any method whose
' Handles clause names one is wired to that control's events when the field is assigned, and
' unwired from the old instance when the field is reassigned or set to Nothing. The controls fall
' into groups. One group is a preview picture box with browse, preview, reset, export, cancel and
' close buttons. Another holds numbered check boxes, spinners, scroll bars and combo boxes. There
' are also three timers, file and font dialogs, and tab pages for pattern, trail and crop
' settings. The trailing fields hold paths, command text, a start time, font and colour names, a
' grid bitmap, a file filter and a screen position for the class's methods to share.
Imports System.Runtime.InteropServices
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these fields reachable from any code in the same assembly, not only from this
    ''' class. Renaming one breaks every Handles clause and every outside reference that uses the
    ''' old name.
    ''' </summary>
    Friend WithEvents ImagePreview As System.Windows.Forms.PictureBox
    Friend WithEvents ActionButton As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectedIndex is -1 and SelectedItem is Nothing while no entry is chosen, which holds for
    ''' every combo box here until an item is picked or set.
    ''' </summary>
    Friend WithEvents SelectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept between Minimum and Maximum, and assigning a value
    ''' outside that range throws ArgumentOutOfRangeException. Code that sets any spinner here must
    ''' clamp the value first.
    ''' </summary>
    Friend WithEvents ValueSpinner As System.Windows.Forms.NumericUpDown
    Friend WithEvents SecondValueSpinner As System.Windows.Forms.NumericUpDown
    Friend WithEvents SecondInfoLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdValueSpinner As System.Windows.Forms.NumericUpDown
    Friend WithEvents ThirdInfoLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckedChanged fires whenever Checked changes, including when code sets it. Handlers on
    ''' these option boxes therefore also run during programmatic updates, not only on user clicks.
    ''' </summary>
    Friend WithEvents FirstOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SecondSelectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SecondOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FourthValueSpinner As System.Windows.Forms.NumericUpDown
    Friend WithEvents FourthInfoLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FourthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FifthValueSpinner As System.Windows.Forms.NumericUpDown
    Friend WithEvents FifthInfoLabel As System.Windows.Forms.Label
    Friend WithEvents SixthValueSpinner As System.Windows.Forms.NumericUpDown
    Friend WithEvents SixthInfoLabel As System.Windows.Forms.Label
    Friend WithEvents SeventhInfoLabel As System.Windows.Forms.Label
    Friend WithEvents EighthInfoLabel As System.Windows.Forms.Label
    Friend WithEvents FifthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SixthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SeventhOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EighthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents NinthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TenthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EleventhOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TwelfthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SearchTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ThirteenthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents NinthInfoLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdSelectionComboBox As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread through the message loop. Its
    ''' handlers may touch controls directly but must not block, or the window stops repainting; the
    ''' same holds for PollTimer and ElapsedTimer.
    ''' </summary>
    Friend WithEvents ExitTimer As System.Windows.Forms.Timer
    Friend WithEvents PathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents PreviewButton As System.Windows.Forms.Button
    ''' <summary>
    ''' The field shares its name with its type, and within this class the bare name OpenFileDialog
    ''' resolves to this field. The type must be written fully qualified, as on this line, to name
    ''' the class itself; the same applies to SaveFileDialog.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    ''' <summary>
    ''' The highest Value a user can reach on an HScrollBar is Maximum minus LargeChange plus 1. For
    ''' example, Maximum 100 with LargeChange 10 stops at 91, so any code pairing a scroll bar with
    ''' a spinner must allow for that offset.
    ''' </summary>
    Friend WithEvents FirstScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents FourteenthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SecondScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents ThirdScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents FourthScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents FifthScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents SixthScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents SeventhScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents TenthInfoLabel As System.Windows.Forms.Label
    Friend WithEvents PollTimer As System.Windows.Forms.Timer
    Friend WithEvents FourthSelectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FifthSelectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FifteenthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents SixteenthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SeventeenthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EighteenthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FontChooserDialog As System.Windows.Forms.FontDialog
    Friend WithEvents OptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents NineteenthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TwentiethOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TwentyFirstOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TwentySecondOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExportButton As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TwentyThirdOptionCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Form already has a CancelButton property, and this field of the same name hides it inside
    ''' MainForm. Here CancelButton means this Button; reaching the form's own cancel-button setting
    ''' from this class takes MyBase.CancelButton.
    ''' </summary>
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents TwentyFourthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ElapsedTimer As System.Windows.Forms.Timer
    Friend WithEvents TwentyFifthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TwentySixthOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    ''' <summary>
    ''' From here on the control fields carry an underscore prefix, but they are declared exactly
    ''' like those above, as Friend and WithEvents. The prefix does not make them private.
    ''' </summary>
    Friend WithEvents _tintCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _tintComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _startupButton As System.Windows.Forms.Button
    Friend WithEvents _patternCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _patternNumberNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _patternInvertCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _patternPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _patternLoadCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _minOpacityCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _characterOpacityNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _patternMinOpacityNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _minOpacityScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _minOpacityLabel As System.Windows.Forms.Label
    Friend WithEvents _overflowLabel As System.Windows.Forms.Label
    Friend WithEvents _lengthLabel As System.Windows.Forms.Label
    Friend WithEvents _characterLengthLabel As System.Windows.Forms.Label
    Friend WithEvents _subDisplayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _mdComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _displayComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _trailNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _trailCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _trailPanel As System.Windows.Forms.Panel
    Friend WithEvents _timeRatioNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _firstLabel As System.Windows.Forms.Label
    Friend WithEvents _secondLabel As System.Windows.Forms.Label
    Friend WithEvents _trailRepeatCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _angleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _angleNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _mainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents _patternTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _trailTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _createTrailButton As System.Windows.Forms.Button
    Friend WithEvents _trailRepeatCountNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _repeatSecondsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _repeatCountCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _trailRepeatSecondsNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _fourthLabel As System.Windows.Forms.Label
    Friend WithEvents _thirdLabel As System.Windows.Forms.Label
    Friend WithEvents _repeatCountPanel As System.Windows.Forms.Panel
    Friend WithEvents _repeatSecondsPanel As System.Windows.Forms.Panel
    Friend WithEvents _repeatFramePanel As System.Windows.Forms.Panel
    Friend WithEvents _anglePanel As System.Windows.Forms.Panel
    Friend WithEvents _openManualCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _squareCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _patternSphereCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _trailNameLabel As System.Windows.Forms.Label
    Friend WithEvents _symmetryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _slideshowCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _createTrailLink As System.Windows.Forms.LinkLabel
    Friend WithEvents _screenSaverLink As System.Windows.Forms.LinkLabel
    Friend WithEvents _characterColorPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _characterColorCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _characterColorPanel As System.Windows.Forms.Panel
    Friend WithEvents _patternTranslucentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _patternDefaultCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _slideIntervalScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _slideIntervalNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _slideIntervalLabel As System.Windows.Forms.Label
    Friend WithEvents _cropTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _cropWidthNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _cropCenterXNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _cropCenterYNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _cropLeftNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _cropRightNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _cropBottomNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _cropTopNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _fifthLabel As System.Windows.Forms.Label
    Friend WithEvents _eighthLabel As System.Windows.Forms.Label
    Friend WithEvents _seventhLabel As System.Windows.Forms.Label
    Friend WithEvents _sixthLabel As System.Windows.Forms.Label
    Friend WithEvents _xyWidthPanel As System.Windows.Forms.Panel
    Friend WithEvents _fourEdgesPanel As System.Windows.Forms.Panel
    Friend WithEvents _cropPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _doodleNumberNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _shortClipBonusCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _programLocationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _ninthLabel As System.Windows.Forms.Label
    Friend WithEvents _memoClearLabel As System.Windows.Forms.Label
    Friend WithEvents _descriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _annotationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _annotationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _slideSingleCycleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _slideNumberCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RadioButtons are mutually exclusive only within one parent container. Checking
    ''' _slideBottomRightRadio clears _slideCenterRadio automatically only if both sit in the same
    ''' parent.
    ''' </summary>
    Friend WithEvents _slideBottomRightRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _slideCenterRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _slideLabel As System.Windows.Forms.Label

    ''' <summary>
    ''' String fields start as Nothing until assigned, so code reading _currentFilePath or
    ''' _viewerPath before then must allow for Nothing.
    ''' </summary>
    Private _currentFilePath As String
    Private _viewerPath As String
    ''' <summary>
    ''' The Public fields here, unlike the Private ones around them, can be read and written by any
    ''' code holding a MainForm reference. No property stands between that code and the field to
    ''' validate or signal a change.
    ''' </summary>
    Public _shortcutResult As String
    Public PendingCommand As String
    Public _imagePath As String
    ''' <summary>
    ''' _startTime holds DateTime.MinValue until assigned. Subtracting it from the current time
    ''' before then yields a very large TimeSpan rather than an error.
    ''' </summary>
    Public _startTime As Date
    Private _cacheKey As String
    Private _fontName As String
    Private _colorName As String
    ''' <summary>
    ''' Bitmap wraps an unmanaged GDI+ image and implements IDisposable. Replacing this reference
    ''' without disposing the previous bitmap keeps that memory held until finalization.
    ''' </summary>
    Private _gridBitmap As System.Drawing.Bitmap
    Public FileFilter As String
    ''' <summary>
    ''' Both coordinates default to 0, which is also a real position at the top-left of the primary
    ''' screen. A zero therefore cannot show on its own whether these fields were ever set.
    ''' </summary>
    Private _screenLeft As Integer
    Private _screenTop As Integer

End Class
