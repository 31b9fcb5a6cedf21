Option Explicit On 

Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves, sizes and sets the font of one target. A "-" keeps the current value. Position and
    ''' size change only when both of their fields are "-" or neither is; a lone "-" reads as 0
    ''' through Val.
    ''' </summary>
    Public Sub ApplyLayout(ByVal target As Object, ByVal posX As String, ByVal posY As String, ByVal sizeW As String, ByVal sizeH As String, ByVal fontName As String, ByVal fontSize As String, ByVal styleText As String)
        Dim scaledX, scaledY As Integer

        ' TempLabel1 stands for the form itself: its size fields set the client area, and every
        ' other field is ignored.
        If target.Equals(TempLabel1) Then
            If sizeW = "-" And sizeH = "-" Then
            Else
                ' Sizes are scaled and rounded by CInt, which rounds halves to even. With MaxScale
                ' 1.25, 752 x 600 becomes 940 x 750.
                scaledX = CInt(Val(sizeW) * AppState.MaxScale)
                scaledY = CInt(Val(sizeH) * AppState.MaxScale)
                Me.ClientSize = New Size(scaledX, scaledY)
            End If
            Me.Refresh()
            Exit Sub
        End If

        ' TempLabel2 only sets the remembered default font that CreateFont uses for later "-"
        ' fields. No control is changed.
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

            If IsFontSet AndAlso (fontName = "-" And fontSize = "-" And styleText = "-") Then
                .Font = DefaultFont
            End If

            ' When only some font fields are "-", CreateFont fills them from the remembered
            ' default font.
            If fontName = "-" And fontSize = "-" And styleText = "-" Then
            Else
                .font = CreateFont(fontName, fontSize, styleText, False)
            End If
        End With
    End Sub

    Private Function CreateFont(ByVal fontName As String, ByVal fontSize As String, ByVal styleText As String, ByVal remember As Boolean) As Font
        ' These statics belong to each form instance and keep their values between calls. They
        ' start from the system control font and change only when remember is True.
        Static StaticText As String = Control.DefaultFont.Name
        Static StaticScale As Single = Control.DefaultFont.Size
        Static StaticFontStyle As FontStyle = Control.DefaultFont.Style
        Static StaticFont As Font = Control.DefaultFont
        Dim style As FontStyle
        Dim newFont As Font
        Dim emSize As Single
        Dim i As Integer
        Dim ch As String

        If fontName = "-" And fontSize = "-" And styleText = "-" Then
            ' All fields "-" returns the shared remembered Font object rather than a new one.
            Return StaticFont
        End If

        ' For example, size 12 with MaxScale 1.5 and MinScale 1 gives 18.
        emSize = CSng(Val(fontSize) * AppState.MaxScale * AppState.MinScale)

        ' An empty string leaves style at 0, which is Regular. Unknown letters are ignored. "R"
        ' adds nothing, because Regular is 0.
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
        If fontSize = "-" Then
            ' The remembered size is already scaled, so it is not scaled again.
            emSize = StaticScale
        End If
        If styleText = "-" Then
            style = StaticFontStyle
        End If

        newFont = New Font(fontName, emSize, style)

        If remember Then
            StaticText = fontName
            StaticScale = emSize
            StaticFontStyle = style
            StaticFont = newFont
        End If

        Return newFont
    End Function

    Private Sub InitializeLayout()

        ' This flag only blocks re-entry while the layout is running, because it is cleared on
        ' exit.
        If IsInitialized Then Exit Sub
        IsInitialized = True
        ' These two calls must come first. The default font has to be set before any control takes
        ' "-" font fields, and the window is sized before its controls.
        ApplyLayout(TempLabel2, "-", "-", "-", "-", "MS UI Gothic", 9, "R")
        ApplyLayout(TempLabel1, "-", "-", 752, 600, "-", "-", "-")
        ApplyLayout(ComboBox3, 16, 56, 80, 32, "MS UI Gothic", 12, "R")
        ApplyLayout(WebBrowser1, 0, 216, 720, 488, "-", "-", "-")
        ApplyLayout(UrlTextBox, "-", "-", 167, 38, "メイリオ", 15, "-")
        ApplyLayout(BlogTextBox, "-", "-", 166, 34, "-", "-", "-")
        ApplyLayout(ThreadTextBox, "-", "-", 427, 572, "メイリオ", 15, "-")
        ApplyLayout(ImageCommentBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SearchIncludeTextBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SearchExcludeTextBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(DownloadSearchUpperBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(MetalConditionBox, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(DownloadSearchLowerBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(DownloadSearchWordBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(JpgMinFileSizeBox, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(FoundTextBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SearchTextBox1, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SearchTextBox2, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(MobileSearchIncludeTextBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(MetalCaptionBox, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(MapaCommentBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(EpixExcludeTextBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(EpixIncludeTextBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(PixivCaptionBox, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(Fc2CommentBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(AsuparaIncludeTextBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(AsuparaExcludeTextBox, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(Button5, 232, 32, 96, 96, "-", "-", "-")
        ApplyLayout(Button10, 344, 24, 400, 40, "-", "-", "-")
        ApplyLayout(Button11, 360, 64, 400, 32, "-", "-", "-")
        ApplyLayout(Button15, 344, 96, 224, 24, "-", "-", "-")
        ApplyLayout(Button2, 16, 96, 75, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(Button4, 16, 120, 75, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(Button7, 16, 24, 149, 16, "MS UI Gothic", 12, "R")
        ApplyLayout(Button45, 344, 120, 38, 12, "-", "-", "-")
        ApplyLayout(Button51, 344, 144, 38, 12, "-", "-", "-")
        ApplyLayout(FavoriteButton, 120, 40, 96, 32, "MS UI Gothic", 12, "R")
        ApplyLayout(CommentButton, 120, 72, 96, 32, "MS UI Gothic", 12, "R")
        ApplyLayout(ClearCacheButton, 120, 104, 96, 32, "MS UI Gothic", 11, "R")
        ApplyLayout(ClearIEHistoryButton, 120, 136, 96, 32, "MS UI Gothic", 11, "R")
        ApplyLayout(OptionButton, 720, 200, 32, 488, "-", "-", "-")
        ApplyLayout(ToomaButton, 712, 216, 40, 480, "-", "-", "-")
        ApplyLayout(ActionButton, 16, 144, 75, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(Me.EnableNicoView, 232, 136, 96, 32, "MS UI Gothic", 8.5, "R")
        ApplyLayout(PixivButton, 344, 168, 38, 12, "-", "-", "-")
        ApplyLayout(Button58, 344, 64, 15, 14, "-", "-", "-")
        ApplyLayout(SubButton11, 232, 168, 91, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(ImageEditCheckBox, 16, 168, 130, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(DownloadOperatorComboBox4, 584, 120, 142, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(DownloadOperatorComboBox1, 584, 168, 129, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(DownloadOperatorComboBox3, 584, 144, 121, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(DownloadOperatorComboBox5, 584, 96, 136, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(CheckBox1, 16, 192, 135, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(PixivOperatorComboBox4, 584, 192, 129, 20, "MS UI Gothic", 12, "R")
        ApplyLayout(CheckBox2, 232, 192, 110, 20, "MS UI Gothic", 12, "R")

        IsInitialized = False
    End Sub
End Class
