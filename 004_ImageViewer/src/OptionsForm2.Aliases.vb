Partial Class OptionsForm2

    ' Names under which the handlers reach the designer's controls; BindControls points each at
    ' its designer control.

    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
    Friend WithEvents PreviewTimer As System.Windows.Forms.Timer

    Private Sub BindControls()
        ConfirmButton = ActionButton
        PreviewTimer = RefreshTimer
    End Sub

    ''' <summary>
    ''' Which of the seven filter lists the recount is filling (1 to 7).
    ''' </summary>
    Private _progressStage As Integer

    ''' <summary>
    ''' The line that holds character n, counted from 0 as on Windows (Mono's
    ''' GetLineFromCharIndex counts from 1): the lines after the first that start at or before n.
    ''' </summary>
    Private Function 行番号(ByVal box As TextBox, ByVal n As Integer) As Integer
        Dim line As Integer = 0
        Do While line + 1 < box.Lines.Length AndAlso box.GetFirstCharIndexFromLine(line + 1) <= n
            line += 1
        Loop
        Return line
    End Function

End Class
