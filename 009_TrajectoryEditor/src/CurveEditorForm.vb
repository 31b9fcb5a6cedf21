' Holds the designer-side declarations of the curve editor form. Disposal releases the component
' container first and the base form last, even if the first step throws. A WithEvents field is
' declared for each button, main menu and context menu item, dialog and the animation timer. A
' long list of form-wide state fields follows, mostly Booleans, Integers, Singles and Strings,
' some Public and so open to other forms. The constructor only calls InitializeComponent, so any
' setup that depends on the controls must follow that call.
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CurveEditorForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws,
        ' so the form's own handle and child controls are still released.
        Try
            ' The container is disposed only on an explicit Dispose (disposing True), never from
            ' finalization. It stays Nothing when no component was ever added to it.
            If disposing AndAlso _components IsNot Nothing Then
                ' Disposing the container disposes each component that was added to it. A
                ' component that was never added to the container is not reached by this call.
                _components.Dispose()
            End If
        Finally
            ' The same disposing flag is passed on, so the base class also skips managed cleanup
            ' when it is reached from finalization.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field is WithEvents. Assigning a new object moves every Handles subscription to
    ''' that object, and setting the field to Nothing silently unhooks its handlers.
    ''' </summary>
    Friend WithEvents VirtualScreenPictureBox As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' These are plain Buttons. Each raises Click on a mouse release over it, or on Space or Enter
    ''' while it has focus. A disabled button raises no Click at all.
    ''' </summary>
    Friend WithEvents NewPointButton As System.Windows.Forms.Button
    Friend WithEvents MoveButton As System.Windows.Forms.Button
    Friend WithEvents InsertButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenuStrip appears only when it is assigned to a control's ContextMenuStrip property
    ''' or opened by a Show call. Declaring it here shows nothing by itself.
    ''' </summary>
    Friend WithEvents PointContextMenu As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' A ToolStripItem belongs to one ToolStrip at a time, and adding it to a second strip removes
    ''' it from the first. Context menu items and main menu items therefore need their own fields
    ''' even when their names look alike.
    ''' </summary>
    Friend WithEvents PositionMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionInsertMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionNewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SavePositionButton As System.Windows.Forms.Button
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents EqualTimeButton As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the Windows Forms timer. Its Tick events arrive through the message loop on the UI
    ''' thread, so handlers may touch controls directly but are delayed while that thread is busy.
    ''' </summary>
    Friend WithEvents AnimationTimer As System.Windows.Forms.Timer
    Friend WithEvents NoMotionButton As System.Windows.Forms.Button
    Friend WithEvents LoadPositionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SavePositionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EqualSpacingPositionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoMotionPositionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopTimeButton As System.Windows.Forms.Button
    Friend WithEvents MoveTimeButton As System.Windows.Forms.Button
    ''' <summary>
    ''' The twelve preset buttons are twelve distinct fields. A single handler serving all of them
    ''' must list each one in its Handles clause, or tell them apart through its sender argument.
    ''' </summary>
    Friend WithEvents PresetButton1 As System.Windows.Forms.Button
    Friend WithEvents PresetButton2 As System.Windows.Forms.Button
    Friend WithEvents PresetButton3 As System.Windows.Forms.Button
    Friend WithEvents PresetButton4 As System.Windows.Forms.Button
    Friend WithEvents PresetButton5 As System.Windows.Forms.Button
    Friend WithEvents PresetButton6 As System.Windows.Forms.Button
    Friend WithEvents PresetButton7 As System.Windows.Forms.Button
    Friend WithEvents PresetButton8 As System.Windows.Forms.Button
    Friend WithEvents PresetButton9 As System.Windows.Forms.Button
    Friend WithEvents PresetButton10 As System.Windows.Forms.Button
    Friend WithEvents PresetButton11 As System.Windows.Forms.Button
    Friend WithEvents PresetButton12 As System.Windows.Forms.Button
    ''' <summary>
    ''' A MenuStrip shows as the main menu only once it is among the form's controls. The form's
    ''' MainMenuStrip property decides which strip takes Alt-key activation.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileLoadMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreatePointMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertPositionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeletePointMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotationInfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnimateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EqualIntervalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeMoveTimeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeStopTimeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScalePositionMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScalePositionInsertMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScalePositionDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotatePositionInsertMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotatePositionMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotatePositionDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyPositionMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyPositionInsertMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyPositionDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionPreviewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppStartPathMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ShowDialog blocks until the dialog closes and returns DialogResult.OK only when the user
    ''' confirms. FileName is meaningful only after that OK result.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ScalePositionSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleTotalMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotatePositionAngleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateTotalMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyTotalMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyLevelMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyEqualSpacingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateEqualSpacingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleEqualSpacingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuxiliaryLineMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuxiliaryCircleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScalePreviewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotatePreviewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyPreviewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayLevelTextMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowNumbersMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveLargeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadImageMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This second OpenFileDialog keeps its own Filter, InitialDirectory and last FileName.
    ''' Choosing a file in one dialog leaves the other dialog's settings untouched.
    ''' </summary>
    Friend WithEvents OpenImageDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents RotateReverseAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransformMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixPositionOverflowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionTransformMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionFlipHorizontalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionFlipVerticalMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceiveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateReceiveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyReceiveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceiveAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleReceiveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyReceiveAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceiveOtherMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleReceiveAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateReceiveAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeTimeRatioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewerAnimateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileLoadSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileLoadFromListMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSaveToListMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewerLoopMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewerRunWithCommandMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This text box is hosted inside a menu, and its Text holds exactly what the user typed,
    ''' spaces and quotes included. Any code that splits it or passes it on has to cope with that.
    ''' </summary>
    Friend WithEvents CommandTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents RunWithCommandMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripMenuItem has no built-in radio grouping. Keeping only one of these five items
    ''' checked takes code that clears the others whenever one is checked.
    ''' </summary>
    Friend WithEvents SymmetricXMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SymmetricYMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SymmetricXYMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PointSymmetricMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoSymmetryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Scale5PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Scale25PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Scale50PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Scale75PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Scale100PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoneContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TransparentContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Transparent5PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Transparent25PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Transparent50PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Transparent75PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Transparent100PercentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Rotate45MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rotate90MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rotate180MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rotate360MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rotate720MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateMinus45MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateMinus90MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateMinus180MenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateMinus360MenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateMinus720MenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rotate0MenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' With CheckOnClick left at its default of False, Checked changes only when code sets it. A
    ''' click alone just raises Click.
    ''' </summary>
    Friend WithEvents RotateAlwaysMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslucencyAlwaysMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleAlwaysMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionContextMenu2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ItemPositionMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemPositionDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemPositionInsertMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemPositionContinuousInputMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetStopTimeZeroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemChangeMoveTimeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemChangeStopTimeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhatDoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NextButton2 As System.Windows.Forms.Button
    Friend WithEvents IgnoredDummyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlankToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviousButton2 As System.Windows.Forms.Button
    Friend WithEvents PositionParallelMoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Like every other WithEvents field here, this stays Nothing until it is assigned, and its
    ''' Handles subscriptions hook up only at that assignment.
    ''' </summary>
    Friend WithEvents UsbCopyMenuItem2 As System.Windows.Forms.ToolStripMenuItem

    '■■共通変数
    Public Host As New MotionEditorForm
    ''' <summary>
    ''' This form and Host are built by field initializers, which run before the constructor body,
    ''' so both exist before InitializeComponent is called.
    ''' </summary>
    Public EnlargedView As New EnlargedViewForm
    ''' <summary>
    ''' Public fields like this one can be read or set by any form holding a reference to this form,
    ''' with no property or event to observe the change.
    ''' </summary>
    Public IsActive As Boolean = False
    ''' <summary>
    ''' IsReady starts True, as do IsEnabled and IsFirstRun. Every other Boolean flag in this class
    ''' starts False.
    ''' </summary>
    Private IsReady As Boolean = True
    Public IsLoop As Boolean = False
    ''' <summary>
    ''' Visual Basic checks integer overflow by default. A running total here that passes
    ''' Integer.MaxValue (2147483647) throws OverflowException rather than wrapping to a negative
    ''' number.
    ''' </summary>
    Public AllTime As Integer = 0
    Private IsEnabled As Boolean = True
    ''' <summary>
    ''' Canvas is Nothing until assigned. A Bitmap holds GDI resources, so replacing it leaves the
    ''' old image alive until it is disposed or collected.
    ''' </summary>
    Public Canvas As Bitmap
    ''' <summary>
    ''' It starts at 0, which is a valid index only into a non-empty zero-based collection. With
    ''' zero items, indexing at 0 throws ArgumentOutOfRangeException.
    ''' </summary>
    Public SelectedIndex As Integer = 0
    Public CursorX As Integer
    Public CursorY As Integer
    Public ActiveIndex As Integer
    ''' <summary>
    ''' These five integers start at 1. The other integer fields here have no initializer and start
    ''' at 0.
    ''' </summary>
    Public ActiveGroup As Integer = 1
    Public ToolMode As Integer = 1
    Public FirstGroupTool As Integer = 1
    Public Divisor As Integer = 1
    ''' <summary>
    ''' If this is used as a divisor, starting at 1 rather than 0 avoids DivideByZeroException. For
    ''' example, 10 \ Divisor gives 10 until some code assigns a different value.
    ''' </summary>
    Public KindFourState As Integer = 1
    Public Mode As Integer = 0

    '■■移動時間変更
    Private _pressX As Integer
    ''' <summary>
    ''' Mouse coordinates from control events are relative to that control's client area. Mixing
    ''' them with screen or form coordinates needs PointToScreen or PointToClient first.
    ''' </summary>
    Private _pressY As Integer
    Private DragOriginX As Integer
    Private DragOriginY As Integer
    Private Elapsed As Integer
    Private Total As Integer
    ''' <summary>
    ''' Phase is set to 0 explicitly, which is the same value an uninitialized Integer gets.
    ''' </summary>
    Private Phase As Integer = 0

    ''' <summary>
    ''' Until set, both hold DateTime.MinValue, so a time span measured from them comes out very
    ''' large rather than zero.
    ''' </summary>
    Private StartTime As System.DateTime
    Private LastTick As System.DateTime

    Private FileName As String = ""
    Private IsDirty As Boolean

    Private AnimStart As Integer
    Private AnimStep As Integer

    '■■個別フォーム用変数
    Private LastEditX As Integer
    Private LastEditY As Integer
    Private RowIndex As Integer
    Private ColumnIndex As Integer

    '■■表示用
    Private IsMoving As Boolean = False
    Private FirstGroupStartValue As Integer = 0
    Private SecondGroupStartValue As Integer = 0
    Private Frame As Integer = 0

    Private IsGridLineVisible As Boolean = False
    Private IsGuideCircleVisible As Boolean = False

    ''' <summary>
    ''' Interval starts at 0. A Windows Forms Timer rejects an Interval below 1 with
    ''' ArgumentOutOfRangeException, so this value must be made positive before it is handed to a
    ''' timer.
    ''' </summary>
    Private Interval As Integer

    Private IsVisible As Boolean = False
    ''' <summary>
    ''' As Single applies to every name in the list, so all four are Single and start at 0.
    ''' </summary>
    Public ScaleX, ScaleY, OffsetX, OffsetY As Single
    Private IsSymmetric As Boolean = False
    Private IsTraceMode As Boolean = False
    Private IsAutoMove As Boolean = False
    Public SymmetryMode As Integer = 0
    ''' <summary>
    ''' Both folder strings begin with a slash. Passed as the second argument of Path.Combine, such
    ''' a string counts as rooted, and the first argument is discarded.
    ''' </summary>
    Private TrajectoryFolder As String = "/軌跡0"
    Private ShapeFolder As String = "/型0"
    Private IsFileLoaded As Boolean = False

    Private FileIndex As Integer
    Private FileCount As Integer
    Public DefaultFileName As String = "Viewer軌跡2022年13月45日"
    ''' <summary>
    ''' The Mutex is Nothing until assigned. A Mutex that a thread acquires must be released on that
    ''' same thread, because calling ReleaseMutex from another thread throws ApplicationException.
    ''' </summary>
    Public SingleInstanceMutex As Threading.Mutex
    Private _showHandles As Boolean = False
    Private IsClosing As Boolean = False
    Private LoadCount As Integer
    Private AnimIndex As Integer

    Private IsDragging As Boolean = False
    Private IsResizing As Boolean = False
    Private IsBusy As Boolean = False
    ''' <summary>
    ''' Spacing starts at 0. Dividing a Single by zero throws nothing and yields Infinity or NaN, so
    ''' 5 / Spacing gives Infinity that flows silently into later arithmetic.
    ''' </summary>
    Private Spacing As Single
    Private IsHighlighted As Boolean = False
    Private IsSelected As Boolean = False
    Private IsEditing As Boolean = False
    Private IsAnimating As Boolean = False
    Private IsSnapping As Boolean = False
    Private IsAligned As Boolean = False
    Private IsLocked As Boolean = False

    '■　色変更がらみ
    Private IsGridVisible As Boolean = False

    '■原点がらみ
    Private LeftBound As Integer
    Private TopBound As Integer

    '■　数値表示文字
    Private IsChanged As Boolean = False
    Private Column As Integer
    Private Row As Integer
    ''' <summary>
    ''' Both ends start at 0, so a range read from them before any assignment spans no characters.
    ''' </summary>
    Private SelectionStart As Integer
    Private SelectionEnd As Integer
    Private LastPath As String = ""

    Private IsFirstRun As Boolean = True
    ''' <summary>
    ''' Arguments is Public and starts empty. Another form can fill it before this form reads it.
    ''' </summary>
    Public Arguments As String = ""
    Private TourTitle As String = ""

    ''' <summary>
    ''' TourTitle and TourBody start as empty strings rather than Nothing. String members such as
    ''' Length or Trim can be called on them without a null check.
    ''' </summary>
    Private TourBody As String = ""

    '■■　色
    Private LineColor As Color = Color.Black

    ''' <summary>
    ''' The WithEvents control fields are Nothing until assigned, and their Handles subs are hooked
    ''' only at that assignment. Any code that uses the controls belongs after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
