Partial Class ViewerForm

    ' Names under which the handlers reach the designer's controls; BindControls points each at
    ' its designer control (matched by caption and by what the handler does).

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ViewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CreateIniFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartLockedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartUnlockedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Sub BindControls()
        BackgroundWorker1 = ReadWorker
        ViewPicture = PictureBox
        ' Added after HandleCloseWithMessage (Handles CloseMenuItem.Click), which ends the program first.
        AddHandler CloseMenuItem.Click, AddressOf OnCloseClick
        CreateIniFileMenuItem = SavePositionMenuItem
    End Sub

End Class
