Imports System.Drawing.Printing

Partial Public Class PrintForm

    ' The preview picture under the names the picture window uses.
    Friend ReadOnly Property PreviewBox As PictureBox
        Get
            Return PreviewPicture
        End Get
    End Property

    Public Sub UpdatePosition()
        CenterOnMainForm()
    End Sub

    Public Sub PrepareLayout()
        CreateFileNameStamp()
    End Sub

    Public Sub UpdateScroll()
        PreviewPicture.Refresh()
    End Sub

    Partial Public Structure PrintLayout

        ''' <summary>
        ''' The image area on the paper: the image fitted inside the margins, keeping its ratio,
        ''' and centred.
        ''' </summary>
        Public Sub CalculateResult()
            Dim areaWidth As Single = _paperWidth - _leftMargin - _rightMargin
            Dim areaHeight As Single = _paperHeight - _topMargin - _bottomMargin
            If _imageWidth <= 0 OrElse _imageHeight <= 0 OrElse areaWidth <= 0 OrElse areaHeight <= 0 Then
                _resultLeft = _leftMargin : _resultTop = _topMargin : _resultRight = _leftMargin : _resultBottom = _topMargin
                Exit Sub
            End If
            Dim scale As Single = Math.Min(areaWidth / _imageWidth, areaHeight / _imageHeight)
            Dim w As Single = _imageWidth * scale
            Dim h As Single = _imageHeight * scale
            _resultLeft = _leftMargin + (areaWidth - w) / 2
            _resultTop = _topMargin + (areaHeight - h) / 2
            _resultRight = _resultLeft + w
            _resultBottom = _resultTop + h
        End Sub

    End Structure


    ''' <summary>
    ''' Fills the tray list (the printer's paper sources) and the paper list for the printer of
    ''' PrintDoc: at Load, before the saved choices are selected, and when another printer is chosen.
    ''' </summary>
    Private Sub 位置変更()
        TrayBox.Items.Clear()
        TrayBox.DisplayMember = "SourceName"
        For Each source As PaperSource In PrintDoc.PrinterSettings.PaperSources
            TrayBox.Items.Add(source)
        Next
        用紙サイズリスト()
    End Sub

End Class
