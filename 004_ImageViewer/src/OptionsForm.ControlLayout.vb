' Applies positions, sizes and fonts given as strings to the form and its controls, scaling each
' number by _scaleFactor, and maps the display-mode combo to a border width. ApplyControlLayout
' sends the client-size and font labels to special handling and passes font fields to BuildFont.
' BuildFont's static defaults persist between calls, so a font-label call changes what later "-"
' font fields fall back to.
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form
#Region "[Declarations]"
#End Region
    ''' <summary>
    ''' Расположение, размер и шрифт элемента
    ''' </summary>
    Public Sub ApplyControlLayout(ByVal target As Object, ByVal posX As String, ByVal posY As String, ByVal sizeW As String,
            ByVal sizeH As String, ByVal fontName As String, ByVal fontSize As String, ByVal fontStyle As String)
        Dim x, y As Integer
        Dim newFont As Font
        Dim newSize As Size
        ' The client-size label is not moved; its width and height resize the form itself, and the
        ' form is redrawn even when both are "-".
        If target.Equals(Me._clientSizeLabel) Then
            If Not (sizeW = "-" And sizeH = "-") Then
                x = Val(sizeW) * _scaleFactor
                y = Val(sizeH) * _scaleFactor
                newSize = New Size(x, y)
                Me.ClientSize = newSize
            End If
            Me.Refresh()
            Exit Sub
        End If
        ' default
        If target.Equals(Me._fontLabel) Then
            ' Passing save as True makes the resolved font the default that later calls fall back
            ' on.
            newFont = BuildFont(fontName, fontSize, fontStyle, True)
            Exit Sub
        End If

        With target
            ' Location
            If posX = "-" And posY = "-" Then GoTo NewSize

            ' The scaled Val result is converted to Integer, so "10" with a scale of 1.5 gives 15.
            x = Val(posX) * _scaleFactor
            y = Val(posY) * _scaleFactor
            .Location = New Point(x, y)
            ' Size
NewSize:
            If sizeW = "-" And sizeH = "-" Then GoTo NewFont

            x = Val(sizeW) * _scaleFactor
            y = Val(sizeH) * _scaleFactor
            .Size = New Point(x, y)
            ' Font
NewFont:
            If fontName = "-" And fontSize = "-" And fontStyle = "-" Then Exit Sub

            .font = BuildFont(fontName, fontSize, fontStyle, False)
        End With

    End Sub
    ''' <summary>
    ''' Шрифт
    ''' </summary>
    Private Function BuildFont(
            ByVal fontName As String,
            ByVal fontSize As String,
            ByVal styleCodes As String,
            ByVal save As Boolean) As Font
        ' These static locals are set from DefaultFont once and keep their values between calls.
        Static _defaultFontName As String = DefaultFont.Name
        Static _defaultFontSize As Single = DefaultFont.Size
        Static _defaultFontStyle As FontStyle = DefaultFont.Style
        Static _defaultFont As Font = DefaultFont

        If fontName = "-" And fontSize = "-" And styleCodes = "-" Then Return _defaultFont

        ' For example, "10" with _scaleFactor 2 and LabelScale 1 gives a size of 20.
        Dim size As Single = Val(fontSize) * _scaleFactor * ViewerState.LabelScale
        Dim styles As FontStyle
        ' Each letter adds its style, so "BI" gives bold italic, and any other character is
        ' ignored.
        For i As Integer = 1 To Len(styleCodes)
            Dim code As String = Mid(styleCodes, i, 1)
            If code = "R" Then styles = styles Or FontStyle.Regular
            If code = "B" Then styles = styles Or FontStyle.Bold
            If code = "I" Then styles = styles Or FontStyle.Italic
            If code = "U" Then styles = styles Or FontStyle.Underline
            If code = "S" Then styles = styles Or FontStyle.Strikeout
        Next
        ' Each field that is "-" falls back to its own stored default.
        If fontName = "-" Then
            fontName = _defaultFontName
        End If
        If fontSize = "-" Then
            size = _defaultFontSize
        End If
        If styleCodes = "-" Then
            styles = _defaultFontStyle
        End If

        Dim f As New Font(fontName, size, styles)
        If save Then
            _defaultFontName = fontName
            _defaultFontSize = size
            _defaultFontStyle = styles
            _defaultFont = f
        End If
        Return f
    End Function
    ''' <summary>
    ''' Изменение режима отображения
    ''' </summary>
    Private Sub OnModeSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayModeCombo.SelectedIndexChanged
        If _ignoreEvents Then Exit Sub
        ViewerState.IsBusy = False
        ' Indexes 0 to 2 become border widths 0 to 2; any other index, such as -1 when nothing is
        ' selected, leaves the width unchanged and skips the refresh.
        Select Case DisplayModeCombo.SelectedIndex
            Case 0
                ViewerState.BorderWidth = 0
            Case 1
                ViewerState.BorderWidth = 1
            Case 2
                ViewerState.BorderWidth = 2
            Case Else
                Exit Sub
        End Select
        ViewerState.ViewerWindowInstance.RefreshView()
    End Sub

End Class
