' Designer-generated half of the options window. It declares the form's controls as WithEvents
' fields and disposes the designer's component container. It also holds the plain state fields
' used by the rest of the class. On construction, the field initializers run first, then
' InitializeComponent, then BindControls. Both methods therefore already see starting values such
' as the 10 by 10 backdrop bitmap and a scale factor of 1.0. Disposal passes through the override
' below, which releases _components only when disposing is True and then always calls the base
' Form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws, so
        ' the base Form still releases its window handle and other resources.
        Try
            ' When disposing is False the call comes from finalization, where touching other
            ' managed objects is not allowed, so the container is skipped. The Nothing check
            ' covers a form whose container was never created.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning to a WithEvents field detaches any Handles-clause handlers from the old object and
    ''' attaches them to the new one. Replacing a control through these fields therefore keeps its
    ''' event wiring, while a control reached any other way gets none.
    ''' </summary>
    Friend WithEvents _tabControl As System.Windows.Forms.TabControl
    ''' <summary>
    ''' One TabPage per settings area. A TabControl shows only the selected page, but controls on
    ''' hidden pages still exist and keep their values.
    ''' </summary>
    Friend WithEvents _sizeShapeTab As System.Windows.Forms.TabPage
    Friend WithEvents _clockColorTab As System.Windows.Forms.TabPage
    Friend WithEvents _sizeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _desktopSizeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _originalSizeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _rotationGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _shapeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _minSizeGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' RadioButtons clear each other automatically only when they share the same parent container.
    ''' Moving one of _radio300, _radio96 or _radio200 to a different parent would let two of them
    ''' be checked at once.
    ''' </summary>
    Friend WithEvents _radio300 As System.Windows.Forms.RadioButton
    Friend WithEvents _radio96 As System.Windows.Forms.RadioButton
    Friend WithEvents _radio200 As System.Windows.Forms.RadioButton
    Friend WithEvents _clockGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _clockShortHandCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _showClockCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _clockFastCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _recommendedClockCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _showSecondHandCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _showScaleCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _digitalDisplayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _colorGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _colorSettingsButton As System.Windows.Forms.Button
    Friend WithEvents _transparentColorCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _normalColorCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _blackWhiteCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _sepiaCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _startupTintCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _screenSettingsTab As System.Windows.Forms.TabPage
    Friend WithEvents _settings1Group As System.Windows.Forms.GroupBox
    Friend WithEvents _gridCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _fitLargerCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _cornerButtonCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _roundButtonSizeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _settings3Group As System.Windows.Forms.GroupBox
    Friend WithEvents _hideMessageCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _resetSettingsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _largeContextTextCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _topmostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _allowOverflowCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _confirmSoundCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _circleCutTab As System.Windows.Forms.TabPage
    Friend WithEvents _transparencyGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A user dragging an HScrollBar can reach at most Maximum minus LargeChange plus 1. With the
    ''' defaults of Minimum 0, Maximum 100 and LargeChange 10, that is 91, although code can still
    ''' set Value up to Maximum.
    ''' </summary>
    Friend WithEvents _shadeScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _shadeMinLabel As System.Windows.Forms.Label
    Friend WithEvents _shadeMaxLabel As System.Windows.Forms.Label
    Friend WithEvents _fitMaximizedCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _transparentViewCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _opaqueCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _orderGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These five ordering choices exclude each other only while they stay in one parent container,
    ''' as with the radio buttons above.
    ''' </summary>
    Friend WithEvents _randomOrderRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _createdOrderRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _modifiedOrderRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _nameOrderRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _sizeOrderRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _circleGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _showFileNameCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _slowRotateCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _circleSizeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _cutoutSaveGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _saveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _cutoutCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _textCompositeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _screenCaptureCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _slideshowButton As System.Windows.Forms.Button
    Friend WithEvents _copyToDesktopCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _positionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _originalSizeDisplayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _largeDisplayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _centerCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _rightCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _leftCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _exitButton As System.Windows.Forms.Button
    ''' <summary>
    ''' The zoom choices are CheckBoxes, not RadioButtons, so the controls themselves do nothing to
    ''' keep only one of them checked. Any exclusivity has to come from handler code.
    ''' </summary>
    Friend WithEvents _zoom35Check As System.Windows.Forms.CheckBox
    Friend WithEvents _zoom70Check As System.Windows.Forms.CheckBox
    Friend WithEvents _zoom140Check As System.Windows.Forms.CheckBox
    Friend WithEvents _zoom280Check As System.Windows.Forms.CheckBox
    Friend WithEvents _zoom50Check As System.Windows.Forms.CheckBox
    Friend WithEvents _zoom100Check As System.Windows.Forms.CheckBox
    Friend WithEvents _zoom200Check As System.Windows.Forms.CheckBox
    Friend WithEvents _zoom400Check As System.Windows.Forms.CheckBox
    Friend WithEvents _zoom25Check As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Like the zoom boxes, the three rotation choices are independent CheckBoxes, so any two can
    ''' be checked together unless handler code prevents it.
    ''' </summary>
    Friend WithEvents _rotateLeft90Check As System.Windows.Forms.CheckBox
    Friend WithEvents _rotate180Check As System.Windows.Forms.CheckBox
    Friend WithEvents _rotateRight90Check As System.Windows.Forms.CheckBox
    Friend WithEvents _circularBlurCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _edgeBlurCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _ellipseCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _rectangleCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _settings2Panel As System.Windows.Forms.Panel
    Friend WithEvents _circleShowButton As System.Windows.Forms.Button
    Friend WithEvents _clockPanel As System.Windows.Forms.Panel
    Friend WithEvents _transparencyLevelScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _label3 As System.Windows.Forms.Label
    Friend WithEvents _label4 As System.Windows.Forms.Label
    Friend WithEvents _slideshowGroup As System.Windows.Forms.GroupBox
    Friend WithEvents _slideThinCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _detailInfoCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _versionTab As System.Windows.Forms.TabPage
    Friend WithEvents _versionLabel As System.Windows.Forms.Label
    Friend WithEvents _fileNameLabel As System.Windows.Forms.Label
    Friend WithEvents _softwareNameLabel As System.Windows.Forms.Label
    Friend WithEvents _label6 As System.Windows.Forms.Label
    Friend WithEvents _createdDateLabel As System.Windows.Forms.Label
    Friend WithEvents _installDateLabel As System.Windows.Forms.Label
    Friend WithEvents _copyrightLabel As System.Windows.Forms.Label
    Friend WithEvents _detailCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _mirrorCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _circleFileNameCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _instantSaveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _packageLabel As System.Windows.Forms.Label
    Friend WithEvents _showDateCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _loadImageButton As System.Windows.Forms.Button
    Friend WithEvents _printCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _simpleMenuCheck As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A ComboBox reports SelectedIndex -1 and SelectedItem Nothing while nothing is selected. Code
    ''' reading _continuousSecondsCombo or the other combos must allow for that before converting
    ''' the selection to a number.
    ''' </summary>
    Friend WithEvents _continuousSecondsCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _continuousCaptureCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _imageFolderLabel As System.Windows.Forms.Label
    Friend WithEvents _imageFileNameLabel As System.Windows.Forms.Label
    Friend WithEvents _rotationCountCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _revertCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _revertLargeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _animGifCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _tracingPaperCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _cutoutTab As System.Windows.Forms.TabPage
    Friend WithEvents _shapePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _smallPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _shapeLoadButton As System.Windows.Forms.Button
    Friend WithEvents _shapeResetButton As System.Windows.Forms.Button
    Friend WithEvents _shapeNoneButton As System.Windows.Forms.Button
    Friend WithEvents _label5000 As System.Windows.Forms.Label
    Friend WithEvents _minOpacityScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _instantSaveButton As System.Windows.Forms.Button
    Friend WithEvents _shapeOpacityLabel As System.Windows.Forms.Label
    Friend WithEvents _label9 As System.Windows.Forms.Label
    Friend WithEvents _label8 As System.Windows.Forms.Label
    Friend WithEvents _shapeOpacityScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _label5 As System.Windows.Forms.Label
    Friend WithEvents _label7 As System.Windows.Forms.Label
    Friend WithEvents _backgroundPatternCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _cutoutPanel As System.Windows.Forms.Panel
    Friend WithEvents _shapeMessageLabel As System.Windows.Forms.Label
    Friend WithEvents _renameCheck As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread and does nothing until it is enabled or
    ''' started, so its handler can touch controls directly.
    ''' </summary>
    Friend WithEvents _closeTimer As System.Windows.Forms.Timer
    Friend WithEvents _drawingCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _reducedColorSaveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _trayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _keyListTab As System.Windows.Forms.TabPage
    Friend WithEvents _keyDisplayTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _multiDisplayCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _qualityCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _sameDialogCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _upDownButton As System.Windows.Forms.Button
    Friend WithEvents _mangaModeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _simpleButtonCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _loadAllCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _opaqueColorCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _label10 As System.Windows.Forms.Label
    Friend WithEvents _opacityLabel As System.Windows.Forms.Label
    Friend WithEvents _formationButton As System.Windows.Forms.Button
    Friend WithEvents _semiTransparentPasteCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _viewOnlyMenuCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _modeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents _commandCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _cursorFollowCheck As System.Windows.Forms.CheckBox
    Friend WithEvents _monitorChangeSizeCheck As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The fields below receive their initial values before the constructor body runs, so
    ''' InitializeComponent and BindControls already observe these defaults.
    ''' </summary>
    Private _ignoreEvents As Boolean = False
    ''' <summary>
    ''' A 10 by 10 bitmap is allocated for every form instance, so this field is not Nothing before
    ''' its first reassignment.
    ''' </summary>
    Private _backdropImage As System.Drawing.Bitmap = New System.Drawing.Bitmap(10, 10)
    ''' <summary>
    ''' OffsetX, OffsetY, DisplayWidth and DisplayHeight are public fields rather than properties.
    ''' Code outside the form can read and write them directly, and no change notification is
    ''' raised. Each starts at 0 until assigned.
    ''' </summary>
    Public OffsetX As Integer
    Public OffsetY As Integer
    Public DisplayWidth As Integer
    Public DisplayHeight As Integer
    Private _isActive As Boolean = True
    Private _briefHelpMode As Boolean = False
    ''' <summary>
    ''' Unlike _backdropImage, this bitmap has no initializer, so it is Nothing until assigned, and
    ''' reads must allow for that.
    ''' </summary>
    Private _cachedBitmap As System.Drawing.Bitmap
    ''' <summary>
    ''' _currentIndex and _imageCount both start at 0, so before anything is assigned an index of 0
    ''' coexists with a count of 0.
    ''' </summary>
    Private _currentIndex As Integer
    Private _imageCount As Integer
    Private _isHovering As Boolean = False
    Private _isMoving As Boolean = False
    Private _isBackdropHovered As Boolean = False
    ''' <summary>
    ''' Now is evaluated when the instance is constructed, so until reassigned this holds the
    ''' construction time rather than the time of an actual mouse press.
    ''' </summary>
    Private _lastMouseDownTime As DateTime = Now
    Private _isClosing As Boolean = False
    Private _clickCount As Integer = 0
    ''' <summary>
    ''' Neither RectPair field has an initializer, so each holds the default for the
    ''' ViewerState.RectPair type until assigned.
    ''' </summary>
    Private _leftScreen As ViewerState.RectPair
    Private _currentScreen As ViewerState.RectPair
    ''' <summary>
    ''' Unlike the controls declared above, these two labels are created by field initializers and
    ''' declared without WithEvents, so no Handles clause can attach to them.
    ''' </summary>
    Private _clientSizeLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label()
    Private _fontLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label()
    Private _isDrawn As Boolean = False
    ''' <summary>
    ''' Declared as Object and initialized with a boxed Integer 0. Code that casts this value to
    ''' another type has to allow for that starting Integer.
    ''' </summary>
    Private _lastValue As Object = 0
    ''' <summary>
    ''' A factor of 1.0 leaves sizes unchanged until it is reassigned. For example, 640 multiplied
    ''' by 1.0 stays 640.
    ''' </summary>
    Private _scaleFactor As Single = 1.0F

    Public Sub New()
        InitializeComponent()
        ' BindControls is called after InitializeComponent because the WithEvents control fields
        ' are Nothing until the designer code assigns them.
        BindControls()
    End Sub
End Class
