' The mask set (cg000.png-cg009.png) is written by part 012's MaskImageGenerator, taken from 012's
' folder; this part calls its GenerateAll also under these names: True gives the ball masks (球技),
' False the initial set.
Partial Public Class MaskImageGenerator

    Public Sub Initialize(ByVal s As Boolean)
        GenerateAll(s)
    End Sub

    Public Sub CreateDefaultMask(ByVal s As Boolean)
        GenerateAll(s)
    End Sub

End Class

''' <summary>
''' The data folder where 012's mask writer puts the masks: this part's ViewerState.AppDataFolder.
''' </summary>
Module AppSettings
    Public ReadOnly Property cpath2 As String
        Get
            Return ViewerState.AppDataFolder
        End Get
    End Property
End Module
