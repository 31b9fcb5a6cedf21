' Holds one shared start time, which stays at its default until assigned.
Option Strict Off
Option Explicit On

Module StartupState
    Public StartTime As DateTime
End Module
