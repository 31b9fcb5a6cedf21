' Stand-in for the Windows recycle bin behind My.Computer.FileSystem.DeleteFile(..., RecycleOption.SendToRecycleBin),
' which throws under Mono and leaves the file. RecycleBin.DeleteFile takes the same arguments; with
' SendToRecycleBin it moves the file into the desktop trash of the freedesktop.org trash spec:
' <data home>/Trash/files/<name> (data home = $XDG_DATA_HOME or ~/.local/share), with
' <data home>/Trash/info/<name>.trashinfo holding its original path and deletion time, so the
' desktop's trash can list and restore it. A name already in the trash gets " 2", " 3", ... before
' its extension. DeletePermanently deletes the file. No dialog is shown (showUI is not used).
Namespace Global

    Public NotInheritable Class RecycleBin

        Private Sub New()
        End Sub

        Public Shared Sub DeleteFile(ByVal file As String, ByVal showUI As Microsoft.VisualBasic.FileIO.UIOption, ByVal recycle As Microsoft.VisualBasic.FileIO.RecycleOption)
            If Not System.IO.File.Exists(file) Then Throw New System.IO.FileNotFoundException("file not found", file)
            If recycle = Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently Then
                System.IO.File.Delete(file)
                Return
            End If

            Dim original As String = System.IO.Path.GetFullPath(file.Replace("\", "/"))
            Dim trash As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "Trash")
            System.IO.Directory.CreateDirectory(System.IO.Path.Combine(trash, "files"))
            System.IO.Directory.CreateDirectory(System.IO.Path.Combine(trash, "info"))

            Dim baseName As String = System.IO.Path.GetFileNameWithoutExtension(original)
            Dim ext As String = System.IO.Path.GetExtension(original)
            Dim name As String = baseName & ext
            Dim n As Integer = 1
            Do While System.IO.File.Exists(System.IO.Path.Combine(trash, "files", name)) OrElse System.IO.Directory.Exists(System.IO.Path.Combine(trash, "files", name)) OrElse
                     System.IO.File.Exists(System.IO.Path.Combine(trash, "info", name & ".trashinfo"))
                n += 1
                name = baseName & " " & n & ext
            Loop

            ' Path is the original path with each part percent-encoded, as the spec asks.
            Dim escaped As String = String.Join("/", System.Array.ConvertAll(original.Split("/"c), AddressOf System.Uri.EscapeDataString))
            System.IO.File.WriteAllText(System.IO.Path.Combine(trash, "info", name & ".trashinfo"),
                "[Trash Info]" & Microsoft.VisualBasic.vbLf & "Path=" & escaped & Microsoft.VisualBasic.vbLf &
                "DeletionDate=" & System.DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & Microsoft.VisualBasic.vbLf)
            Try
                System.IO.File.Move(original, System.IO.Path.Combine(trash, "files", name))
            Catch
                System.IO.File.Delete(System.IO.Path.Combine(trash, "info", name & ".trashinfo"))
                Throw
            End Try
        End Sub

    End Class

End Namespace
