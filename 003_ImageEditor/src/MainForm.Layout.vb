' Places the form's controls from fixed pixel values. A parameterless ApplyControlLayout walks a
' hard-coded list and hands each control, four position and size values and three font values to
' an eight-argument ApplyControlLayout overload. The _isBusy field is shared across the partial
' class and stops a second pass from starting while one is running. The numbers describe an 800 by
' 600 control at the top left, a row of buttons under it at y 616, a column of controls from x 832
' to its right, and tab pages sized to fit a 176 by 176 tab control.
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Every value it applies is a literal in the calls below, so changing the layout means editing
    ''' these numbers. The calls run top to bottom in one pass, and none uses the result of another.
    ''' </summary>
    Private Sub ApplyControlLayout()
        ' A call made while a pass is in progress returns here at once instead of starting a
        ' nested pass. Such a call could come from an event handler set off by the layout changes
        ' themselves.
        If _isBusy Then Return
        ' The flag is set before any control is touched and cleared only after the last call.
        ' Nothing here catches exceptions, so if an overload call throws, the flag stays True and
        ' every later call returns at the guard.
        _isBusy = True
        ' Only the last three arguments carry values here. The literal 9 is an Integer, while the
        ' other font sizes use the Single suffix 9!.
        ApplyControlLayout(_debugLabel, "-", "-", "-", "-", "MS UI Gothic", 9, "R")
        ' The first two position slots get "-", and the next two get 996 and 649 as strings made
        ' with CStr rather than the Integer literals passed elsewhere.
        ApplyControlLayout(_sizeLabel, "-", "-", CStr(996), CStr(649), "-", "-", "-")
        ' This control spans x 8 to 808 and y 8 to 608. The button row below starts at y 616,
        ' leaving an 8 pixel gap, and the right column starts at x 832.
        ApplyControlLayout(PreviewPictureBox, 8, 8, 800, 600, "-", "-", "-")
        ' The row at y 616 is contiguous when read by x: ActionButton8 covers 232 to 264,
        ' ActionButton3 264 to 336, this button 336 to 408 and ActionButton2 408 to 480. Widening
        ' one of them means shifting those to its right.
        ApplyControlLayout(ActionButton1, 336, 616, 72, 32, "-", "-", "-")
        ApplyControlLayout(ActionButton2, 408, 616, 72, 32, "-", "-", "-")
        ApplyControlLayout(ActionButton3, 264, 616, 72, 32, "-", "-", "-")
        ApplyControlLayout(InfoLabel1, 8, 616, 34, 12, "MS UI Gothic", 9!, "R")
        ' Right-column controls mostly use x 832 and width 144, so they end at x 976. This button
        ' and ActionButton5 start 40 pixels apart, at 184 and 224, which is a 32 pixel button plus
        ' an 8 pixel gap.
        ApplyControlLayout(ActionButton4, 832, 184, 144, 32, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton5, 832, 224, 144, 32, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton6, 832, 16, 144, 32, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton7, 832, 56, 144, 32, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton8, 232, 616, 32, 32, "-", "-", "-")
        ApplyControlLayout(OptionComboBox1, 8, 94, 152, 23, "MS UI Gothic", 11!, "R")
        ApplyControlLayout(OptionComboBox2, 832, 136, 144, 23, "MS UI Gothic", 11!, "R")
        ApplyControlLayout(InfoLabel2, 632, 624, 136, 48, "-", "-", "-")
        ApplyControlLayout(ActionButton9, 88, 8, 72, 24, "-", "-", "-")
        ApplyControlLayout(ActionButton10, 984, 592, 80, 32, "-", "-", "-")
        ApplyControlLayout(ActionButton11, 912, 488, 64, 24, "MS UI Gothic", 9!, "R")
        ' HoverLabel1, HoverLabel2, HoverLabel3 and MainTabControl all use x 816 and width 176.
        ' They are stacked at y 8, 176, 480 and 296.
        ApplyControlLayout(HoverLabel1, 816, 8, 176, 160, "-", "-", "-")
        ApplyControlLayout(HoverLabel2, 816, 176, 176, 120, "-", "-", "-")
        ApplyControlLayout(InfoLabel3, 656, 304, 144, 120, "-", "-", "-")
        ApplyControlLayout(ValueScrollBar1, 832, 584, 144, 24, "-", "-", "-")
        ApplyControlLayout(ActionButton12, 8, 48, 152, 32, "-", "-", "-")
        ApplyControlLayout(ActionButton13, 8, 72, 72, 24, "-", "-", "-")
        ApplyControlLayout(ActionButton14, 88, 104, 72, 24, "-", "-", "-")
        ApplyControlLayout(ActionButton15, 8, 104, 72, 24, "-", "-", "-")
        ApplyControlLayout(ActionButton16, 8, 8, 152, 32, "-", "-", "-")
        ApplyControlLayout(ActionButton17, 832, 520, 64, 24, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton18, 832, 552, 64, 24, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton19, 912, 552, 64, 24, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ClickLabel1, 128, 16, 16, 16, "-", "-", "-")
        ApplyControlLayout(ActionButton20, 8, 8, 72, 24, "-", "-", "-")
        ApplyControlLayout(ActionButton21, 904, 96, 72, 32, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton22, 832, 96, 64, 32, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton23, 8, 40, 72, 24, "-", "-", "-")
        ApplyControlLayout(ActionButton27, 928, 264, 24, 24, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton28, 952, 264, 24, 24, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ClickLabel3, 8, 162, 48, 16, "-", "-", "-")
        ApplyControlLayout(ClickLabel4, 8, 105, 48, 16, "-", "-", "-")
        ApplyControlLayout(LabelTwo, 8, 218, 48, 17, "-", "-", "-")
        ApplyControlLayout(ClickLabel2, 8, 48, 48, 16, "-", "-", "-")
        ApplyControlLayout(LabelSix, 8, 8, 56, 16, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(LabelSeven, 72, 8, 72, 17, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ButtonThree, 8, 8, 72, 24, "-", "-", "-")
        ApplyControlLayout(ScrollBarEight, 40, 72, 112, 18, "-", "-", "-")
        ApplyControlLayout(ScrollBarSeven, 40, 96, 112, 16, "-", "-", "-")
        ApplyControlLayout(ButtonFour, 88, 8, 72, 24, "-", "-", "-")
        ApplyControlLayout(ButtonSeven, 8, 88, 144, 32, "-", "-", "-")
        ApplyControlLayout(ButtonFive, 8, 48, 144, 32, "-", "-", "-")
        ApplyControlLayout(ButtonSix, 8, 8, 144, 32, "-", "-", "-")
        ApplyControlLayout(ButtonOne, 912, 520, 64, 24, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ButtonTwo, 832, 488, 64, 24, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ButtonEight, 8, 40, 72, 24, "-", "-", "-")
        ApplyControlLayout(ButtonNine, 88, 40, 72, 24, "-", "-", "-")
        ApplyControlLayout(ButtonTwelve, 16, 88, 136, 32, "-", "-", "-")
        ApplyControlLayout(ButtonEleven, 16, 48, 136, 32, "-", "-", "-")
        ApplyControlLayout(ButtonTen, 16, 8, 136, 32, "-", "-", "-")
        ApplyControlLayout(LabelSeventeen, 832, 624, 144, 20, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ButtonFifteen, 88, 72, 72, 24, "-", "-", "-")
        ApplyControlLayout(HoverLabel3, 816, 480, 176, 168, "-", "-", "-")
        ApplyControlLayout(InfoLabel4, 856, 608, 73, 12, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(InfoLabel5, 824, 8, 160, 48, "-", "-", "-")
        ApplyControlLayout(InfoLabel6, 232, 616, 576, 12, "MS UI Gothic", 9!, "R")
        ' Each tab page passed below is placed at 4, 40 with size 168 by 132, so it ends at 172 in
        ' both directions, inside this 176 by 176 control.
        ApplyControlLayout(MainTabControl, 816, 296, 176, 176, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(FirstTabPage, 4, 40, 168, 132, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(LabelSixteen, 120, 8, 32, 32, "-", "-", "-")
        ApplyControlLayout(InfoLabel7, 0, 8, 48, 40, "-", "-", "-")
        ApplyControlLayout(SecondTabPage, 4, 40, 168, 132, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ButtonFourteen, 88, 40, 72, 24, "-", "-", "-")
        ApplyControlLayout(LabelThirteen, 128, 0, 32, 24, "-", "-", "-")
        ApplyControlLayout(TabPageOne, 4, 40, 168, 132, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(LabelTen, 40, 112, 117, 12, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(LabelEight, 8, 96, 32, 16, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(LabelNine, 8, 72, 32, 16, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(FourthTabPage, 4, 40, 168, 132, "MS UI Gothic", 9!, "R")
        ' Each label and scroll bar pair shares a y value. The 16 pixel wide label at x 56 ends
        ' where the 72 pixel bar at x 72 begins, and rows at 145, 161 and 177 are one 16 pixel
        ' height apart.
        ApplyControlLayout(InfoLabel13, 56, 177, 16, 16, "-", "-", "-")
        ApplyControlLayout(InfoLabel14, 56, 161, 16, 16, "-", "-", "-")
        ApplyControlLayout(ValueScrollBar5, 72, 177, 72, 16, "-", "-", "-")
        ApplyControlLayout(ValueScrollBar6, 72, 161, 72, 16, "-", "-", "-")
        ApplyControlLayout(InfoLabel15, 56, 145, 16, 16, "-", "-", "-")
        ApplyControlLayout(ValueScrollBar7, 72, 145, 72, 16, "-", "-", "-")
        ApplyControlLayout(InfoLabel16, 56, 118, 16, 16, "-", "-", "-")
        ApplyControlLayout(InfoLabel17, 56, 102, 16, 16, "-", "-", "-")
        ApplyControlLayout(ScrollBarOne, 72, 118, 72, 16, "-", "-", "-")
        ApplyControlLayout(ScrollBarTwo, 72, 102, 72, 16, "-", "-", "-")
        ApplyControlLayout(LabelOne, 56, 86, 16, 16, "-", "-", "-")
        ApplyControlLayout(ScrollBarThree, 72, 86, 72, 16, "-", "-", "-")
        ApplyControlLayout(LabelThree, 56, 234, 16, 17, "-", "-", "-")
        ApplyControlLayout(LabelFour, 56, 218, 16, 17, "-", "-", "-")
        ApplyControlLayout(ScrollBarFour, 72, 232, 72, 17, "-", "-", "-")
        ApplyControlLayout(ScrollBarFive, 72, 218, 72, 17, "-", "-", "-")
        ApplyControlLayout(LabelFive, 56, 200, 16, 17, "-", "-", "-")
        ApplyControlLayout(ScrollBarSix, 72, 202, 72, 17, "-", "-", "-")
        ApplyControlLayout(InfoLabel10, 56, 64, 16, 16, "-", "-", "-")
        ApplyControlLayout(InfoLabel11, 56, 48, 16, 16, "-", "-", "-")
        ApplyControlLayout(ValueScrollBar2, 72, 64, 72, 16, "-", "-", "-")
        ApplyControlLayout(ValueScrollBar3, 72, 48, 72, 16, "-", "-", "-")
        ApplyControlLayout(InfoLabel12, 56, 32, 16, 16, "-", "-", "-")
        ApplyControlLayout(ValueScrollBar4, 72, 32, 72, 16, "-", "-", "-")
        ApplyControlLayout(LabelFifteen, 64, 0, 48, 40, "-", "-", "-")
        ApplyControlLayout(TabPageTwo, 4, 40, 168, 132, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(LabelFourteen, 8, 8, 48, 40, "-", "-", "-")
        ApplyControlLayout(TabPageThree, 4, 40, 168, 132, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(LabelTwelve, 8, 0, 48, 40, "-", "-", "-")
        ApplyControlLayout(ThirdTabPage, 4, 40, 168, 132, "MS UI Gothic", 9!, "R")
        ApplyControlLayout(ActionButton25, 16, 88, 136, 32, "-", "-", "-")
        ApplyControlLayout(ActionButton26, 16, 48, 136, 32, "-", "-", "-")
        ApplyControlLayout(ActionButton24, 16, 8, 136, 32, "-", "-", "-")
        ApplyControlLayout(InfoLabel8, 832, 264, 96, 24, "MS UI Gothic", 9!, "R")
        ' At 830, 262 with size 148 by 28, this label reaches x 978 and y 290. That is two pixels
        ' beyond each edge of the box formed by InfoLabel8 (832 to 928) and ActionButton27 and
        ' ActionButton28 (928 to 976) at y 264 to 288.
        ApplyControlLayout(InfoLabel9, 830, 262, 148, 28, "-", "-", "-")
        ApplyControlLayout(ButtonThirteen, 808, 256, 40, 40, "-", "-", "-")
        ApplyControlLayout(LabelEleven, 8, 632, 49, 12, "MS UI Gothic", 9!, "R")
        ' Cleared only on normal completion, so the next call gets past the guard at the top.
        _isBusy = False
    End Sub
End Class
