''' <summary>
''' The colour adjustment (色合い調整) window. Its twelve bars are the main form's colour matrix times
''' 100, in the order of the 色合 tab; the left picture is the overlay as it is and the right one as
''' the matrix makes it (色合い比較). The presets are the main form's grey, sepia and standard
''' matrices.
''' </summary>
Public Class AdjustmentDialog

    ' Matrix row of each bar: offsets (row 4), then the red, green and blue input rows. The column
    ' is the bar's index Mod 3.
    Private ReadOnly MatrixRows() As Integer = {4, 4, 4, 0, 0, 0, 1, 1, 1, 2, 2, 2}

    Private Function Bars() As HScrollBar()
        Return New HScrollBar() {OffsetRBar, OffsetGBar, OffsetBBar, RedRBar, RedGBar, RedBBar, GreenRBar, GreenGBar, GreenBBar, BlueRBar, BlueGBar, BlueBBar}
    End Function

    Private Function MainBars() As HScrollBar()
        Dim m As MainForm = MainForm
        Return New HScrollBar() {m.ValueScrollBar4, m.ValueScrollBar3, m.ValueScrollBar2, m.ScrollBarThree, m.ScrollBarTwo, m.ScrollBarOne, m.ValueScrollBar7, m.ValueScrollBar6, m.ValueScrollBar5, m.ScrollBarSix, m.ScrollBarFive, m.ScrollBarFour}
    End Function

    Private Sub AdjustmentDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MainForm.UpdateColorLabels()
    End Sub

    ''' <summary>
    ''' Shows the matrix-filtered overlay beside the original.
    ''' </summary>
    Public Sub RefreshPreview()
        ComparePictureBox.Image = MainForm._filteredImage
        PreviewPictureBox.Refresh()
        ComparePictureBox.Refresh()
    End Sub

    Private Sub OnBarScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles OffsetRBar.Scroll, OffsetGBar.Scroll, OffsetBBar.Scroll, RedRBar.Scroll, RedGBar.Scroll, RedBBar.Scroll, GreenRBar.Scroll, GreenGBar.Scroll, GreenBBar.Scroll, BlueRBar.Scroll, BlueGBar.Scroll, BlueBBar.Scroll
        Dim i As Integer = Array.IndexOf(Bars(), sender)
        MainForm._colorMatrix(MatrixRows(i), i Mod 3) = e.NewValue / 100
        MainBars()(i).Value = e.NewValue
        MainForm.UpdateColorLabels()
        MainForm.PreviewPictureBox.Refresh()
    End Sub

    ' After a preset the bars are set again from the matrix.
    Private Sub ShowMatrix()
        Dim b() As HScrollBar = Bars()
        For i As Integer = 0 To b.Length - 1
            b(i).Value = MainForm._colorMatrix(MatrixRows(i), i Mod 3) * 100
        Next
        MainForm.PreviewPictureBox.Refresh()
    End Sub

    Private Sub GrayButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrayButton.Click
        MainForm.SetGrayscaleMatrix()
        ShowMatrix()
    End Sub

    Private Sub SepiaButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SepiaButton.Click
        MainForm.SetSepiaMatrix()
        ShowMatrix()
    End Sub

    Private Sub StandardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StandardButton.Click
        MainForm.ResetColorMatrix()
        ShowMatrix()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ' The main form renders for this window only while it is open; guide 7 moves on when it closes.
    Private Sub AdjustmentDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MainForm._applyingChanges = False
        If MainForm.MenuSelection = 7 AndAlso MainForm.ToolState = 3 Then
            MainForm.AdvanceStep()
            MainForm.RefreshGuide()
        End If
    End Sub

End Class

''' <summary>
''' Created and disposed by the main form around the colour adjustment window; never shown.
''' </summary>
Public Class ApplyProgressDialog
    Inherits AdjustmentDialog
End Class
