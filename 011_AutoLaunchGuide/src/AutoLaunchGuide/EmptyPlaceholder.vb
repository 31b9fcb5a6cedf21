' Declares an empty class in the AutoLaunchGuide namespace with no members.
Namespace AutoLaunchGuide
Public Class EmptyPlaceholder


End Class
End Namespace
