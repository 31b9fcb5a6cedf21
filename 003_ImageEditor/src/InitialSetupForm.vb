' Stand-in. The start-up version step (Hantoumei_Version) is called once after the start check;
' nothing in this part says what it sets or reads, so it does nothing here.
Public Class InitialSetupForm
    Inherits System.Windows.Forms.Form

    Public Sub Hantoumei_Version()
    End Sub

End Class
