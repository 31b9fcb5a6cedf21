' Holds module-level values reachable across the program: a current path and loaded and busy
' flags, both starting False.
Option Compare Binary
Option Explicit On


Module SharedState

    Public CurrentPath As String
    Public IsLoaded As Boolean = False
    Public IsBusy As Boolean = False

End Module
