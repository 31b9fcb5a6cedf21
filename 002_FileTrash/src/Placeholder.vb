''' <summary>
''' Empty public class with no members or behavior.
''' </summary>
Public Class Placeholder
End Class
