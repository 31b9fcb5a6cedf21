''' <summary>
''' Chooses the guide (MenuSelection 0 to 7) that frames the next button to click. Its name is shown
''' in the main form's navigation label. EndButton ends the program; the main form disables it when
''' the guide is changed during work.
''' </summary>
Public Class NavigationDialog

    Private Function ModeRadios() As RadioButton()
        Return New RadioButton() {ModeRadio0, ModeRadio1, ModeRadio2, ModeRadio3, ModeRadio4, ModeRadio5, ModeRadio6, ModeRadio7}
    End Function

    Private Sub NavigationDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ModeRadios()(MainForm.MenuSelection).Checked = True
    End Sub

    Private Sub NavigationDialog_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim radios() As RadioButton = ModeRadios()
        For i As Integer = 0 To radios.Length - 1
            If radios(i).Checked Then
                MainForm.MenuSelection = i
                MainForm.LabelSeventeen.Text = radios(i).Text
            End If
        Next
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub

    Private Sub EndButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndButton.Click
        End
    End Sub

End Class
