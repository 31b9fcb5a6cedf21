' Exercises the canvas editing tools and the position-track commands of the 位置軌跡 menu. Each test
' loads a path with PathOf and picks a tool or command from the menus. It then drives the canvas
' with mouse events in pixels and reads the result back as "x,y" pairs through Pos or from the
' PositionKeys array. Canvas pixels and path units are related by x·ScaleX + OffsetX and y·ScaleY
' + OffsetY. That mapping is used forwards to aim drags and backwards to predict traced points.
' Confirmations are answered by arming Modal before the step that raises them.
Imports TrajectoryEditor.MotionData

''' <summary>The guided tour and the position-path jobs of the canvas and the 位置軌跡 menu.</summary>
<Collection("Editor")>
Public Class PathTests

    <Fact>
    Public Sub Tour_NextAndPreviousWalkTheStepsAndTheMenuTurnsItOff()
        ' The same menu item starts the tour and, when clicked again, ends it and hides the Next
        ' button.
        F.WhatMenuItem.PerformClick()
        Assert.True(F.NextButton.Visible)
        F.NextButton.PerformClick()
        Assert.Equal(1, AppState.TourStep)
        ' On step 1 the tour marks the new-trajectory item in yellow.
        Assert.Equal(Color.Yellow, F.MenuItem07.BackColor)
        F.PreviousButton.PerformClick()
        Assert.Equal(0, AppState.TourStep)
        F.WhatMenuItem.PerformClick()
        F.MenuItem9.HideDropDown()
        Assert.False(F.NextButton.Visible)
    End Sub

    <Fact>
    Public Sub NewTrajectory_ContinuousInputAddsEndPointsUntilTheSameSpotIsRightClickedTwice()
        PathOf(10, 10, 90, 90, 10, 90)
        Modal(Yes, Yes)
        ' Starting a new trajectory asks two questions, both answered Yes, and leaves a single
        ' point at 50,50 in tool mode 0.
        F.MenuItem07.PerformClick()
        Assert.Equal(0, F.ToolMode)
        Assert.Equal("50,50", Pos())
        For Each p In {New Point(20, 20), New Point(80, 20)}
            ' Path units become canvas pixels here: 20,20 lands at OffsetX + 20·ScaleX, OffsetY +
            ' 20·ScaleY. A drag that ends where it starts adds one end point.
            Dim px As New Point(CInt(F.OffsetX + p.X * F.ScaleX), CInt(F.OffsetY + p.Y * F.ScaleY))
            Drag(MouseButtons.Left, px, px)
        Next
        Assert.Equal("50,50 20,20 80,20", Pos())
        ' A right click takes the last point back; a second one on the same spot ends the input.
        Dim spot As New Point(100, 100)
        Mouse(F.CanvasBox, "MouseDown", MouseButtons.Right, spot)
        Mouse(F.CanvasBox, "MouseUp", MouseButtons.Right, spot)
        ' The message that ends continuous input is answered Ok. The second MouseDown on the same
        ' spot raises it, after the first right click has already taken 80,20 back.
        Modal(Ok)
        Mouse(F.CanvasBox, "MouseDown", MouseButtons.Right, spot)
        Assert.True(Answered())
        Assert.Equal(1, F.ToolMode)
        Assert.Equal("50,50 20,20", Pos())
    End Sub

    <Fact>
    Public Sub ContinuousInput_RightClickAfterTheLibraryWasOpenedKeepsThePath()
        PathOf(10, 10, 90, 90)
        Modal(Yes, Yes)
        F.MenuItem07.PerformClick()
        Dim spot As Point = Px(0) + New Size(50, 50)
        Drag(MouseButtons.Left, spot, spot)
        Modal(Loaded(Sub(list) list.Close()))
        ' The library dialog is opened and closed between adding the point and the right click.
        F.MenuItem33.PerformClick()
        Click(New Point(100, 100), MouseButtons.Right)
        ' Two keys after the right click mean the points made before the library was opened are
        ' still there.
        Assert.Equal(2, PositionKeys.Length)
    End Sub

    <Fact>
    Public Sub Points_AreMovedInsertedAndDeletedOnTheCanvas()
        PathOf(20, 20, 50, 50, 80, 20)
        F.MenuItem16.PerformClick()
        Dim target As New Point(CInt(F.OffsetX + 60 * F.ScaleX), CInt(F.OffsetY + 70 * F.ScaleY))
        ' With the move tool, point 1 goes from 50,50 to 60,70, aimed at with the same pixel
        ' mapping.
        Drag(MouseButtons.Left, Hover(1), target)
        Assert.Equal("20,20 60,70 80,20", Pos())
        F.MenuItem17.PerformClick()
        ' The insert tool adds a copy of the clicked point right after it, so 60,70 appears twice.
        Drag(MouseButtons.Left, Hover(1), Px(1))
        Assert.Equal("20,20 60,70 60,70 80,20", Pos())
        F.MenuItem18.PerformClick()
        ' The delete tool removes point 2, one of the two 60,70 entries.
        Drag(MouseButtons.Left, Hover(2), Px(2))
        Assert.Equal("20,20 60,70 80,20", Pos())
        ' A second click, with the selection cleared by the deletion, deletes nothing.
        Click(Px(2))
        Assert.Equal("20,20 60,70 80,20", Pos())
    End Sub

    <Fact>
    Public Sub Delete_KeepsTheLastRealPointAndFallsBackToMoving()
        PathOf(20, 20, 80, 20)
        ' With only two points, delete removes nothing and the tool switches to moving (mode 1).
        F.MenuItem18.PerformClick()
        Drag(MouseButtons.Left, Hover(1), Px(1))
        Assert.Equal("20,20 80,20", Pos())
        Assert.Equal(1, F.ToolMode)
    End Sub

    <Fact>
    Public Sub MoveAndStopTime_AreSetByDraggingRightFromThePoint()
        PathOf(20, 20, 80, 20)
        F.MenuItem24.PerformClick()
        Dim p As Point = Hover(1)
        ' A 100-pixel drag to the right sets key 1's move time to 400.
        Drag(MouseButtons.Left, p, New Point(p.X + 100, p.Y))
        Assert.Equal(400, PositionKeys(1).PositionX)
        F.MenuItem25.PerformClick()
        p = Hover(1)
        Drag(MouseButtons.Left, p, New Point(p.X + 50, p.Y))
        Assert.Equal(50, PositionKeys(1).PositionY)
        ' Key 1's time is its move time plus its stop time: 400 + 50 = 450.
        Assert.Equal(450, PositionKeys(1).Time)
        ' Dragging to the left keeps the time the point had.
        p = Hover(1)
        Drag(MouseButtons.Left, p, New Point(p.X - 30, p.Y))
        Assert.Equal(50, PositionKeys(1).PositionY)
    End Sub

    <Fact>
    Public Sub EvenTiming_FollowsTheDistancesAndClearingStopsFoldsThemIntoTheMoves()
        ' 30,40 lies 50 from 0,0 and the last point repeats it, so the steps are 50 and 0 long.
        ' Even timing then gives move times 0, 1414, 0 and stop times 0, 100, 200.
        PathOf(0, 0, 30, 40, 30, 40)
        ' The numeric editor's position list shows the new times at once.
        F.Host.MainTabControl.SelectedTab = F.Host.PositionTab
        F.MenuItem23.PerformClick()
        Assert.Equal({0, 1414, 0}, PositionKeys.Select(Function(k) k.PositionX).ToArray())
        Assert.Equal({0, 100, 200}, PositionKeys.Select(Function(k) k.PositionY).ToArray())
        Assert.True(OnScreen(F.Host.PositionPictureBox))
        ' Clearing stops adds each stop time to its move time: 1414 + 100 = 1514 and 0 + 200 =
        ' 200. The times then run on as 1514 and 1514 + 200 = 1714.
        F.StopTimeZeroMenuItem.PerformClick()
        Assert.Equal({0, 1514, 200}, PositionKeys.Select(Function(k) k.PositionX).ToArray())
        Assert.Equal({0, 1514, 1714}, PositionKeys.Select(Function(k) k.Time).ToArray())
        Assert.True(OnScreen(F.Host.PositionPictureBox))
    End Sub

    <Fact>
    Public Sub Transform_MirrorsClampsMovesAndDeformsThePath()
        PathOf(20, 10, 50, 100)
        F.Host.MainTabControl.SelectedTab = F.Host.PositionTab
        Modal(Yes)
        ' The mirror turns 20 into 80 and leaves 50 in place, a reflection about x = 50, while y
        ' is unchanged.
        F.MenuItem192.PerformClick()
        Assert.Equal("80,10 50,100", Pos())
        Assert.True(OnScreen(F.Host.PositionPictureBox))
        Modal(No)
        ' Declining the prompt of this command leaves the path as it was.
        F.MenuItem202.PerformClick()
        Assert.Equal("80,10 50,100", Pos())

        PathOf(-10, 120, 50, 50)
        ' Points outside 0 to 100 are clamped, so -10,120 becomes 0,100.
        F.MenuItem172.PerformClick()
        Assert.Equal("0,100 50,50", Pos())

        PathOf(20, 20, 50, 50)
        F.ParallelMoveMenuItem.PerformClick()
        Modal(Yes, Yes)
        Dim p As Point = Px(1)
        ' Dragging 10 path units to the right moves every point by 10 in x: 20,20 to 30,20 and
        ' 50,50 to 60,50. The tool then falls back to mode 1.
        Drag(MouseButtons.Left, p, New Point(CInt(p.X + 10 * F.ScaleX), p.Y))
        Assert.True(Answered())
        Assert.Equal("30,20 60,50", Pos())
        Assert.Equal(1, F.ToolMode)

        ' Deform: the top edge is dragged half way down, so y runs from 50 to 100.
        PathOf(50, 0, 50, 100)
        F.MenuItem182.PerformClick()
        ' The top edge of the drawing area lies at OffsetY in the canvas's middle column. The
        ' MouseMove puts the pointer on it so the drag starts from that edge.
        Dim top As New Point(F.CanvasBox.Width \ 2, CInt(F.OffsetY))
        Mouse(F.CanvasBox, "MouseMove", MouseButtons.None, top)
        Modal(Yes)
        ' The target is OffsetY plus half the drawing height (canvas height less both margins),
        ' which is y = 50 in path units.
        Drag(MouseButtons.Left, top, New Point(top.X, CInt(F.OffsetY + (F.CanvasBox.Height - 2 * F.OffsetY) / 2)))
        Assert.True(Answered())
        Assert.Equal("50,50 50,100", Pos())
    End Sub

    <Fact>
    Public Sub Trace_AddsAPointAtThePointerEverySecond()
        PathOf(50, 50, 50, 60)
        ' Over the 2.3 s pumped, tracing adds a point at the resting pointer on each second, so
        ' the path grows from 2 keys to 3 or more.
        F.MenuItem43.PerformClick()
        ' The point where the pointer rests (the window system reports it too).
        Dim p As Point = F.CanvasBox.PointToClient(Windows.Forms.Cursor.Position)
        Mouse(F.CanvasBox, "MouseMove", MouseButtons.None, p)
        Pump(2300)
        ' Turning the timer off and the tool back to mode 1 stops tracing, so no point is added
        ' while the results are read.
        F.RefreshTimer.Enabled = False
        F.ToolMode = 1
        Assert.True(PositionKeys.Length >= 3)
        ' The pointer's pixel is mapped back to path units, the inverse of the drag mapping,
        ' rounded by CInt.
        Dim at As String = CInt((p.X - F.OffsetX) / F.ScaleX) & "," & CInt((p.Y - F.OffsetY) / F.ScaleY)
        Assert.Equal("50,50 " & at & " " & at, String.Join(" ", Pos().Split(" "c).Take(3)))
    End Sub
End Class
