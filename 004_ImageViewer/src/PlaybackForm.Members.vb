Partial Public Class PlaybackForm

    ''' <summary>
    ''' The trajectory data folder (軌跡Data) that LocateTrackFolder found.
    ''' </summary>
    Public ReadOnly Property フォルダー As String
        Get
            Return _trackDataFolder
        End Get
    End Property

    Public ReadOnly Property TempFolder As String
        Get
            Return _trackDataFolder
        End Get
    End Property

    Public Sub 移動先フォルダは()
        LocateTrackFolder()
    End Sub

    ''' <summary>
    ''' Builds the movement tables again for a new trajectory.
    ''' </summary>
    Public Sub 初期化()
        BuildCurveTables()
    End Sub

End Class
