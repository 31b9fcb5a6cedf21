' Lays out the options form in code. ApplyLayout resets a column count, sizes the form through
' ApplyLayoutSize, and then places and styles its captions, check lists, option controls, scroll
' bars, panels, text box and picture through a fixed series of ApplyControlLayout calls. A flag
' shared by these steps stops the layout from being re-entered while it is running. The partial
' class also declares four integer-backed enumerations for control state, panel style, text
' alignment and border mode.
Partial Public Class OptionsForm2
    Inherits Form

#Region "列挙体"

    Private Sub ApplyLayout()

        ' Guard against re-entry: if something set off during layout calls ApplyLayout again, the
        ' nested call returns at once instead of starting the pass over.
        If _isLayouting Then Exit Sub
        _isLayouting = True

        '初期化
        _gridColumns = 1
        ' _gridColumns is reset to 1 before this call, so ApplyLayoutSize always sees that value.
        ApplyLayoutSize()

        '各部品の初期設定

        ApplyControlLayout(_fontLabel, "-", "-", "-", "-", "MS UI Gothic", 9, "R")
        ApplyControlLayout(_footerLabel, "-", "-", 912, 593, "-", "-", "-")
        ApplyControlLayout(FirstCheckList, 16, 40, 360, 158, "ＭＳ 明朝", 15, "R")
        ApplyControlLayout(FirstCaption, 16, 8, 38, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SecondCheckList, 16, 240, 200, 158, "ＭＳ 明朝", 15, "R")
        ApplyControlLayout(SecondCaption, 16, 208, 49, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(ThirdCaption, 232, 208, 69, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(ThirdCheckList, 232, 240, 144, 158, "ＭＳ 明朝", 12, "B")
        ApplyControlLayout(FourthCheckList, 393, 40, 208, 158, "MS UI Gothic", 15, "R")
        ApplyControlLayout(FifthCheckList, 392, 240, 208, 158, "MS UI Gothic", 15, "R")
        ApplyControlLayout(FourthCaption, 400, 8, 75, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(FifthCaption, 400, 208, 75, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SixthCaption, 615, 8, 89, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SixthCheckList, 615, 40, 272, 158, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SeventhCaption, 616, 208, 89, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SeventhCheckList, 615, 240, 272, 158, "MS UI Gothic", 15, "R")
        ApplyControlLayout(EighthCaption, 369, 8, 24, 24, "MS UI Gothic", 9, "R")
        ApplyControlLayout(MainPanel, 0, 0, 912, 592, "-", "-", "-")
        ' The six option controls below use small coordinates that fit inside the 256 by 120 given
        ' here. For example, SixteenthOptionCheck ends at 112 + 134 = 246 across and 88 + 23 = 111
        ' down.
        ApplyControlLayout(OptionGroup, 642, 410, 256, 120, "MS UI Gothic", 15, "R")

        ' This is the only call with a fractional font size, 14.25. All the other sized calls use
        ' whole numbers.
        ApplyControlLayout(SixteenthOptionCheck, 112, 88, 134, 23, "MS UI Gothic", 14.25, "R")
        ApplyControlLayout(SeventhOptionRadio, 8, 88, 86, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(FifthOptionRadio, 112, 56, 127, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(FourthOptionRadio, 112, 24, 127, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(ThirdOptionRadio, 8, 24, 87, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(SixthOptionRadio, 8, 56, 96, 24, "MS UI Gothic", 15, "-")

        ' The two checks below fit in the 248 by 64 given here: 112 + 74 = 186 across, and they
        ' sit at top 0 with height 24.
        ApplyControlLayout(SecondPanel, 642, 530, 248, 64, "-", "-", "-")
        ApplyControlLayout(ThirteenthOptionCheck, 112, 0, 74, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(FourteenthOptionCheck, 8, 0, 68, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(TwelfthOptionCheck, 24, 520, 154, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(SeventeenthCaption, 416, 561, 216, 32, "-", "-", "-")
        ApplyControlLayout(SecondHorizontalScrollBar, 232, 520, 96, 24, "-", "-", "-")
        ApplyControlLayout(FifteenthCaption, 192, 520, 39, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SixteenthCaption, 328, 520, 39, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(EleventhOptionCheck, 384, 520, 68, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(FourteenthCaption, 896, 560, 24, 24, "MS UI Gothic", 9, "R")
        ApplyControlLayout(ThirteenthCaption, 880, 8, 24, 24, "MS UI Gothic", 9, "R")
        ApplyControlLayout(HorizontalScrollBar, 232, 488, 96, 24, "-", "-", "-")

        ApplyControlLayout(VerticalScrollBar, 865, 176, 16, 56, "-", "-", "-")
        ApplyControlLayout(NinthOptionCheck, 288, 456, 68, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(TenthOptionCheck, 616, 184, 246, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SecondOptionRadio, 496, 520, 138, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(EighthOptionCheck, 384, 488, 88, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SeventhOptionCheck, 384, 456, 88, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SixthOptionCheck, 192, 456, 88, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(FirstOptionRadio, 496, 488, 138, 24, "MS UI Gothic", 15, "-")
        ApplyControlLayout(FifthOptionCheck, 496, 456, 108, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(FourthOptionCheck, 496, 424, 108, 24, "MS UI Gothic", 15, "R")

        ApplyControlLayout(ThirdOptionCheck, 384, 424, 102, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(SecondOptionCheck, 288, 424, 88, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(EleventhCaption, 192, 488, 45, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(FirstOptionCheck, 192, 424, 88, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(TenthCaption, 328, 488, 45, 20, "MS UI Gothic", 15, "R")

        ApplyControlLayout(ActionButton, 16, 456, 136, 48, "MS UI Gothic", 12, "R")
        ApplyControlLayout(NinthCaption, 8, 424, 165, 20, "MS UI Gothic", 15, "R")
        ApplyControlLayout(InputTextBox, 184, 416, 448, 136, "MS UI Gothic", 9, "R")
        ApplyControlLayout(Picture, 16, 410, 168, 168, "-", "-", "-")

        ApplyControlLayout(FifteenthOptionCheck, 160, 8, 196, 24, "MS UI Gothic", 15, "R")
        ApplyControlLayout(TwelfthCaption, 8, 560, 632, 32, "-", "-", "-")
        ApplyControlLayout(SelectionCombo, 0, 24, 240, 20, "MS UI Gothic", 13, "-")

        ' This is reached only when every call above returns normally. It lets the next
        ' ApplyLayout call run.
        _isLayouting = False

    End Sub

    ''' <summary>
    ''' The values run from 0 to 7 with no gaps, so a plain Integer in that range converts directly
    ''' to a member.
    ''' </summary>
    Public Enum ControlState As Integer

        Idle = 0
        Hover = 1
        Pressed = 2
        Focused = 3
        Disabled = 4
        Selected = 5
        Reserved = 6
        Active = 7

    End Enum

    ''' <summary>
    ''' Raised is also a member of BorderMode. Because both enums are nested in this class, code
    ''' that uses it must qualify it with the enum name.
    ''' </summary>
    Public Enum PanelStyle As Integer

        Plain = 0
        Raised = 1
        Sunken = 2
        Reserved = 3
        Flat = 4
        Outlined = 5
        Tinted = 6
        Shadowed = 7

    End Enum

    ''' <summary>
    ''' Horizontal choices (0 to 3) and vertical choices (4 to 6) share this one enum, so a single
    ''' value can hold only one axis.
    ''' </summary>
    Public Enum TextAlignment As Integer

        Leading = 0
        Center = 1
        Trailing = 2
        Justified = 3
        Top = 4
        Middle = 5
        Bottom = 6

    End Enum

    Public Enum BorderMode As Integer

        None = 0
        ''' <summary>
        ''' Single and Double are Visual Basic keywords, so the brackets are needed to use them as
        ''' member names.
        ''' </summary>
        [Single] = 1
        [Double] = 2
        Dashed = 3
        Dotted = 4
        Rounded = 5
        Raised = 6

    End Enum

#End Region

End Class
