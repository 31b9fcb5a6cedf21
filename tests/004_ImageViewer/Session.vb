Imports System.Drawing.Drawing2D

''' <summary>
''' A run of 半透明Viewer2 as its users start it: its own start (ViewerRun.exe runs the viewer's Main
''' with the command line given) in its own process, under a fresh HOME, taking the tray menu steps
''' a test lists (see ViewerRun/Program.vb). The viewer ends itself (End), so each run is a process.
''' </summary>
Public Class ViewerRun
    Public ReadOnly Home As String = Folder.Make()
    Public ReadOnly ReportFolder As String = Folder.Make()
    Public ExitedByItself As Boolean

    ''' <summary>
    ''' Starts the viewer with the arguments and steps and waits (up to four minutes: the longer
    ''' runs take over a minute on a slow machine) until it has ended. A run that is still there
    ''' then is ended here.
    ''' </summary>
    Public Sub New(ByVal arguments As String, ByVal steps As String, Optional ByVal home As String = Nothing, Optional ByVal wait As Boolean = True)
        If home IsNot Nothing Then Me.Home = home
        Directory.CreateDirectory(Me.Home & "/Pictures")
        Directory.CreateDirectory(Me.Home & "/Desktop")
        ' A throwaway HOME has no sound card: ALSA gets a null device.
        File.WriteAllText(Me.Home & "/.asoundrc", "pcm.!default { type null }" & vbLf)
        Dim start As New ProcessStartInfo("mono", """" & Beside & "/ViewerRun.exe"" " & arguments) With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = Me.Home
        start.EnvironmentVariables("VIEWER_RUN") = steps
        start.EnvironmentVariables("VIEWER_RUN_REPORT") = ReportFolder
        Running = Process.Start(start)
        If wait Then WaitForEnd()
    End Sub

    Public ReadOnly Running As Process

    Private Shared _beside As String

    ''' <summary>
    ''' A folder of this test run holding the viewer beside its data files and stand-ins, copied
    ''' from the tests' bin folder once. Other parts' tests put a script of their own under the
    ''' viewer's name into bin while they run (and the real exe back as they end), so the runs
    ''' here start from their own copy.
    ''' </summary>
    Public Shared ReadOnly Property Beside As String
        Get
            If _beside Is Nothing Then
                Dim bin = Application.StartupPath
                Dim copy = Folder.Make()
                For Each pattern In {"ViewerRun.exe*", "半透明Viewer2.exe.config", "半透明Viewer2.pdb", "lib*.so", "System.*.dll"}
                    For Each f In Directory.GetFiles(bin, pattern)
                        File.Copy(f, Path.Combine(copy, Path.GetFileName(f)))
                    Next
                Next
                Dim exe = Path.Combine(bin, "半透明Viewer2.exe")
                If Not IsProgram(exe) Then exe &= ".kept"
                File.Copy(exe, Path.Combine(copy, "半透明Viewer2.exe"))
                For Each part In {"data", "軌跡Data"}
                    Directory.CreateDirectory(Path.Combine(copy, part))
                    For Each f In Directory.GetFiles(Path.Combine(bin, part))
                        File.Copy(f, Path.Combine(copy, part, Path.GetFileName(f)))
                    Next
                Next
                _beside = copy
            End If
            Return _beside
        End Get
    End Property

    Private Shared Function IsProgram(ByVal file As String) As Boolean
        If Not IO.File.Exists(file) Then Return False
        Using s = IO.File.OpenRead(file)
            Return s.ReadByte() = AscW("M"c) AndAlso s.ReadByte() = AscW("Z"c)
        End Using
    End Function

    Public Sub WaitForEnd()
        ExitedByItself = Running.WaitForExit(240000)
        If Not ExitedByItself Then Running.Kill()
    End Sub

    ''' <summary>
    ''' The reports of the run's processes (one file each), section by section: key → value.
    ''' Messages are under "message".
    ''' </summary>
    Public Function Reports() As List(Of Dictionary(Of String, String))
        Dim result As New List(Of Dictionary(Of String, String))
        For Each file In Directory.GetFiles(ReportFolder, "*.txt").OrderBy(Function(f) IO.File.GetCreationTime(f))
            Dim section As New Dictionary(Of String, String)
            For Each line In IO.File.ReadAllLines(file)
                If line = "[report]" Then
                    section = New Dictionary(Of String, String)
                    result.Add(section)
                ElseIf line.Contains("=") Then
                    Dim key = line.Substring(0, line.IndexOf("="c))
                    If result.Count = 0 Then result.Add(section)
                    section(key) = line.Substring(line.IndexOf("="c) + 1)
                End If
            Next
        Next
        Return result
    End Function

    Public Function Report(Optional ByVal index As Integer = 0) As Dictionary(Of String, String)
        Dim all = Reports()
        Assert.True(all.Count > index, "the run wrote " & all.Count & " report(s)")
        Return all(index)
    End Function

    ''' <summary>
    ''' The viewer's data folder (%APPDATA%\Galrero\半透明Viewer_).
    ''' </summary>
    Public ReadOnly Property DataFolder As String
        Get
            Return Home & "/.config/Galrero/半透明Viewer_"
        End Get
    End Property
End Class

Friend Module Folder
    Public Function Make() As String
        Dim f = Path.Combine(Path.GetTempPath(), "004_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(f)
        Return f
    End Function

    ''' <summary>
    ''' A picture of the given size (a gradient from one colour to another).
    ''' </summary>
    Public Function Picture(ByVal file As String, ByVal width As Integer, ByVal height As Integer, ByVal top As Color, ByVal bottom As Color) As String
        Using b As New Bitmap(width, height), g = Graphics.FromImage(b), brush As New LinearGradientBrush(New Rectangle(0, 0, width, height), top, bottom, LinearGradientMode.Vertical)
            g.FillRectangle(brush, 0, 0, width, height)
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' "path" in double quotes, as a command line holds it.
    ''' </summary>
    Public Function Q(ByVal path As String) As String
        Return """" & path & """"
    End Function
End Module
