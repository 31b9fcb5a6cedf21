' An empty class with only a parameterless constructor that does nothing.
Option Strict Off
Option Explicit On

Public Class PlaceholderBase
    Public Sub New()

    End Sub
End Class
