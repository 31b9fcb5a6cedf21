''' <summary>
''' What the viewer knows about the folder or picture list it reads: the path last opened and a
''' snapshot of each kind ("piclist", "folda") to tell whether a reopened one changed; the folder
''' read at start (RunStartupSequence) and whether its reading completed; and the "読込中 n/total"
''' panel over the circle list while its thumbnails load.
''' </summary>
Public Class ProgressTracker

    Public StartMode As Integer
    Private _path As String = ""
    Private _folder As String = ""
    Private _isReading As Boolean
    Private _isComplete As Boolean
    Private _total As Integer
    Private ReadOnly _snapshots As New Dictionary(Of String, String)
    Private _panel As Form
    Private ReadOnly _panelLabel As New Label

    Public Function Open(ByVal path As String) As Boolean
        _path = path
        Return IO.File.Exists(path) OrElse IO.Directory.Exists(path)
    End Function

    ''' <summary>
    ''' Whether the opened path is a picture list file ("piclist") or a folder ("folda").
    ''' </summary>
    Public Function HasMap(ByVal kind As String) As Boolean
        If kind = "folda" Then Return IO.Directory.Exists(_path)
        Dim ext As String = IO.Path.GetExtension(_path).ToLower
        Return IO.File.Exists(_path) AndAlso (ext = ".piclist" Or ext = ".giflist")
    End Function

    ''' <summary>
    ''' True when the opened path still has the names, sizes and times it had when this was last
    ''' asked for the same kind; the snapshot is then renewed.
    ''' </summary>
    Public Function IsUnchanged(ByVal kind As String) As Boolean
        Dim key As String = kind & "|" & _path.ToLower
        Dim current As String = Signature(_path)
        Dim previous As String = Nothing
        Dim same As Boolean = _snapshots.TryGetValue(key, previous) AndAlso previous = current
        _snapshots(key) = current
        Return same
    End Function

    Public Function IsReloadable() As Boolean
        Return IO.Directory.Exists(_path) AndAlso IO.Directory.GetFiles(_path).Length > 0
    End Function

    Private Shared Function Signature(ByVal path As String) As String
        Dim text As New System.Text.StringBuilder
        Dim files As String()
        If IO.Directory.Exists(path) Then
            files = IO.Directory.GetFiles(path)
        ElseIf IO.File.Exists(path) Then
            files = {path}
        Else
            Return ""
        End If
        Array.Sort(files)
        For Each f As String In files
            Dim info As New IO.FileInfo(f)
            text.Append(info.Name).Append("|").Append(info.Length).Append("|").Append(info.LastWriteTimeUtc.Ticks).Append(vbLf)
        Next
        Return text.ToString
    End Function

    ' The folder read at start.
    Public Sub SetFolder(ByVal folder As String)
        _folder = folder
        _isComplete = False
    End Sub

    ''' <summary>
    ''' No start mode is kept for a folder; StartMode reads 0 (load as usual).
    ''' </summary>
    Public Sub ReadSettings(ByVal folder As String)
        StartMode = 0
    End Sub

    Public Function IsReadFolder(ByVal folder As String) As Boolean
        Return String.Equals(folder, _folder, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function IsReadComplete() As Boolean
        Return _isComplete
    End Function

    Public Function IsCompleted() As Boolean
        Return Not _isReading
    End Function

    Public Sub Cancel()
        _isReading = False
    End Sub

    ''' <summary>
    ''' Reads the folder's entries (ViewerForm.Restart), then their details in the background
    ''' (ReadWorker), then redraws the picture.
    ''' </summary>
    Public Sub LoadImages()
        _isReading = True
        CanvasController.Restart()
    End Sub

    Public Sub ApplySettings()
        If Not CanvasController.ReadWorker.IsBusy Then CanvasController.ReadWorker.RunWorkerAsync()
    End Sub

    Public Sub RefreshView()
        ViewerState.ViewerWindowInstance.Refresh()
        _isReading = False
        _isComplete = True
    End Sub

    ' The circle list's window and its loading panel.
    Public Function IsMaximized() As Boolean
        Return ViewerState.ThumbnailInstance.WindowState = FormWindowState.Maximized
    End Function

    Public Sub RestoreWindowState()
        ViewerState.ThumbnailInstance.WindowState = FormWindowState.Normal
    End Sub

    Public Sub SetTotal(ByVal total As Integer)
        _total = total
    End Sub

    Public Sub ResetPanel()
        _panelLabel.Text = "読込中 0/" & _total
    End Sub

    Public Sub ShowPanel()
        If _panel Is Nothing OrElse _panel.IsDisposed Then
            _panel = New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .TopMost = True,
                                    .StartPosition = FormStartPosition.Manual, .Size = New Size(200, 40), .BackColor = Color.White}
            _panelLabel.Dock = DockStyle.Fill
            _panelLabel.TextAlign = ContentAlignment.MiddleCenter
            _panel.Controls.Add(_panelLabel)
        End If
        ResetPanel()
        UpdateLayout()
        _panel.Show()
    End Sub

    ''' <summary>
    ''' Centres the panel over the circle list.
    ''' </summary>
    Public Sub UpdateLayout()
        If _panel Is Nothing Then Exit Sub
        Dim owner As Form = ViewerState.ThumbnailInstance
        _panel.Location = New Point(owner.Left + (owner.Width - _panel.Width) \ 2, owner.Top + (owner.Height - _panel.Height) \ 2)
    End Sub

End Class
