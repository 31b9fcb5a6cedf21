' Builds viewer fonts from three text specs, where "-" keeps the remembered name, size or style.
' The remembered values are Static locals, so they start from the control default font and persist
' across calls. A call with remember True updates them for later calls. RefreshFont only reruns
' ApplyControlLayout.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Function CreateFont(ByVal fontName As String, ByVal fontSize As String, ByVal fontStyle As String, ByVal remember As Boolean) As System.Drawing.Font
        'ビューワ用フォント作成

        '標準フォント
        Static fnam As String = Windows.Forms.Control.DefaultFont.Name
        Static fsiz As Single = Windows.Forms.Control.DefaultFont.Size
        Static fstl As Drawing.FontStyle = Windows.Forms.Control.DefaultFont.Style
        Static fdef As System.Drawing.Font = Windows.Forms.Control.DefaultFont

        '全て標準なら標準フォントへ
        If fontName = "-" And fontSize = "-" And fontStyle = "-" Then Return fdef

        '実際に使用するポイント数
        Dim at As Single = Val(fontSize) * ScaleFactor * FontScale

        ' Each letter of R, B, I, U or S adds its style, and any other letter is ignored.
        Dim st As Drawing.FontStyle
        For i As Integer = 1 To Len(fontStyle)
            Dim ch As String = Mid(fontStyle, i, 1)
            If ch = "R" Then st = st Or Drawing.FontStyle.Regular
            If ch = "B" Then st = st Or Drawing.FontStyle.Bold
            If ch = "I" Then st = st Or Drawing.FontStyle.Italic
            If ch = "U" Then st = st Or Drawing.FontStyle.Underline
            If ch = "S" Then st = st Or Drawing.FontStyle.Strikeout
        Next

        '省略指定時は記憶したものを使う
        If fontName = "-" Then fontName = fnam
        ' The remembered size was stored after scaling, so it is not scaled again. For example,
        ' "10" with ScaleFactor 1.5 and FontScale 1 stored 15.
        If fontSize = "-" Then at = fsiz
        If fontStyle = "-" Then st = fstl

        'フォント作成
        Dim newFont As Object = New Font(fontName, at, st)

        'フォント記録
        If remember Then
            ' From here on, "-" in any spec resolves to this font's values.
            fnam = fontName
            fsiz = at
            fstl = st
            fdef = CType(newFont, Font)
        End If

        Return CType(newFont, Font)
    End Function

    Private Sub RefreshFont()
        ApplyControlLayout()
    End Sub

End Class
