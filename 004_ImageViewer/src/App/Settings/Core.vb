Namespace Global.App.Settings.Core

    ''' <summary>
    ''' The project's renamed My namespace: Core.SystemInfo is My.Computer, Core.Imaging2 is My.Forms.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module CoreProject

        Friend ReadOnly Property SystemInfo As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return Global.ImageViewer.My.Computer
            End Get
        End Property

    End Module

    ''' <summary>
    ''' The forms' default instances. CanvasController is the start form (ViewerForm), PowerControl
    ''' the suspend helper.
    ''' </summary>
    Friend Module Imaging2

        Friend ReadOnly Property CanvasController As Global.ImageViewer.ViewerForm
            Get
                Return Global.ImageViewer.My.Forms.ViewerForm
            End Get
        End Property

        Friend ReadOnly Property PowerControl As Global.ImageViewer.SuspendForm
            Get
                Return Global.ImageViewer.My.Forms.SuspendForm
            End Get
        End Property

    End Module

End Namespace
