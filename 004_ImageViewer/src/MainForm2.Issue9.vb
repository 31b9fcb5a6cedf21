Partial Public Class MainForm2

    ''' <summary>
    ''' Opens the circle list (一覧円陣; the 36 grid when IsExportConfirmed is set) over the picture:
    ''' the yellow list button of the picture (HandleMouseClick), and the requests that set
    ''' ImagesChanged (the list menu items, the pad's 〇, a double click on the list bar), which
    ''' TakeRequests takes up on the next tick.
    ''' </summary>
    Public Sub ShowCircleList()
        Dim thumbIndex As Integer
        If ViewerState.IsTrayIconShown = True Then
            Exit Sub
        End If
        Dormant = True

        If ViewerState.IsExportOverwrite = True Then
            Exit Sub
        End If
        If ViewerState.IsCommandHidden = True Then
            Exit Sub
        End If
        ' With more than 50 files not yet all loaded, the user is asked first. TopMost
        ' is dropped so the message box is not hidden behind the viewer, and it is
        ' restored on both answers.
        If ViewerState.ThumbnailInstance.LoadedThumbnails.Length <> ViewerState.ThumbnailInstance.ThumbnailFiles.Length AndAlso ViewerState.ThumbnailInstance.ThumbnailFiles.Length > 50 Then
            ViewerState.GridStep = 50

            ViewerState.ViewerWindowInstance.TopMost = False
            If ViewerState.ConfirmMessage("画像枚数が多いので表示に時間がかかります" + vbCrLf + "それでも一覧表示しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                ViewerState.GridStep = 0
                ViewerState.ViewerWindowInstance.TopMost = ViewerState.DefaultTopMost
                ViewerState.IsRulerShown = False
                CompactMode = False
                RefreshDisplay()
                Exit Sub
            End If
            ViewerState.GridStep = 0
            ViewerState.ViewerWindowInstance.TopMost = ViewerState.DefaultTopMost
        End If
        ViewerState.IsRulerShown = False
        CompactMode = False
        RefreshDisplay()
        SuppressRedraw = True

        ViewerState.IsSnapEnabled = False
        ViewerState.IsAntialiased = False
        ViewerState.IsSharpened = False
        CompactMode = False
        ZoomFitItem.Enabled = False
        MenuItem623.Enabled = False
        MenuItem33.Enabled = False

        ViewerState.IsExportSquare = True
        MenuItem52.Enabled = False
        ViewerState.IsExportOverwrite = True
        ViewerState.ThumbnailInstance.Show()

        ' Converts CurrentIndex into a row counted from the end, wrapped once each way
        ' into 0 to Length - 1. Example: 40 files and CurrentIndex 10 give row 30 and
        ' a 900 px scroll, since rows are 30 px tall.
        thumbIndex = ViewerState.ThumbnailInstance.ThumbnailFiles.Length - ViewerState.ThumbnailInstance.CurrentIndex
        If thumbIndex < 0 Then
            thumbIndex = thumbIndex + ViewerState.ThumbnailInstance.ThumbnailFiles.Length
        End If
        If ViewerState.ThumbnailInstance.ThumbnailFiles.Length <= thumbIndex Then
            thumbIndex = thumbIndex - ViewerState.ThumbnailInstance.ThumbnailFiles.Length
        End If
        ViewerState.ThumbnailInstance.ScrollOffset = thumbIndex * 30
        ViewerState.ThumbnailInstance.TargetScrollOffset = thumbIndex * 30

        ' Without the recursive option the old thumbnails are cleared before
        ' reloading.
        If ViewerState.IsExportRecursive = False Then
            ViewerState.ThumbnailInstance.ClearThumbnails()
            ViewerState.ThumbnailInstance.RefreshThumbnails()
        Else
            ViewerState.ThumbnailInstance.RefreshThumbnails()
        End If
        Global.App.Settings.Core.Imaging2.CanvasController.SetMode(0)
    End Sub

    ''' <summary>
    ''' Takes up what the other windows ask of the picture: the list (ImagesChanged) and a redraw
    ''' with the colours that 色合い設定 changed (ColorTables.IsGrayscale).
    ''' </summary>
    Private Sub TakeRequests(ByVal sender As Object, ByVal e As EventArgs) Handles Timer2.Tick
        If ColorTables.IsGrayscale Then
            ColorTables.IsGrayscale = False
            ViewerState.ViewerWindowInstance.RedrawImage()
            ViewerState.SecondViewerInstance.RedrawImage()
        End If
        If Not ImagesChanged Then Exit Sub
        ImagesChanged = False
        ShowCircleList()
    End Sub

    ''' <summary>
    ''' The 7-picture strip shown inside the picture window (ImagePanel, where the strip and the
    ''' picture share a screen): the strip image that ThumbnailBarForm.RenderBar composed.
    ''' </summary>
    Private Sub PaintStrip(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PictureBoxBarT矢印含む.Paint
        e.Graphics.DrawImage(ViewerState.TimerInstance.PreviewImage, 0, 0)
    End Sub

End Class
