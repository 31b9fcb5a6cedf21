' Hibernate gives other code a public way to call Suspend.
Partial Public Class SuspendForm

    Public Sub Hibernate()
        Suspend()
    End Sub

End Class
