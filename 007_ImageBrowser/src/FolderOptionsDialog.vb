''' <summary>
''' Progress window. With FolderPath set, it reads that folder and every folder below it into the
''' list when it is shown, and closes; otherwise its caller writes the progress into its labels.
''' </summary>
Public Class FolderOptionsDialog

    Public FolderPath As String = ""

    Public Property Message As String
        Get
            Return StatusLabel.Text
        End Get
        Set(value As String)
            StatusLabel.Text = value
        End Set
    End Property

    Private Sub FolderOptionsDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If FolderPath = "" Then Exit Sub
        Message = FolderPath
        Dim folders As New List(Of String) From {FolderPath}
        folders.AddRange(IO.Directory.GetDirectories(FolderPath, "*", IO.SearchOption.AllDirectories))
        For i As Integer = 0 To folders.Count - 1
            CountLabel.Text = (i + 1) & "/" & folders.Count
            CountLabel.Refresh()
            My.Forms.MainForm.LoadDirectory(folders(i))
        Next
        Close()
    End Sub

End Class
