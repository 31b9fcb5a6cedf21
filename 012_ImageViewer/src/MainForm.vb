Imports System.Runtime.InteropServices
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every WithEvents field is wrapped by a property, so a Handles clause naming it follows the
    ''' field. Assigning another control here moves those handlers to the new control, and assigning
    ''' Nothing detaches them. PictureBox.Image does not dispose the image it replaces.
    ''' </summary>
    Friend WithEvents _previewPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _runButton As System.Windows.Forms.Button
    ''' <summary>
    ''' When nothing is selected, a ComboBox reports SelectedIndex -1 and SelectedItem Nothing, so
    ''' reads of the selection must allow for both.
    ''' </summary>
    Friend WithEvents _cornerComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _zoomLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is Decimal. Setting it outside Minimum..Maximum throws
    ''' ArgumentOutOfRangeException, so values from another control or a file must be clamped first.
    ''' </summary>
    Friend WithEvents _zoomNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _displayTimeNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _displayTimeLabel As System.Windows.Forms.Label
    Friend WithEvents _opacityNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _opacityLabel As System.Windows.Forms.Label
    Friend WithEvents _transparentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _shapeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _fullScreenCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _sizeNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _sizeLabel As System.Windows.Forms.Label
    Friend WithEvents _hourlyChimeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _fadeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _yNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _yLabel As System.Windows.Forms.Label
    Friend WithEvents _xNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _xLabel As System.Windows.Forms.Label
    Friend WithEvents _optionLabel As System.Windows.Forms.Label
    Friend WithEvents _fileNameLabel As System.Windows.Forms.Label
    Friend WithEvents _edgePositionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _zoomCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _displayTimeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _opacityCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _shapeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _sizeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _centerPositionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _japaneseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _textBox As System.Windows.Forms.TextBox
    Friend WithEvents _characterCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _characterOpacityLabel As System.Windows.Forms.Label
    Friend WithEvents _colorComboBox As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so handlers may touch controls directly.
    ''' Ticks queue behind any long work on that thread and are not delivered meanwhile.
    ''' </summary>
    Friend WithEvents _refreshTimer As System.Windows.Forms.Timer
    Friend WithEvents _copyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _loadImageButton As System.Windows.Forms.Button
    Friend WithEvents _resetButton As System.Windows.Forms.Button
    ''' <summary>
    ''' ShowDialog blocks until the user closes the dialog. Only DialogResult.OK means FileName
    ''' holds a chosen path.
    ''' </summary>
    Friend WithEvents _openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _copyOptionsButton As System.Windows.Forms.Button
    ''' <summary>
    ''' User input on an HScrollBar stops at Maximum - LargeChange + 1. With Maximum 100 and
    ''' LargeChange 10, dragging reaches only 91, although code can still set 100.
    ''' </summary>
    Friend WithEvents _xScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _scrollBarCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _zoomScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _sizeScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _yScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _characterOpacityScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _displayTimeScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _opacityScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _blinkLabel As System.Windows.Forms.Label
    Friend WithEvents _blinkTimer As System.Windows.Forms.Timer
    Friend WithEvents _color2ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _color3ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _fontCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _fontLabel As System.Windows.Forms.Label
    Friend WithEvents _boldCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _italicCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _underlineCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' FontDialog.Font returns a Font, which is IDisposable like any other Font.
    ''' </summary>
    Friend WithEvents _fontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents _fontPanel As System.Windows.Forms.Panel
    Friend WithEvents _clockCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _tickMarkCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _digitalCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _secondCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _createShortClipButton As System.Windows.Forms.Button
    Friend WithEvents _saveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents _saveAndExitCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _createClipWithImageButton As System.Windows.Forms.Button
    Friend WithEvents _timeMeasureCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _measureTimer As System.Windows.Forms.Timer
    Friend WithEvents _sepiaCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _blackWhiteCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _colorsButton As System.Windows.Forms.Button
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
    ''' <summary>
    ''' Controls on a tab page that has never been shown may not have window handles yet. Code that
    ''' needs a handle must not assume one exists.
    ''' </summary>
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
    Friend WithEvents _cropCenterCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _crop4EdgeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _scalePanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' RadioButtons with the same parent uncheck each other automatically. Buttons in different
    ''' containers do not.
    ''' </summary>
    Friend WithEvents _scale1RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _scale5RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _actionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _doodleTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _otherTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _createDoodleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _showDoodleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _doodleNumberNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _doodlePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _doodleFileCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _doodleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _check5CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _check6MaskCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _startupCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _shortClipBonusCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _programLocationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _viewerSaveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _myPictureCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _desktopCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _changeFolderCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _memoTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _memoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _memoLengthLabel As System.Windows.Forms.Label
    Friend WithEvents _ninthLabel As System.Windows.Forms.Label
    Friend WithEvents _memo4TextBox As System.Windows.Forms.TextBox
    Friend WithEvents _memo3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents _memo2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents _memoClearLabel As System.Windows.Forms.Label
    Friend WithEvents _memoNumberLabel As System.Windows.Forms.Label
    Friend WithEvents _descriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _whatToDoLabel As System.Windows.Forms.Label
    Friend WithEvents _startSecondScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _startSecondUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents _startSecondCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _startSecondLabel As System.Windows.Forms.Label
    Friend WithEvents _annotationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _annotationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _tenthLabel As System.Windows.Forms.Label
    Friend WithEvents _slideRightClickExitCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _slideSingleCycleCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _slideNumberCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _slideRotateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _slidePanel As System.Windows.Forms.Panel
    Friend WithEvents _slideOrderComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _slideBottomRightRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _slideCenterRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _slideLabel As System.Windows.Forms.Label
    Friend WithEvents _alwaysCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _backColorComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _firstComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _firstSelectComboBox As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' The fields below start at the language defaults: Nothing for references, False for Boolean,
    ''' 0 for Integer.
    ''' </summary>
    Private _currentFilePath As String
    Private _viewerPath As String
    Public _iconSetting As String
    Public PendingCommand As String
    Public _imagePath As String
    ''' <summary>
    ''' Until it is assigned, a Date holds midnight on 1 January of year 1. Subtracting it from Now
    ''' then yields a span of roughly two thousand years, not zero.
    ''' </summary>
    Public _startTime As Date
    Private _cacheKey As String
    Private _fontName As String
    Private _colorName As String
    ''' <summary>
    ''' This Bitmap is also IDisposable, and its handle stays open until Dispose or finalization.
    ''' </summary>
    Private _gridBitmap As System.Drawing.Bitmap
    Public FileFilter As String
    Private _pictureX As Integer
    Private _cropWidth As Integer

End Class
