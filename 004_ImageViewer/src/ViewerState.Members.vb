' Gives the viewer's shared state the names its callers use. ShowModal wraps a dialog and
' re-enables the windows it disabled, the message-box names pass text and style on to one of three
' message methods, and the trace names all go to Debug.WriteLine. The properties keep no value of
' their own: each get and set forwards to one existing field, so a value written through any name
' is read back at once through every other name of that field. The fields at the end hold flags,
' one width and three small bitmaps.
Partial Module ViewerState

    ''' <summary>
    ''' Shows a window modally. A window that ends ShowDialog by hiding itself leaves, under Mono
    ''' (unlike Windows), the windows disabled for it disabled: they take no clicks any more. Those
    ''' that were enabled before are enabled again when it returns.
    ''' </summary>
    Public Function ShowModal(ByVal dialog As Form) As DialogResult
        ' ToList takes the snapshot before the dialog opens. A deferred Where would run only after
        ' ShowDialog, when Mono has left these windows disabled, and it would find none of them.
        ' Windows that were already disabled are not captured, so they stay disabled afterwards.
        Dim others = Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot dialog AndAlso f.Enabled).ToList()
        ' The result goes to the function name instead of a Return, so the re-enabling loop still
        ' runs before the method ends.
        ShowModal = dialog.ShowDialog()
        For Each f In others
            ' A window that was closed while the dialog was open is skipped rather than touched.
            If Not f.IsDisposed Then f.Enabled = True
        Next
    End Function

    ' The message boxes under the names their callers use: notices and questions go through
    ' ShowMessage, confirmations through ShowConfirmMessage, errors and warnings through ShowAlertMessage.
    Public Function ShowMessageBox(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        ' The style passes through unchanged; when none is given, the box has only an OK button.
        Return ShowMessage(message, style)
    End Function

    Public Function ShowNotice(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowMessage(message, style)
    End Function

    Public Function ShowMessageDialog(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowMessage(message, style)
    End Function

    Public Function ShowMsgBox(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowMessage(message, style)
    End Function

    Public Function ShowInformation(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowMessage(message, style)
    End Function

    Public Function ShowInfoMessage(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowMessage(message, style)
    End Function

    ''' <summary>
    ''' The confirmation names also default to OkOnly, so a caller that wants a Yes/No answer has to
    ''' pass that style itself.
    ''' </summary>
    Public Function ConfirmBox(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowConfirmMessage(message, style)
    End Function

    Public Function ConfirmMessage(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowConfirmMessage(message, style)
    End Function

    Public Function ShowConfirm(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowConfirmMessage(message, style)
    End Function

    Public Function ShowErrorMessage(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowAlertMessage(message, style)
    End Function

    Public Function ShowError(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowAlertMessage(message, style)
    End Function

    Public Function ShowWarning(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowAlertMessage(message, style)
    End Function

    ''' <summary>
    ''' Shows the alert and returns its result, as ShowWarning does; nothing else happens here.
    ''' </summary>
    Public Function ForceQuit(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowAlertMessage(message, style)
    End Function

    Public Function 遅延メツセージ(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return ShowAlertMessage(message, style)
    End Function

    ' Trace lines of the debug build: written to the debugger output only.
    Public Sub WriteLog(message As String)
        ' Debug.WriteLine is conditional on the DEBUG symbol, so in a build without it these calls
        ' are dropped together with the evaluation of their message arguments.
        Debug.WriteLine(message)
    End Sub

    Public Sub WriteDebugLog(message As String)
        Debug.WriteLine(message)
    End Sub

    ''' <summary>
    ''' Switches no mode: it traces the message exactly like WriteLog.
    ''' </summary>
    Public Sub TestMode(message As String)
        Debug.WriteLine(message)
    End Sub

    ' The topmost setting of the picture window (menu 最前面に表示) under its other names.
    Public Property IsFrontMost As Boolean
        Get
            ' All eight topmost names read and write IsTopMost, so setting one of them changes
            ' what every other one returns.
            Return IsTopMost
        End Get
        Set(value As Boolean)
            IsTopMost = value
        End Set
    End Property
    Public Property IsTopMostEnabled As Boolean
        Get
            Return IsTopMost
        End Get
        Set(value As Boolean)
            IsTopMost = value
        End Set
    End Property
    Public Property IsTopMostSetting As Boolean
        Get
            Return IsTopMost
        End Get
        Set(value As Boolean)
            IsTopMost = value
        End Set
    End Property
    Public Property IsTopMostView As Boolean
        Get
            Return IsTopMost
        End Get
        Set(value As Boolean)
            IsTopMost = value
        End Set
    End Property
    ''' <summary>
    ''' DefaultTopMost and SavedTopMost keep no separate default or saved copy; writing either one
    ''' changes the current setting at once.
    ''' </summary>
    Public Property DefaultTopMost As Boolean
        Get
            Return IsTopMost
        End Get
        Set(value As Boolean)
            IsTopMost = value
        End Set
    End Property
    Public Property SavedTopMost As Boolean
        Get
            Return IsTopMost
        End Get
        Set(value As Boolean)
            IsTopMost = value
        End Set
    End Property
    Public Property IsTopMostPinned As Boolean
        Get
            Return IsTopMost
        End Get
        Set(value As Boolean)
            IsTopMost = value
        End Set
    End Property
    Public Property IsTopMostPreferred As Boolean
        Get
            Return IsTopMost
        End Get
        Set(value As Boolean)
            IsTopMost = value
        End Set
    End Property

    ' Sizes of the screens as UpdateScreenLayout stores them: the picture's screen (width, height,
    ' working area) and the display screen (NextIndex = its width, DisplayAreaWidth = its working width).
    Public Property ScreenWidth As Integer
        Get
            ' Each size name forwards to one field, with the field names used as they stand: width
            ' to SelectedIndex, height to PreviousIndex, working-area width to SearchEnd,
            ' working-area height to ReplaceCount and left edge to Gamma.
            Return SelectedIndex
        End Get
        Set(value As Integer)
            SelectedIndex = value
        End Set
    End Property
    Public Property ScreenHeight As Integer
        Get
            Return PreviousIndex
        End Get
        Set(value As Integer)
            PreviousIndex = value
        End Set
    End Property
    Public Property AreaWidth As Integer
        Get
            Return SearchEnd
        End Get
        Set(value As Integer)
            SearchEnd = value
        End Set
    End Property
    Public Property AreaHeight As Integer
        Get
            Return ReplaceCount
        End Get
        Set(value As Integer)
            ReplaceCount = value
        End Set
    End Property
    Public Property AreaLeft As Integer
        Get
            Return Gamma
        End Get
        Set(value As Integer)
            Gamma = value
        End Set
    End Property
    ''' <summary>
    ''' ViewWidth and ExportSize both forward to NextIndex, so a value written through one is read
    ''' back through the other.
    ''' </summary>
    Public Property ViewWidth As Integer
        Get
            Return NextIndex
        End Get
        Set(value As Integer)
            NextIndex = value
        End Set
    End Property
    Public Property ExportSize As Integer
        Get
            Return NextIndex
        End Get
        Set(value As Integer)
            NextIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Forwards to the DisplayAreaWidth field below, so the two names are one value.
    ''' </summary>
    Public Property ScreenAreaWidth As Integer
        Get
            Return DisplayAreaWidth
        End Get
        Set(value As Integer)
            DisplayAreaWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field of ScreenAreaWidth; being public, it can also be written directly.
    ''' </summary>
    Public DisplayAreaWidth As Integer
    Public hex As Boolean
    Public _スタートアップ As Boolean
    Public IsOverlayVisible As Boolean
    Public IsExitAfterStartup As Boolean
    Public IsTopViewerActive As Boolean
    Public IsSubImageChecked As Boolean
    Public IsGifTimeLimited As Boolean
    Public IsReleasing As Boolean
    ''' <summary>
    ''' These bitmaps start at 4 by 4 pixels, so they are not Nothing from the moment the module
    ''' starts.
    ''' </summary>
    Public gui As New Bitmap(4, 4)
    Public ZoomArrowImage As New Bitmap(4, 4)
    Public IconFrame As New Bitmap(4, 4)

End Module
