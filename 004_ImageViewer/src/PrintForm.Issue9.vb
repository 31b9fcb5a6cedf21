Imports System.Drawing.Printing

Partial Public Class PrintForm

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
