Partial Class ControlPanelForm

    ' The pad's open state (_isShown, cleared as it closes): while set, the tray's pad and settings
    ' items stay disabled.
    Public Property IsPadOpen As Boolean
        Get
            Return _isShown
        End Get
        Set(ByVal value As Boolean)
            _isShown = value
        End Set
    End Property

    ' The pad's buttons under the names the other forms use.
    Friend ReadOnly Property ToolButton1 As Button
        Get
            Return Button進む
        End Get
    End Property

    Friend ReadOnly Property ToolButton2 As Button
        Get
            Return Button戻る
        End Get
    End Property

    Friend ReadOnly Property ToolButton3 As Button
        Get
            Return Button円
        End Get
    End Property

    Friend ReadOnly Property ExtraButton1 As Button
        Get
            Return Button進む
        End Get
    End Property

    Friend ReadOnly Property ExtraButton2 As Button
        Get
            Return Button戻る
        End Get
    End Property

    Friend ReadOnly Property ExtraButton3 As Button
        Get
            Return Button円
        End Get
    End Property

    ' The manga-scroll arrows, shown over the pad only while IsCursorWrapped.
    Friend ReadOnly Property MangaScrollPanel As Panel
        Get
            Return Panel1
        End Get
    End Property

    Friend ReadOnly Property ControlButton1 As Button
        Get
            Return Button上
        End Get
    End Property

    Friend ReadOnly Property ControlButton2 As Button
        Get
            Return Button下
        End Get
    End Property

    Friend ReadOnly Property ControlButton3 As Button
        Get
            Return Button左
        End Get
    End Property

    Friend ReadOnly Property ControlButton4 As Button
        Get
            Return Button右
        End Get
    End Property

    Public ReadOnly Property IsShown As Boolean
        Get
            Return Visible
        End Get
    End Property

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return Visible
        End Get
    End Property

    ''' <summary>
    ''' Shows the pad beside the picture.
    ''' </summary>
    Public Sub ShowPicker()
        Show()
        PositionWindow()
    End Sub

    ' Placing the pad.
    Public Sub JumpTo(ByVal x As Integer, ByVal y As Integer)
        Location = New Point(x, y)
    End Sub

    Public Sub SetPosition(ByVal x As Integer, ByVal y As Integer)
        JumpTo(x, y)
    End Sub

    Public Sub MoveWindowTo(ByVal x As Integer, ByVal y As Integer)
        AnimateMoveTo(x, y)
    End Sub

    ' Laying the pad out again.
    Public Sub UpdateView()
        RefreshDisplay()
    End Sub

    Public Sub RefreshPicker()
        RefreshDisplay()
    End Sub

    Public Sub InitializeView()
        ShowPanelLayout()
    End Sub

    Public Sub ArrangeControls()
        ShowPanelLayout()
    End Sub

End Class
