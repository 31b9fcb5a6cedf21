Partial Public Class ViewerForm

    Public IconRotate As Bitmap

    ''' <summary>
    ''' The command line at start: picture paths (a picture, a folder, a .PicList/.GifList list,
    ''' or a shortcut to one) and slash options (ParseCommand). Several pictures start one viewer
    ''' each (OpenFileList for drive paths) and this one ends. A folder shows its first picture, a
    ''' list its first entry; a path that does not exist is reported and the viewer ends. The
    ''' options are applied to the loaded picture (ProcessImage) before it is sized for the screen.
    ''' </summary>
    Private Sub ApplyStartupArguments(ByVal sender As Object, ByVal e As EventArgs)
        Dim commandText As String = CStr(_commandLine)
        TrimLeadingSpaces(commandText)
        If commandText = "" Then Exit Sub

        Dim paths As New List(Of String)
        Dim options As New System.Text.StringBuilder
        For Each token As String In SplitArguments(commandText)
            Dim optionStart As Integer = OptionsAfterFile(token)
            If optionStart > 0 Then
                paths.Add(token.Substring(0, optionStart))
                options.Append(" ").Append(token.Substring(optionStart))
            ElseIf token.StartsWith("/") AndAlso Not IsPathArgument(token) Then
                options.Append(" ").Append(token)
            Else
                paths.Add(token)
            End If
        Next

        If paths.Count >= 2 Then
            Dim driveFound As Boolean
            Dim driveText As String = commandText
            MoveDriveToFront(driveText, driveFound)
            If driveFound Then
                OpenFileList(commandText)
            Else
                For Each path As String In paths
                    Process.Start(Application.ExecutablePath, """" & path & """" & options.ToString)
                    Threading.Thread.Sleep(100)
                Next
                ShutdownApp()
            End If
            Exit Sub
        End If

        ParseCommand(options.ToString)
        If paths.Count = 0 Then Exit Sub

        Dim target As String = paths(0)
        If IO.Path.GetExtension(target).ToLower = ".lnk" AndAlso IO.File.Exists(target) Then
            Dim iconPath As String = ""
            Dim targetExists As Boolean
            ReadShortcut(paths(0), target, iconPath, targetExists)
        End If
        If IO.Directory.Exists(target) Then
            target = FindFirstImageFile(target)
        End If
        If Not IO.File.Exists(target) Then
            RefreshTimer.Enabled = True
            ViewerState.ShowMessage("「" & paths(0) & "」 が見つかりません")
            ShutdownApp()
            Exit Sub
        End If

        Dim extension As String = IO.Path.GetExtension(target).ToLower
        ViewerState.IsCommandRunning = (extension = ViewerState.PicListExtension.ToLower Or extension = ViewerState.GifListExtension.ToLower)
        LastFilePath = target
        ViewerState.FilePath = target
        ViewerState.ExportPrefix = target
        ' Opening a file resets the display time (/J) and the clock (/C...) as a file chosen in
        ' the dialog does; what the command line asked for stays.
        Dim displaySeconds As Integer = ViewerState.PasteIndex
        Dim clockShown As Boolean = ViewerState.IsPasteFrozen
        ViewerState.ViewerWindowInstance.OpenImage(target)
        ViewerState.PasteIndex = displaySeconds
        ViewerState.IsPasteFrozen = clockShown
        ProcessImage()
        ViewerState.ImageDisabled = CType(ViewerState.ImageHover.Clone, Bitmap)
        ViewerState.IconHelp = CType(ViewerState.ImageHover.Clone, Bitmap)
        ViewerState.ViewerWindowInstance.ComputeDisplaySize()
    End Sub

    ''' <summary>
    ''' A token that starts with "/" is a path (Unix style) when it exists or when the folder
    ''' it names (other than the root) exists; otherwise it is a slash option such as /K50/H20.
    ''' </summary>
    Private Shared Function IsPathArgument(ByVal token As String) As Boolean
        If IO.File.Exists(token) OrElse IO.Directory.Exists(token) Then Return True
        Dim folder As String
        Try
            folder = IO.Path.GetDirectoryName(token)
        Catch ex As Exception
            Return False
        End Try
        Return folder <> "" AndAlso folder <> "/" AndAlso folder <> "\" AndAlso IO.Directory.Exists(folder)
    End Function

    ''' <summary>
    ''' Where a token begins with an existing file's path and goes on with slash options, as 012
    ''' sends them ("picture.png/J5/H50"), the place where the options begin; otherwise 0.
    ''' </summary>
    Private Shared Function OptionsAfterFile(ByVal token As String) As Integer
        Dim slash As Integer = token.IndexOf("/"c, 1)
        Do While slash > 0
            If IO.File.Exists(token.Substring(0, slash)) Then Return slash
            slash = token.IndexOf("/"c, slash + 1)
        Loop
        Return 0
    End Function

    ''' <summary>
    ''' The command line split at spaces; a part in double quotes may hold spaces.
    ''' </summary>
    Private Shared Function SplitArguments(ByVal commandText As String) As List(Of String)
        Dim result As New List(Of String)
        Dim current As New System.Text.StringBuilder
        Dim quoted As Boolean = False
        For Each ch As Char In commandText
            If ch = """"c Then
                quoted = Not quoted
            ElseIf (ch = " "c Or ch = "　"c) AndAlso Not quoted Then
                If current.Length > 0 Then result.Add(current.ToString)
                current.Clear()
            Else
                current.Append(ch)
            End If
        Next
        If current.Length > 0 Then result.Add(current.ToString)
        Return result
    End Function

    ''' <summary>
    ''' A saved fixed position (/INI) is restored at start.
    ''' </summary>
    Private Sub RestorePasteLock()
        ApplyPositionFile()
    End Sub

    ''' <summary>
    ''' The /MF font option: a number picks that font of the list, a name is taken as it is.
    ''' </summary>
    Private Function 文字フォント名(ByVal value As String) As String
        If IsNumeric(value) AndAlso FontListBox.Items.Count > 0 Then
            Dim index As Integer = Math.Max(0, Math.Min(FontListBox.Items.Count - 1, CInt(Val(value))))
            Return CStr(FontListBox.Items(index))
        End If
        Return value.Trim
    End Function

    Private Function GetDefaultFontName() As String
        Return GetAvailableMinchoFont()
    End Function

    ''' <summary>
    ''' The /A time signal stops the clock's own alarm first.
    ''' </summary>
    Private Sub 時計イベント初期化一時停止()
        ViewerState.IsTimerRunning = False
    End Sub

End Class
