Namespace App.Environment

    ''' <summary>
    ''' The names under which the renamed My files reach My.Application and My.Computer.
    ''' </summary>
    Friend Module HostAliases

        Friend ReadOnly Property ApplicationHost As Global.My.MyApplication
            Get
                Return Global.My.Application
            End Get
        End Property

        Friend ReadOnly Property ScreenHelper As Global.My.MyComputer
            Get
                Return Global.My.Computer
            End Get
        End Property
    End Module
End Namespace
