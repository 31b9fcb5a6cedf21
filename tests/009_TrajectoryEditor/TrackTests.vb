' Covers the scale, rotation and transparency tracks (ScaleKeys, RotateKeys, AlphaKeys) through
' the menus, the canvas and the right-click menu. A track is shown by raising MouseEnter on its
' menu and clicking a show item. HoverKey then places the pointer on a key's marker, so a tool or
' right-click preset acts on that key. Timing commands are checked through each key's ValueX and
' ValueY times. The preview is checked through the DisplaySettings values left when playback ends.
Imports TrajectoryEditor.MotionData

''' <summary>The scale, rotation and transparency tracks: tools, presets, spacing, timing, preview.</summary>
<Collection("Editor")>
Public Class TrackTests

    ''' <summary>Moves the mouse onto the marker of key k of the shown track.</summary>
    Private Function HoverKey(keys() As AnimationKeyframe, k As Integer) As Point
        ' The canvas is redrawn first so the hover runs against the current keys.
        F.CanvasBox.Refresh()
        ' A key's marker sits at its StartValue and EndValue, put through the canvas mapping.
        Dim p As New Point(CInt(keys(k).StartValue * F.ScaleX + F.OffsetX), CInt(keys(k).EndValue * F.ScaleY + F.OffsetY))
        ' Two moves, the first one pixel to the left, make the pointer arrive at the marker rather
        ' than start on it.
        Mouse(F.CanvasBox, "MouseMove", MouseButtons.None, New Point(p.X - 1, p.Y))
        Mouse(F.CanvasBox, "MouseMove", MouseButtons.None, p)
        Return p
    End Function

    <Fact>
    Public Sub Tracks_SizeAngleAndOpacityAreDraggedOrPickedFromTheRightClickMenu()
        PathOf(20, 20, 50, 50, 80, 20)
        Mouse(F.MenuItem11, "MouseEnter")
        F.MenuItem37.PerformClick()
        Dim p As Point = HoverKey(ScaleKeys, 1)
        ' Hovering selects key 1 and swaps in the track's right-click menu.
        Assert.Equal(1, F.SelectedIndex)
        Assert.Same(F.ContextMenu01, F.CanvasBox.ContextMenuStrip)
        ' A 20-pixel drag to the right sets key 1's scale to 70, and the preset item then sets it
        ' to 5.
        Drag(MouseButtons.Left, p, New Point(p.X + 20, p.Y))
        Assert.Equal(70, ScaleKeys(1).KeyStart)
        F.MenuItem44.PerformClick()
        Assert.Equal(5, ScaleKeys(1).KeyStart)

        Mouse(F.MenuItem19, "MouseEnter")
        F.MenuItem39.PerformClick()
        HoverKey(RotateKeys, 2)
        F.MenuItem55.PerformClick()
        ' The rotation preset sets both KeyEnd and Unit of key 2 to 90.
        Assert.Equal(90, RotateKeys(2).KeyEnd)
        Assert.Equal(90, RotateKeys(2).Unit)

        Mouse(F.MenuItem20, "MouseEnter")
        F.MenuItem42.PerformClick()
        HoverKey(AlphaKeys, 1)
        F.MenuItem50.PerformClick()
        Assert.Equal(25, AlphaKeys(1).Step)
    End Sub

    <Fact>
    Public Sub Tracks_InsertAndDeleteToolsSplitAndMergeKeys()
        PathOf(20, 20, 50, 50, 80, 20)
        Mouse(F.MenuItem20, "MouseEnter")
        F.MenuItem332.PerformClick()
        Dim p As Point = HoverKey(AlphaKeys, 1)
        ' Key 1's ValueY is set to 900 before inserting, and the insert splits the track from
        ' three keys into four.
        AlphaKeys(1).ValueY = 900
        Modal(Yes)
        Click(p)
        Assert.True(Answered())
        Assert.Equal({0, 1000, 300, 1000}, AlphaKeys.Select(Function(k) k.ValueX).ToArray())
        Assert.Equal({0, 300, 300, 0}, AlphaKeys.Select(Function(k) k.ValueY).ToArray())
        Assert.Equal(1, F.KindFourState)

        ' Deleting key 2 merges it back: three keys remain, and key 1 again holds the 900 set
        ' before the insert.
        F.MenuItem34.PerformClick()
        p = HoverKey(AlphaKeys, 2)
        Modal(Yes)
        Click(p)
        Assert.True(Answered())
        Assert.Equal(3, AlphaKeys.Length)
        Assert.Equal(900, AlphaKeys(1).ValueY)
    End Sub

    <Fact>
    Public Sub Tracks_EvenSpacingSplitsEachTimeAndEvenTimingSharesThePathTime()
        PathOf(20, 20, 50, 50, 80, 20, 90, 90)
        ScaleKeys(1).ValueX = 600 : ScaleKeys(1).ValueY = 200
        Modal(Yes)
        F.MenuItem03.PerformClick()
        ' Key 0 has no time, so neighbours are pooled: each key's time is halved, then shared in fours.
        Assert.Equal({0, 450, 450, 500}, ScaleKeys.Select(Function(k) k.ValueX).ToArray())
        Assert.Equal({0, 450, 450, 500}, ScaleKeys.Select(Function(k) k.ValueY).ToArray())
        Modal(No)
        F.MenuItem01.PerformClick()
        ' With the prompt answered No, the transparency track keeps key 1's time of 1000.
        Assert.Equal(1000, AlphaKeys(1).ValueX)

        ' A fresh three-key rotation track takes the path's time spread evenly, so the last key
        ' sits at 1500 + 1500 = 3000.
        RotateKeys = New AnimationKeyframe(2) {}
        F.RotateAlwaysMenuItem.PerformClick()
        Assert.Equal({0, 1500, 1500}, RotateKeys.Select(Function(k) k.ValueX).ToArray())
        Assert.Equal(3000, RotateKeys(2).KeyTime)
    End Sub

    <Fact>
    Public Sub Tracks_CopyTimingFromAnotherTrackAndReverseAllRotations()
        PathOf(20, 20, 50, 50, 80, 20)
        RotateKeys(1).ValueX = 700 : RotateKeys(2).ValueY = 300
        Modal(Yes)
        F.MenuItem222.PerformClick()
        ' Copying timing from the rotation track gives the scale track RotateKeys(1)'s 700 at key
        ' 1 and the stop of 300 at key 2.
        Assert.Equal({0, 700, 1000}, ScaleKeys.Select(Function(k) k.ValueX).ToArray())
        Assert.Equal(300, ScaleKeys(2).ValueY)
        Assert.Equal(50, ScaleKeys(1).KeyStart)
        Modal(Yes)
        F.MenuItem282.PerformClick()
        Assert.Equal(100, AlphaKeys(1).Step)
        Assert.Equal(700, AlphaKeys(1).ValueX)

        RotateKeys(1).KeyEnd = 90 : RotateKeys(2).KeyEnd = -45
        Modal(Yes)
        F.MenuItem152.PerformClick()
        ' Reversing negates each rotation end, so 90 becomes -90 and -45 becomes 45.
        Assert.Equal({0, -90, 45}, RotateKeys.Select(Function(k) k.KeyEnd).ToArray())
        Assert.Equal(-45, RotateKeys(2).Unit)
    End Sub

    <Fact>
    Public Sub Preview_PlaysTheTrackToItsEndAndShowsTheEndNotice()
        PathOf(10, 10, 90, 90)
        ' Key 1 of every track gets 300 ms, so each play ends well within the 1.5 s pumped.
        PositionKeys(1).PositionX = 300 : ScaleKeys(1).ValueX = 300 : RotateKeys(1).ValueX = 300 : AlphaKeys(1).ValueX = 300
        ScaleKeys(1).KeyStart = 80 : RotateKeys(1).KeyEnd = 180 : AlphaKeys(1).Step = 40
        Tracker.RecalculateTimings()
        ' The end notice closes itself after 3 s or as soon as the pointer is over it.
        For Each play In {F.MenuItem22, F.MenuItem08}
            Mouse(F.MenuItem11, "MouseEnter")
            ' Shut is armed for the end notice each play raises, so both plays can finish within
            ' the pump.
            Modal(Shut)
            play.PerformClick()
            Assert.True(DisplaySettings.IsTrailVisible)
            Assert.False(F.MainMenuStrip.Enabled)
            Pump(1500)
            Assert.False(F.RefreshTimer.Enabled)
            Assert.False(DisplaySettings.IsTrailVisible)
        Next
        Assert.True(F.MainMenuStrip.Enabled)
        ' After playback the offset sits at the last point, x = 90, through the canvas mapping.
        ' The play values are key 1's end values: scale 80, angle 180, and alpha 102, which equals
        ' 40 × 255 / 100 from a Step of 40.
        Assert.Equal(F.OffsetX + 90 * F.ScaleX, DisplaySettings.OffsetX, 1)
        Assert.Equal(80.0F, DisplaySettings.PlayScale)
        Assert.Equal(180, DisplaySettings.PlayAngle)
        Assert.Equal(102, DisplaySettings.PlayAlpha)
    End Sub
End Class
