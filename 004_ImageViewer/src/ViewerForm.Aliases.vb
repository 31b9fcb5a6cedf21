Partial Class ViewerForm

    ' Names under which the handlers reach the designer's controls; BindControls points each at
    ' its designer control (matched by caption and by what the handler does).

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ViewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents iok As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateIniFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartLockedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartUnlockedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Sub BindControls()
        BackgroundWorker1 = ReadWorker
        ViewPicture = PictureBox
        iok = CloseMenuItem
        CreateIniFileMenuItem = SavePositionMenuItem
    End Sub

End Class
