''' <summary>
''' The text editor (文字の編集): the overlay becomes the typed text, in the main form's text colour,
''' with an outline of its outline colour, optionally faded (囲み色ぼかし). The settings live in the
''' main form, so RenderText also works on this form's default instance when the main form changes
''' a colour after the editor was closed.
''' </summary>
Public Class TextInputForm

    Private _isLoading As Boolean = False

    Private Sub TextInputForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _isLoading = True
        MainForm.FinishTextButton = FinishTextButton
        InstructionTextBox.Text = MainForm._pasteLabel
        SizeBar.Value = MainForm._defaultFontSize
        If MainForm._isSmoothEdges Then BlurOutlineButton.BackColor = Color.Yellow
        RenderText()
        _isLoading = False
    End Sub

    ''' <summary>
    ''' Draws the text into a new bitmap just large enough for it and its outline, and makes that
    ''' the overlay (MainForm.EditedImage).
    ''' </summary>
    Public Sub RenderText()
        Dim text As String = InstructionTextBox.Text
        If text = "" Then text = " "
        Dim family As FontFamily = New Font(MainForm._fontName, 9).FontFamily
        Dim path As New Drawing2D.GraphicsPath()
        path.AddString(text, family, FontStyle.Bold, MainForm._defaultFontSize, New Point(0, 0), StringFormat.GenericDefault)
        Dim lw As Integer = MainForm._gridLineWidth
        Dim margin As Integer = lw * 3 + 2
        Dim bounds As RectangleF = path.GetBounds()
        Dim move As New Drawing2D.Matrix()
        move.Translate(margin - bounds.X, margin - bounds.Y)
        path.Transform(move)
        Dim bmp As New Bitmap(CInt(Math.Ceiling(bounds.Width)) + margin * 2, CInt(Math.Ceiling(bounds.Height)) + margin * 2)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        If MainForm._isSmoothEdges Then
            ' The outline fades out over widening strokes that overlap near the letters.
            For i As Integer = 3 To 0 Step -1
                Dim pen As New Pen(Color.FromArgb(64, MainForm._gridColor), lw * 2 + lw * i)
                pen.LineJoin = Drawing2D.LineJoin.Round
                g.DrawPath(pen, path)
            Next
        Else
            Dim pen As New Pen(MainForm._gridColor, lw * 2)
            pen.LineJoin = Drawing2D.LineJoin.Round
            g.DrawPath(pen, path)
        End If
        g.FillPath(New SolidBrush(MainForm._primaryColor), path)
        g.Dispose()
        MainForm.EditedImage = bmp
        PreviewBox.Image = bmp
    End Sub

    ' The text guide moves on from the step whose control was just used.
    Private Sub AdvanceTextGuide(ByVal stepNow As Integer)
        If MainForm.MenuSelection = 2 AndAlso MainForm._textStep = stepNow Then
            MainForm.AdvanceStep()
            MainForm.RefreshGuide()
        End If
    End Sub

    Private Sub InstructionTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InstructionTextBox.TextChanged
        MainForm._pasteLabel = InstructionTextBox.Text
        RenderText()
        If _isLoading = False Then AdvanceTextGuide(2)
    End Sub

    Private Sub SizeBar_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles SizeBar.Scroll
        MainForm._defaultFontSize = e.NewValue
        RenderText()
        AdvanceTextGuide(3)
    End Sub

    Private Sub TextColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextColorButton.Click
        TextColorDialog.Color = MainForm._primaryColor
        If TextColorDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        MainForm._primaryColor = TextColorDialog.Color
        RenderText()
        AdvanceTextGuide(4)
    End Sub

    Private Sub OutlineColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutlineColorButton.Click
        TextColorDialog.Color = MainForm._gridColor
        If TextColorDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        MainForm._gridColor = TextColorDialog.Color
        RenderText()
        AdvanceTextGuide(5)
    End Sub

    Private Sub BlurOutlineButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlurOutlineButton.Click
        MainForm._isSmoothEdges = Not MainForm._isSmoothEdges
        If MainForm._isSmoothEdges Then
            BlurOutlineButton.BackColor = Color.Yellow
        Else
            BlurOutlineButton.BackColor = DefaultBackColor
        End If
        RenderText()
    End Sub

    ' The main form also handles this click (OnFinishTextClick), which moves its guide on.
    Private Sub FinishTextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishTextButton.Click
        Me.Close()
    End Sub

End Class

''' <summary>
''' The text editor as the main form opens it.
''' </summary>
Public Class TextEditDialog
    Inherits TextInputForm
End Class
