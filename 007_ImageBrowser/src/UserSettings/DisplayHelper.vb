Imports ImageBrowser
Namespace Global.UserSettings

    ''' <summary>
    ''' The project's My objects under the names the files use: ComputerHost is My.Computer and
    ''' AppContext is My.Forms.
    ''' </summary>
    Friend Module DisplayHelper

        Friend ReadOnly Property ComputerHost As My.MyComputer
            Get
                Return My.Computer
            End Get
        End Property

        Friend ReadOnly Property AppContext As My.MyProject.MyForms
            Get
                Return My.Forms
            End Get
        End Property
    End Module
End Namespace
