Partial Public Class ScreenLayout

    ''' <summary>
    ''' One RectPair per screen, the primary screen first: ScreenBounds its bounds, ScreenWorkingArea its working area.
    ''' </summary>
    Private Sub BuildScreenRects()
        Dim screens As New List(Of Screen)(Screen.AllScreens)
        screens.Sort(Function(a, b) If(a.Primary, -1, If(b.Primary, 1, 0)))
        ReDim RectPairs(screens.Count - 1)
        For i As Integer = 0 To screens.Count - 1
            RectPairs(i).ScreenBounds = screens(i).Bounds
            RectPairs(i).ScreenWorkingArea = screens(i).WorkingArea
        Next
    End Sub

    Public Sub LoadState()
        InitializeScreenList()
    End Sub

    Public Sub ApplyState()
        ResolveSelectedIndex()
    End Sub

    ''' <summary>
    ''' The screen the cursor is on now.
    ''' </summary>
    Public Function GetState() As Integer
        Return GetCurrentIndex()
    End Function

    Public Function GetScreenIndex() As Integer
        Return GetCurrentIndex()
    End Function

End Class

Partial Public Class CursorTracker2

    Public Sub Reset()
        ResetTracking()
    End Sub

    Public Function IsChanged(ByVal reset As Boolean) As Boolean
        Return PollMovement(reset)
    End Function

End Class
