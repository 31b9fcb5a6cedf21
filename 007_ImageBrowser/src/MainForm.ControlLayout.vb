' Lays out the form and its controls from a fixed table of coordinates and fonts, scaling every
' position and size by AppState.MaxScale. InitializeLayout calls ApplyLayout once per control, and
' ApplyLayout passes any font fields on to CreateFont. Two sentinel targets change this path:
' TempLabel1 resizes the form's client area, and TempLabel2 builds the default font and makes
' CreateFont remember it. The TempLabel2 call must therefore come before any call that leaves a
' font field as "-". CreateFont keeps the remembered name, size and style in Static locals that
' persist between calls.
Option Explicit On 

Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A value of "-" means "leave unchanged", but only when both values of a pair are "-". If just
    ''' one is "-", Val turns it into 0. For example, sizes "80" and "32" with MaxScale 1.5 give
    ''' 120×48.
    ''' </summary>
    Public Sub ApplyLayout(ByVal target As Object, ByVal posX As String, ByVal posY As String, ByVal sizeW As String, ByVal sizeH As String, ByVal fontName As String, ByVal fontSize As String, ByVal styleText As String)
        Dim scaledX, scaledY As Integer

        ' TempLabel1 is never laid out itself. Its size pair sets the form's ClientSize, and the
        ' call ends there, ignoring position and font.
        If target.Equals(TempLabel1) Then
            If sizeW = "-" And sizeH = "-" Then
            Else
                scaledX = CInt(Val(sizeW) * AppState.MaxScale)
                scaledY = CInt(Val(sizeH) * AppState.MaxScale)
                Me.ClientSize = New Size(scaledX, scaledY)
            End If
            Me.Refresh()
            Exit Sub
        End If

        ' TempLabel2 only builds DefaultFont with remember set. Later "-" font fields then fall
        ' back to this font's name, size and style.
        If target.Equals(TempLabel2) Then
            DefaultFont = CreateFont(fontName, fontSize, styleText, True)
            Exit Sub
        End If

        With target
            If posX = "-" And posY = "-" Then
            Else
                scaledX = CInt(Val(posX) * AppState.MaxScale)
                scaledY = CInt(Val(posY) * AppState.MaxScale)
                .Location = New Point(scaledX, scaledY)
            End If

            If sizeW = "-" And sizeH = "-" Then
            Else
                scaledX = CInt(Val(sizeW) * AppState.MaxScale)
                scaledY = CInt(Val(sizeH) * AppState.MaxScale)
                .Size = New Point(scaledX, scaledY)
            End If

            ' When IsFontSet is on and no font field is given, the control takes DefaultFont
            ' instead of keeping its current font.
            If IsFontSet AndAlso (fontName = "-" And fontSize = "-" And styleText = "-") Then
                .Font = DefaultFont
            End If

            ' If any font field is given, a new Font is built without changing the remembered
            ' values.
            If fontName = "-" And fontSize = "-" And styleText = "-" Then
            Else
                .font = CreateFont(fontName, fontSize, styleText, False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The Static locals belong to each form instance and start from Control.DefaultFont. They
    ''' change only when remember is True.
    ''' </summary>
    Private Function CreateFont(ByVal fontName As String, ByVal fontSize As String, ByVal styleText As String, ByVal remember As Boolean) As Font
        Static StaticText As String = Control.DefaultFont.Name
        Static StaticScale As Single = Control.DefaultFont.Size
        Static StaticFontStyle As FontStyle = Control.DefaultFont.Style
        Static StaticFont As Font = Control.DefaultFont
        Dim style As FontStyle
        Dim newFont As Font
        Dim emSize As Single
        Dim i As Integer
        Dim ch As String

        ' When all three fields are "-", the remembered Font object itself is returned rather than
        ' a newly built one.
        If fontName = "-" And fontSize = "-" And styleText = "-" Then
            Return StaticFont
        End If

        ' The size is scaled by both factors. For example, "12" with MaxScale 1.5 and MinScale 1
        ' gives 18. A "-" size parses as 0 here but is replaced below.
        emSize = CSng(Val(fontSize) * AppState.MaxScale * AppState.MinScale)

        ' Each of the letters R, B, I, U and S adds a style flag, and any other character,
        ' including "-", is ignored. FontStyle.Regular is zero, so "R" adds nothing, while "BI"
        ' yields bold italic.
        For i = 1 To Len(styleText)
            ch = Mid(styleText, i, 1)
            If ch = "R" Then
                style = style Or FontStyle.Regular
            End If
            If ch = "B" Then
                style = style Or FontStyle.Bold
            End If
            If ch = "I" Then
                style = style Or FontStyle.Italic
            End If
            If ch = "U" Then
                style = style Or FontStyle.Underline
            End If
            If ch = "S" Then
                style = style Or FontStyle.Strikeout
            End If
        Next

        If fontName = "-" Then
            fontName = StaticText
        End If
        ' The remembered size was already scaled when it was stored, so it is used as is and not
        ' multiplied again.
        If fontSize = "-" Then
            emSize = StaticScale
        End If
        If styleText = "-" Then
            style = StaticFontStyle
        End If

        newFont = New Font(fontName, emSize, style)

        ' Only remembered calls update all four statics together, so name, size, style and font
        ' stay consistent with each other.
        If remember Then
            StaticText = fontName
            StaticScale = emSize
            StaticFontStyle = style
            StaticFont = newFont
        End If

        Return newFont
    End Function

    ''' <summary>
    ''' IsInitialized is set for the duration and cleared at the end. It therefore blocks only
    ''' reentrant calls made while the layout is being applied, not later calls.
    ''' </summary>
    Private Sub InitializeLayout()

        If IsInitialized Then Exit Sub
        IsInitialized = True
        ' Numeric arguments are converted implicitly to strings and read back by Val in
        ' ApplyLayout. This call must stay first so the remembered font exists before later "-"
        ' fields rely on it.
        ApplyLayout(TempLabel2, "-", "-", "-", "-", "MS UI Gothic", 9, "R")
        ' Sets the client area to 752×600 before scaling.
        ApplyLayout(TempLabel1, "-", "-", 752, 600, "-", "-", "-")
        ApplyLayout(TrayOpenButton, 16, 56, 80, 32, "MS UI Gothic", 12, "R")
        ApplyLayout(AllPictureBox, 0, 216, 720, 488, "-", "-", "-")
        ' Style "-" here takes the remembered style, which is Regular from the TempLabel2 call.
        ApplyLayout(DummyContextMenu, "-", "-", 167, 38, "メイリオ", 15, "-")
        ' Menu items and separators receive only a size. With every font field "-", they keep
        ' their font unless IsFontSet is on.
        ApplyLayout(NoneMenuItem, "-", "-", 166, 34, "-", "-", "-")
        ApplyLayout(MainContextMenu, "-", "-", 427, 572, "メイリオ", 15, "-")
        ApplyLayout(FolderNameMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ShowFileNameMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ViewInViewerMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(InvertSelectionMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(FourthSeparator, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(ExcludeExactMatchMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(KeepDuplicatesMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(FirstSeparator, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(SelectImageFolderMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(CompareImageFolderMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SelectSameFileNameMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SelectSameContentMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SecondSeparator, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(CopyImageToDesktopMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ExcludeImageMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SendImageToTrashMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ThirdSeparator, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(CopySelectedToDesktopMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ExcludeAllSelectedMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(TrashAllSelectedMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(CgPictureBox, 232, 32, 96, 96, "-", "-", "-")
        ApplyLayout(FolderLabel, 344, 24, 400, 40, "-", "-", "-")
        ApplyLayout(FileNameLabel, 360, 64, 400, 32, "-", "-", "-")
        ApplyLayout(SizeLabel, 344, 96, 224, 24, "-", "-", "-")
        ApplyLayout(SelectAllCheckBox, 16, 96, 75, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(DeselectAllCheckBox, 16, 120, 75, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(SelectedCountLabel, 16, 24, 149, 16, "MS UI Gothic", 12, "R")
        ApplyLayout(CreatedTimeLabel, 344, 120, 38, 12, "-", "-", "-")
        ApplyLayout(UpdatedTimeLabel, 344, 144, 38, 12, "-", "-", "-")
        ApplyLayout(LoadListButton, 120, 40, 96, 32, "MS UI Gothic", 12, "R")
        ApplyLayout(SaveListButton, 120, 72, 96, 32, "MS UI Gothic", 12, "R")
        ApplyLayout(LoadFolderButton, 120, 104, 96, 32, "MS UI Gothic", 11, "R")
        ApplyLayout(LoadFileButton, 120, 136, 96, 32, "MS UI Gothic", 11, "R")
        ApplyLayout(VerticalScrollBar, 720, 200, 32, 488, "-", "-", "-")
        ApplyLayout(VerticalBarPictureBox, 712, 216, 40, 480, "-", "-", "-")
        ApplyLayout(InvertAllCheckBox, 16, 144, 75, 20, "MS UI Gothic", 12, "R")
        ' Values that are not whole numbers, such as 8.5, pass through the same string conversion
        ' and Val parsing as the integers.
        ApplyLayout(Me.DeleteButton, 232, 136, 96, 32, "MS UI Gothic", 8.5, "R")
        ApplyLayout(RatingLabel, 344, 168, 38, 12, "-", "-", "-")
        ApplyLayout(ShowDummySelectedCheckBox, 344, 64, 15, 14, "-", "-", "-")
        ApplyLayout(DeleteLockCheckBox, 232, 168, 91, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(ShowOnMoveCheckBox, 16, 168, 130, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(ShowFileSizeCheckBox, 584, 120, 142, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(ShowImageSizeCheckBox, 584, 168, 129, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(ShowRatingCheckBox, 584, 144, 121, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(ExcludeDuplicatesCheckBox, 584, 96, 136, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(MultiDisplayCheckBox, 16, 192, 135, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(ShowOriginalSizeCheckBox, 584, 192, 129, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(LaunchViewerCheckBox, 232, 192, 110, 20, "MS UI Gothic", 12, "R")

        ' Clearing the flag lets InitializeLayout run again after this pass completes.
        IsInitialized = False
    End Sub
End Class
