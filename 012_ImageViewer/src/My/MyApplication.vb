' Makes the application framework start with ImageViewer's MainForm.
Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ImageViewer.MainForm
        End Sub
    End Class
End Namespace
