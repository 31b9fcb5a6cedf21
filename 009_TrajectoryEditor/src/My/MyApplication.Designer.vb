Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TrajectoryEditor.CurveEditorForm
        End Sub
    End Class

    Partial Friend Module MyProject
        Partial Friend NotInheritable Class MyForms
            ''' <summary>
            ''' The other forms reach the start form, CurveEditorForm, under this name.
            ''' </summary>
            Public ReadOnly Property MainForm As Global.TrajectoryEditor.CurveEditorForm
                Get
                    Return CurveEditorForm
                End Get
            End Property
        End Class
    End Module
End Namespace
