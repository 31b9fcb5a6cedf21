' Holds the viewer form's per-instance state: the displayed bitmap, loading, drag and layout
' flags, a settings store, memo texts and the memo file names. The constructor runs the designer
' setup after these field initializers. Dispose releases the designer component container only on
' an explicit dispose, then always hands off to the base form.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "フィールド"

    ''' <summary>
    ''' Starts as a 4 by 4 bitmap rather than Nothing.
    ''' </summary>
    Dim _currentBitmap As Drawing.Bitmap = New Drawing.Bitmap(4, 4)

    Dim _commandArgument As String = ""

    Dim _displayText As String = ""

    Public CopyOnExit As Boolean = False

    Public IsLaunched As Boolean = False

    Dim _isLoading As Boolean = True

    Dim _allowResize As Boolean = True

    Dim _displayOptions As New ConfigStore

    Dim _isDragging As Boolean = False

    Dim _ignoreBackgroundChange As Boolean = False

    Dim _lastFileName As String = ""

    Dim _hasChanges As Boolean = False

    Dim _currentIndex As Integer = 0

    Public CommandLog As New NotificationForm

    Dim _isInitialized As Boolean = False

    ''' <summary>
    ''' Upper bound 5 gives six slots, indices 0 to 5, each Nothing until assigned.
    ''' </summary>
    Dim _memoTexts As String() = New String(5) {}

    Dim _gifListPath As String = ""

    Dim _pendingCommand As String = ""

    Public ConfigFileName As String = "Viewer固定設定.dat"

    Public ExtensionPatterns As String() = New String(5) {}

    Dim _formSizeTarget As New System.Windows.Forms.Label

    Dim _defaultFontTarget As New System.Windows.Forms.Label

    Dim _labelFont As Drawing.Font = System.Windows.Forms.Control.DefaultFont

    Dim _isDirty As Boolean = False

    ''' <summary>
    ''' Captured when the form instance is constructed, not when it is shown.
    ''' </summary>
    Dim _lastMouseTime As Date = Now

    Dim _mouseDownX As Integer = 0

    Dim _mouseDownY As Integer = 0

    Dim _dragHandle As Integer = 0

    Dim _hasImage As Boolean = False

    Dim _frameIndex As Integer = 0

    Dim _isAccessingNotes As Boolean = False

    Dim _commandNotesPath As String = "Viewerのコマンド_メモ.txt"

    Dim _commandNotes2Path As String = "Viewerのコマンド_メモ2.txt"

    Dim _commandNotes3Path As String = "Viewerのコマンド_メモ3.txt"

    Dim _commandNotes4Path As String = "Viewerのコマンド_メモ4.txt"

    Dim _columnCount As Integer = 1

    Dim _isLayingOut As Boolean = False

    Dim _lastFormWidth As Integer = 0

    Dim _lastFormHeight As Integer = 0

#End Region

#Region "初期化"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "フォントの整理用"

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal 呼出元 As Boolean)
        Try
            ' A False flag means a finalizer call, where managed components are left alone.
            If 呼出元 AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if the container's Dispose
            ' throws.
            MyBase.Dispose(呼出元)
        End Try
    End Sub

#End Region

End Class
