''' <summary>
''' The suite's start check (StartupForm / StartupCheckForm in the other parts), which this part
''' shows as Form2. It closes at once unless %APPDATA%\TestFile.Flag exists. Otherwise it shows this
''' exe's name, waits 100 ms when the flag holds "速い" or 3 s for any other text, writes the exe
''' name into the flag and ends the process.
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form

    Dim FilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TestFile.Flag"
    Dim FastMode As Boolean = False
    Private StatusLabel As New Label

    Sub New()
        StatusLabel.Font = New Font("MS UI Gothic", 24.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        StatusLabel.Location = New Point(8, 8)
        StatusLabel.Size = New Size(264, 56)
        StatusLabel.Text = "起動動作確認"
        StatusLabel.TextAlign = ContentAlignment.MiddleCenter
        ClientSize = New Size(284, 70)
        ControlBox = False
        Controls.Add(StatusLabel)
        Name = "Form動作確認各EXE用"
        Opacity = 0.01
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Form動作確認"
        TopMost = True
    End Sub

    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without the flag file the window closes at once and nothing is shown or written.
        If File.Exists(FilePath) = False Then
            Me.Close()
            Exit Sub
        End If
        If File.ReadAllText(FilePath) = "速い" Then
            FastMode = True
        End If
        Me.Opacity = 1
        Dim FormText As String = Path.GetFileName(Application.ExecutablePath)
        Me.Text = FormText
        Me.Show()
        ' Lets the window paint before the sleep blocks the UI thread.
        Application.DoEvents()
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
        If FastMode = True Then
            System.Threading.Thread.Sleep(100)
        Else
            System.Threading.Thread.Sleep(3000)
        End If
        File.WriteAllText(FilePath, FormText)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
        Me.Close()
        End
    End Sub
End Class
