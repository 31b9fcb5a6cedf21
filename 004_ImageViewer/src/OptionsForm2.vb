' Holds the options window's controls and state. Designer-held check lists cover tags, ratings,
' extensions, horizontal and vertical sizes, and updated and created dates, alongside sort radio
' buttons, filter check boxes and speed, measure and opacity scroll bars. The constructor builds
' these controls through InitializeComponent and only then calls BindControls. Dispose releases
' the component container before the base form is disposed. A second part of the class adds index,
' timing, history, grid-layout and event-suppression fields that the form's other members can
' share.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OptionsForm2
    Inherits System.Windows.Forms.Form

    'コンポーネント デザイナで必要です。
    Private _components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Because these are Friend WithEvents fields, Handles clauses elsewhere in the class stay
    ''' attached whenever a new control is assigned to one of them.
    ''' </summary>
    Friend WithEvents _tagsCheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents _tagLabel As System.Windows.Forms.Label
    Friend WithEvents _starsCheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents _ratingLabel As System.Windows.Forms.Label
    Friend WithEvents _extensionLabel As System.Windows.Forms.Label
    Friend WithEvents _extensionsCheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents _horizontalCheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents _verticalCheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents _labelX As System.Windows.Forms.Label
    Friend WithEvents _labelY As System.Windows.Forms.Label
    Friend WithEvents _updatedLabel As System.Windows.Forms.Label
    Friend WithEvents _updatedCheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents _createdLabel As System.Windows.Forms.Label
    Friend WithEvents _createdCheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents _stretchLabel As System.Windows.Forms.Label
    Friend WithEvents _panel1 As System.Windows.Forms.Panel
    Friend WithEvents _selectedCountLabel As System.Windows.Forms.Label
    Friend WithEvents _startButton As System.Windows.Forms.Button
    Friend WithEvents _speedScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _label1 As System.Windows.Forms.Label
    Friend WithEvents _label2 As System.Windows.Forms.Label
    Friend WithEvents _textBox1 As System.Windows.Forms.TextBox
    Friend WithEvents _selectAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _deselectAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _oneRoundCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _fullScreenCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _showNumbersCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _centerNumberRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _bottomRightNumberRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _reverseOrderCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _nameSortRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _updatedSortRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _createdSortRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _sizeSortRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents _greaterEqualCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _lessEqualCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _folderNameLabel As System.Windows.Forms.Label
    Friend WithEvents _invertCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _measureCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _measureScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents _randomRadio As System.Windows.Forms.RadioButton
    Friend WithEvents _limitPosition1Label As System.Windows.Forms.Label
    Friend WithEvents _limitPosition2Label As System.Windows.Forms.Label
    Friend WithEvents _transparentCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _opacityScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents _thirdLabel As System.Windows.Forms.Label
    Friend WithEvents _fourthLabel As System.Windows.Forms.Label
    Friend WithEvents _fifthLabel As System.Windows.Forms.Label
    Friend WithEvents _selectionListCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _panel2 As System.Windows.Forms.Panel
    Friend WithEvents _sepiaCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _blackWhiteCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _smallPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _wallpaperOnlyCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _thinningCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _multiDisplayComboBox As System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' BindControls runs after InitializeComponent, so every designer control it might touch
        ' already exists when it runs.
        BindControls()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します


    End Sub


    'Visual Basic Form デザイナからオーバーライドされます。
    'この方法を使用して、コードでは変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the container
        ' throws.
        Try
            ' Managed components are released only on an explicit Dispose call (disposing True),
            ' not on the finalizer path.
            If disposing Then
                ' _components stays Nothing when no designer component needed a container, so it
                ' is checked before use.
                If Not (_components Is Nothing) Then
                    _components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

#Region "変数"
Partial Public Class OptionsForm2

    Dim _currentIndex As Integer
    Dim _imageCount As Integer
    ''' <summary>
    ''' ViewerState.PictureEntries and ToolNames must be non-null when the form is constructed,
    ''' because this initializer reads them then. The array gets one row per picture entry and
    ''' ToolNames.Length + 1 columns, so 3 tool names give column indices 0 to 3. If PictureEntries
    ''' is empty the first bound is -1, which gives a zero-length dimension. Entries start as False.
    ''' </summary>
    Dim _imageTags(ViewerState.PictureEntries.Length - 1, ViewerState.ToolNames.Length - 1 + 1) As Boolean
    Dim _baseDate As Date
    Dim _nextChangeTime As Date
    Dim _sixMonthsAgoEnd As Date
    Dim _pausedTime As Date
    ''' <summary>
    ''' A VB upper bound of 10 gives eleven slots, indices 0 to 10, all starting at 0.
    ''' </summary>
    Dim _history(10) As Integer
    Dim _activeListIndex As Integer
    Public Busy As Boolean = False
    ''' <summary>
    ''' The flag starts True, so it is already set before InitializeComponent creates any control.
    ''' </summary>
    Dim _suppressEvents As Boolean = True
    Dim _scaleFactor As Single = 1

    Dim _cycleCount As Integer
    Dim _countSuffix As String = "/"

    ''' <summary>
    ''' Field initializers run after MyBase.New and before InitializeComponent, so this
    ''' SearchProgressForm exists before any control is built. Each OptionsForm2 gets its own
    ''' instance.
    ''' </summary>
    Dim _imageQueue As New SearchProgressForm
    Dim _index As Integer = 0
    Dim _currentIndex2 As Integer = 0

    ''' <summary>
    ''' Both names on this line are Integer and start at 0.
    ''' </summary>
    Dim _baseClientWidth, _baseClientHeight As Integer
    Dim _gridColumns As Integer = 0

    ''' <summary>
    ''' All nine fields on this line are Integer and start at 0.
    ''' </summary>
    Dim _gridRows, _thumbWidth, _thumbHeight, _minSize, _cellSize, _cellIndex, _dragStartScrollY, _lastMouseX, _frameCount As Integer

    Dim _lastSavedTime As Date

    Dim _savedSelection As Integer = 0
    ''' <summary>
    ''' This label and _fontLabel are created at field initialization and are not among the
    ''' designer-declared controls.
    ''' </summary>
    Dim _footerLabel As New Label

    Dim _fontLabel As New Label

    Dim _isLayouting As Boolean = False
End Class

#End Region
