Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ExternalControl.ExternalOperationForm
        End Sub
    End Class
End Namespace
