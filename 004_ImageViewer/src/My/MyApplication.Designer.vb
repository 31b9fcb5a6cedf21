Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ImageViewer.ViewerForm
        End Sub
    End Class

    Partial Friend Module MyProject

        Partial Friend NotInheritable Class MyForms

            ''' <summary>
            ''' The start form under the name the other forms call it by.
            ''' </summary>
            Public ReadOnly Property CanvasController As Global.ImageViewer.ViewerForm
                Get
                    Return ViewerForm
                End Get
            End Property
        End Class
    End Module
End Namespace
