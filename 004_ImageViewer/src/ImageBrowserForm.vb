' Holds the designer-built controls and the running state of a Windows Forms window that shows
' images: picture boxes, labels, a timer, a button, a check box and two context menus with their
' items. Each control sits in a WithEvents field, so handlers elsewhere in the class can bind to
' it with a Handles clause instead of AddHandler. Plain fields keep indexes, counts, file lists,
' mouse positions, timestamps and display settings that those handlers share between events. A
' user32 import lets the form poll the keyboard directly rather than wait for key messages.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImageBrowserForm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch these controls
    ''' without Invoke. It raises nothing until Enabled is set or Start is called.
    ''' </summary>
    Friend WithEvents _slideshowTimer As System.Windows.Forms.Timer
    Friend WithEvents _waitLabel As System.Windows.Forms.Label
    Friend WithEvents _circleContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _loadImageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _showFileNameInCircleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _smoothDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _displayOrderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sortByNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sortBySizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sortByModifiedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sortByCreatedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sortRandomMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _listCircleViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _sideBySideOriginalSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _showInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _showFileNameOnImageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _closeCircleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _exitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _forwardBackMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _forward36MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _back36MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _forward72MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _back72MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _incrementMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _count12MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _count10MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _count6MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _count5MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _normalOriginalSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _opaqueMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _pictureBox64 As System.Windows.Forms.PictureBox
    Friend WithEvents _mainPanel As System.Windows.Forms.Panel
    Friend WithEvents _panelTopLabel As System.Windows.Forms.Label
    Friend WithEvents _panelBottomLabel As System.Windows.Forms.Label
    Friend WithEvents _cross36Label As System.Windows.Forms.Label
    Friend WithEvents _button64PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _testMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _whiteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _blackMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _grayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _switchP64DisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _label64CircleLabel As System.Windows.Forms.Label
    Friend WithEvents _separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _pageContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _openPFileLocationMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _openPDetailsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _openPCircleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _closeP36CircleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _exitPMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _firstLabel As System.Windows.Forms.Label
    Friend WithEvents _secondLabel As System.Windows.Forms.Label
    Friend WithEvents _topMostMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _separator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _pSideBySideOriginalSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _scrollBarPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SimplePrintMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageCheckMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondaryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThisImageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToDesktopMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SimplePrintCircleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageTestMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteCircleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForceQuitButton As System.Windows.Forms.Button
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideDescriptionCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents RecommendedSettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSeparator As System.Windows.Forms.ToolStripSeparator

#Region "フィールド"

    ''' <summary>
    ''' Declared as Single, unlike the Integer fields around it, so this angle can hold fractional
    ''' degrees.
    ''' </summary>
    Private _angleDegrees As Single
    Private _imageIndex As Integer
    Private _mouseDownX As Integer
    Private _columnCount As Integer
    Private _rowCount As Integer
    Private _mouseStartY As Integer
    Private _mouseUpMoveY As Integer
    Private _spinMode As Integer
    Private _currentIndex As Integer
    Private _angleOffset As Integer
    ''' <summary>
    ''' Each Public Integer field from here on can be read and written by any code holding a
    ''' reference to the form. Each starts at 0 until assigned.
    ''' </summary>
    Public CurrentStep As Integer
    Public CurrentIndex As Integer
    Public CurrentIndex2 As Integer
    Public PendingPage As Integer
    Public FileCount As Integer
    Public CircleCount As Integer
    Public MaxPages As Integer
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so Length reads 0 and a For Each loop runs
    ''' zero times before any list is loaded.
    ''' </summary>
    Public FilePaths As String() = New String() {}
    ''' <summary>
    ''' Also empty at start. Nothing declared here keeps its length equal to FilePaths, so code that
    ''' indexes both with one index must check each array's bound separately.
    ''' </summary>
    Public Captions As String() = New String() {}
    ''' <summary>
    ''' Public despite the underscore prefix, so other code can set it directly. It holds Nothing
    ''' until assigned.
    ''' </summary>
    Public _imageFolder As String
    Public PreviewImage As Bitmap
    Public CircleRadius As Integer
    Public CircleX As Integer
    Public Brightness2 As Single
    ''' <summary>
    ''' DateTime fields default to DateTime.MinValue, so an elapsed time measured against one before
    ''' it is set comes out enormous rather than zero.
    ''' </summary>
    Private FlashStartTime As DateTime
    Private MillisecondStamp As Integer
    ''' <summary>
    ''' Public, unlike the timestamp fields just above, so code outside the form can read or set
    ''' this start and end pair.
    ''' </summary>
    Public StartTime As DateTime
    Public EndTime As DateTime
    Private _saveCount As Integer
    Private BandOffset As Integer
    Private RowIndex As Integer
    ''' <summary>
    ''' Friend, so any code in the same assembly can read or move this index, not only this form.
    ''' </summary>
    Friend PageIndex As Integer
    Private _anchorX As Integer
    Private _lastPointY As Integer
    Private HoverColumn As Integer
    Private HoverRow As Integer
    Private HoverOffset As Integer
    Private SelectedImageIndex As Integer
    Private _gridSize As Integer
    Private _gridOffset As Integer
    Private ScrollOffsetY As Integer
    Private MenuY As Integer
    ''' <summary>
    ''' Public, so code outside the form can reach the settings through this field.
    ''' </summary>
    Public DisplaySettings As DisplaySettings2
    Private _clickStartX As Integer
    Private _clickStartY As Integer
    Private _failedCount As Integer
    Private _lastMouseY As Integer

#End Region

#Region "DLL"

    ''' <summary>
    ''' Platform invoke into user32; the argument is a virtual-key code. The returned Short has its
    ''' top bit set while that key is held at the moment of the call, so a negative result means the
    ''' key is down. This holds whichever window has focus and whatever key messages are still
    ''' queued.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal p0 As Integer) As Short

#End Region

End Class
