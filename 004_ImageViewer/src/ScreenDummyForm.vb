''' <summary>
''' A form whose only member is the designer-initialising constructor.
''' </summary>
Public Class ScreenDummyForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
