Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TranslucentViewer.TrayOptionsForm
        End Sub
    End Class
End Namespace
