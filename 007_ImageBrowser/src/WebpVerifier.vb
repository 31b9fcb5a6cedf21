''' <summary>
''' Checks at start-up whether WebP pictures can be read (AppState.WebpInstalled).
''' </summary>
Public Class WebpVerifier

    Public Sub VerifyOnLaunch()
        AppState.DetectWebpInstall()
    End Sub

End Class
