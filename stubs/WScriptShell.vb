' Stand-in for the Windows Script Host COM object "WScript.Shell" (no COM under Mono).
' CreateObject("WScript.Shell") finds this class by its ProgId (Mono's Microsoft.VisualBasic looks
' through the calling exe and the .dll/.exe files of its folder). Only the members the parts call:
' Shell.CreateShortcut(path) and the shortcut's TargetPath, Arguments, Description, Hotkey,
' IconLocation, WindowStyle, WorkingDirectory and Save.
'
' Shortcut file layout (not the Windows binary .lnk): UTF-8 text, first line
' "[WScript.Shell shortcut]", then one "Name=Value" line per field, in the order
' TargetPath, Arguments, Description, Hotkey, IconLocation, WindowStyle, WorkingDirectory.
' In a value "%" is written as "%25", CR as "%0D" and LF as "%0A" (so a description may span lines).
' CreateShortcut of an existing file reads these fields back; unknown lines are skipped.
Namespace Global.WScript

    <System.Runtime.InteropServices.ProgId("WScript.Shell")>
    Public Class Shell

        ' A path that does not end in .lnk or .url is refused, as the shell does.
        Public Function CreateShortcut(ByVal PathLink As String) As Shortcut
            Dim ext As String = System.IO.Path.GetExtension(PathLink).ToLowerInvariant()
            If ext <> ".lnk" AndAlso ext <> ".url" Then Throw New System.ArgumentException("not a shortcut file name: " & PathLink)
            Dim link As New Shortcut(PathLink)
            If System.IO.File.Exists(PathLink) Then link.Load()
            Return link
        End Function

    End Class

    Public Class Shortcut

        Private ReadOnly _path As String
        Private _iconLocation As String = ""

        Public Property TargetPath As String = ""
        Public Property Arguments As String = ""
        Public Property Description As String = ""
        Public Property Hotkey As String = ""
        Public Property WindowStyle As Integer = 1
        Public Property WorkingDirectory As String = ""

        ' "path,index"; a path given without an index gets ",0".
        Public Property IconLocation As String
            Get
                Return _iconLocation
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                If value <> "" AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(value, ",-?\d+$") Then value &= ",0"
                _iconLocation = value
            End Set
        End Property

        Friend Sub New(ByVal path As String)
            _path = path
        End Sub

        Public Sub Save()
            Dim lines As String() = {"[WScript.Shell shortcut]",
                "TargetPath=" & Escape(TargetPath), "Arguments=" & Escape(Arguments),
                "Description=" & Escape(Description), "Hotkey=" & Escape(Hotkey),
                "IconLocation=" & Escape(_iconLocation), "WindowStyle=" & WindowStyle.ToString(),
                "WorkingDirectory=" & Escape(WorkingDirectory)}
            System.IO.File.WriteAllText(_path, String.Join(Microsoft.VisualBasic.vbLf, lines) & Microsoft.VisualBasic.vbLf, New System.Text.UTF8Encoding(False))
        End Sub

        Friend Sub Load()
            For Each line As String In System.IO.File.ReadAllLines(_path, System.Text.Encoding.UTF8)
                Dim eq As Integer = line.IndexOf("="c)
                If eq <= 0 Then Continue For
                Dim value As String = System.Uri.UnescapeDataString(line.Substring(eq + 1))
                Select Case line.Substring(0, eq)
                    Case "TargetPath" : TargetPath = value
                    Case "Arguments" : Arguments = value
                    Case "Description" : Description = value
                    Case "Hotkey" : Hotkey = value
                    Case "IconLocation" : _iconLocation = value
                    Case "WindowStyle" : Integer.TryParse(value, WindowStyle)
                    Case "WorkingDirectory" : WorkingDirectory = value
                End Select
            Next
        End Sub

        Private Shared Function Escape(ByVal value As String) As String
            If value Is Nothing Then Return ""
            Return value.Replace("%", "%25").Replace(Microsoft.VisualBasic.vbCr, "%0D").Replace(Microsoft.VisualBasic.vbLf, "%0A")
        End Function

    End Class

End Namespace
