Namespace Viewer.Services

    ''' <summary>
    ''' The project's My under its renamed name: Workspace is My.Forms (the default form instances)
    ''' and AppSoundPlayer is My.Computer (Audio, Screen).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module AppState

        Friend ReadOnly Property Workspace() As Global.ImageEditor.My.MyProject.MyForms
            Get
                Return Global.ImageEditor.My.MyProject.Forms
            End Get
        End Property

        Friend ReadOnly Property AppSoundPlayer() As Global.ImageEditor.My.MyComputer
            Get
                Return Global.ImageEditor.My.MyProject.Computer
            End Get
        End Property
    End Module
End Namespace
