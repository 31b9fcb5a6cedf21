''' <summary>
''' A dialog that rescales keyframe timing by the ratio set in RatioUpDown. On load, and on every
''' change of the ratio, it rebuilds two preview labels from the last element of each of the four
''' key arrays; the second label shows each value multiplied by the ratio. The run button multiplies
''' timing fields of every element in place, calls the tracker, repaints the main form's four track
''' boxes and canvas, then closes. Cancel closes with no change.
''' </summary>
Public Class RatioForm

    ''' <summary>
    ''' Starts at 1, so both previews show equal values until the ratio is changed.
    ''' </summary>
    Dim 倍率 As Single = 1
    ''' <summary>
    ''' RatioUpDown.Value is a Decimal and is narrowed to Single on assignment.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RatioUpDown.ValueChanged
        倍率 = RatioUpDown.Value
        時間設定()
    End Sub


    Private Sub Form比率変更_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        時間設定()
    End Sub

    ''' <summary>
    ''' Int truncates the scaled value. For example, a Time of 150 at ratio 1.25 gives 187.5, which
    ''' the label shows as 187.
    ''' </summary>
    Private Sub 時間設定()
        Dim 実行前作成順_text As String = ""
        Dim 実行後_text As String = ""

        実行前作成順_text = "実行前" & vbCrLf & vbCrLf & _
                  "位置最大時間 " & PositionKeys(PositionKeys.Length - 1).Time & vbCrLf & vbCrLf & _
                  "拡大最大時間 " & ScaleKeys(ScaleKeys.Length - 1).KeyTime & vbCrLf & vbCrLf & _
                  "回転最大時間 " & RotateKeys(RotateKeys.Length - 1).KeyTime & vbCrLf & vbCrLf & _
                  "透明最大時間 " & AlphaKeys(AlphaKeys.Length - 1).KeyTime

        実行後_text = "実行後" & vbCrLf & vbCrLf & _
                  "位置最大時間　" & Int(PositionKeys(PositionKeys.Length - 1).Time * 倍率) & vbCrLf & vbCrLf & _
                  "拡大最大時間　" & Int(ScaleKeys(ScaleKeys.Length - 1).KeyTime * 倍率) & vbCrLf & vbCrLf & _
                  "回転最大時間　" & Int(RotateKeys(RotateKeys.Length - 1).KeyTime * 倍率) & vbCrLf & vbCrLf & _
                  "透明最大時間　" & Int(AlphaKeys(AlphaKeys.Length - 1).KeyTime * 倍率)

        BeforeLabel.Text = 実行前作成順_text
        AfterLabel.Text = 実行後_text
    End Sub
    Private Sub Button実行_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunButton.Click
        実行()

        ' Refresh forces an immediate repaint of each box once all four arrays have been rescaled.
        My.Forms.MainForm.Host.PositionPictureBox.Refresh()
        My.Forms.MainForm.Host.ScalePictureBox.Refresh()

        My.Forms.MainForm.Host.RotationPictureBox.Refresh()
        My.Forms.MainForm.Host.TransparencyPictureBox.Refresh()
        My.Forms.MainForm.CanvasBox.Refresh()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without touching any key array.
    ''' </summary>
    Private Sub Button_キャンセル_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The scaled fields are Integers, so each product is converted back with round-half-to-even,
    ''' unlike the Int used in the preview. For example, 10 × 1.25 = 12.5 stores 12, while 11 × 1.25
    ''' = 13.75 stores 14.
    ''' </summary>
    Private Sub 実行()
        Dim i As Int32

        For i = 0 To PositionKeys.Length - 1
            PositionKeys(i).PositionX *= 倍率
            PositionKeys(i).PositionY *= 倍率
        Next

        For i = 0 To ScaleKeys.Length - 1
            ScaleKeys(i).ValueX *= 倍率
            ScaleKeys(i).ValueY *= 倍率
        Next

        For i = 0 To RotateKeys.Length - 1
            RotateKeys(i).ValueX *= 倍率
            RotateKeys(i).ValueY *= 倍率
        Next

        For i = 0 To AlphaKeys.Length - 1
            AlphaKeys(i).ValueX *= 倍率
            AlphaKeys(i).ValueY *= 倍率
        Next

        ' Called only after all four arrays hold their new values.
        Tracker.軌跡再生保存()
    End Sub
End Class
