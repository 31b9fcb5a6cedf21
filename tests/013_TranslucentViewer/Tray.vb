Imports System.Reflection
Imports TranslucentViewer

''' <summary>
''' Viewer用トレイ表示 as its start shows it (the My.Forms start form, its Load and its 8 tiles) on fresh
''' data files under the run's HOME, shared by the tests. The viewer it launches is a script in a temp
''' folder that writes its command line to a file. For the start's search a placeholder stands beside
''' the exe as 半透明Viewer2.exe while the tests run, where no viewer is there.
''' </summary>
Public Class TrayFixture
    Implements IDisposable
    Public ReadOnly Beside As String = Path.Combine(Application.StartupPath, "半透明Viewer2.exe")
    Public ReadOnly Found As String
    Private ReadOnly Placed As Boolean

    Public Sub New()
        Directory.CreateDirectory(ViewerOptions.ViewerDataFolder)
        For Each name In {"オプションData.dat", "オプションData一覧.dat", "Viewerコマンド今のOption.dat"}
            File.Delete(Path.Combine(ViewerOptions.ViewerDataFolder, name))
        Next
        ' Another part's self-test flag would make the start answer it and End.
        File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TestFile.Flag"))
        If Not File.Exists(Beside) Then
            T.Script(Beside, "#!/bin/sh" & vbLf)
            Placed = True
        End If
        T.Script(T.Viewer, "#!/bin/sh" & vbLf & "echo ""$*"" > """ & T.ArgsFile & """" & vbLf)
        T.F = Global.My.MyProject.Forms.TrayOptionsForm
        T.F.Show()
        ' Dialog-answering timers that earlier tests left running fire now, before these tests answer theirs.
        Dim until = Now.AddSeconds(1)
        Do While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Found = ViewerOptions.OptionsPath
        ' The tests raise the 5-second tick themselves; the viewer launched is the script.
        T.F.Timer5秒.Stop()
        ViewerOptions.OptionsPath = T.Viewer
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not T.F.IsDisposed Then T.F.Button終了.PerformClick()
        For i = 1 To 8
            T.Tile(i).Close()
        Next
        For Each d In Application.OpenForms.OfType(Of DescriptionForm)().ToList()
            d.Close()
        Next
        If Placed Then File.Delete(Beside)
        Directory.Delete(T.Folder, True)
    End Sub
End Class

''' <summary>Runs the tests in the order of their names: the last one quits the program.</summary>
Public Class ByName
    Implements Xunit.Sdk.ITestCaseOrderer

    Public Function OrderTestCases(Of TCase As Xunit.Abstractions.ITestCase)(cases As IEnumerable(Of TCase)) As IEnumerable(Of TCase) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
        Return cases.OrderBy(Function(c) c.TestMethod.Method.Name, StringComparer.Ordinal)
    End Function
End Class

Friend Module T
    Public F As TrayOptionsForm
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "013_" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Viewer As String = Path.Combine(Folder, "半透明Viewer2.exe")
    Public ReadOnly ArgsFile As String = Path.Combine(Folder, "args.txt")
    Public ReadOnly Yes As DialogResult = DialogResult.Yes
    Public ReadOnly No As DialogResult = DialogResult.No
    Private ReadOnly Answers As New Queue(Of DialogResult)
    Private WithEvents Clock As New Timer With {.Interval = 50}
    Private Handled As Form

    Public Sub Script(file As String, body As String)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, body)
        Process.Start("chmod", "+x """ & file & """").WaitForExit()
    End Sub

    Public Function Tile(i As Integer) As TrayForm
        Return CType(GetType(TrayOptionsForm).GetField("各トレイ", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F), TrayForm())(i)
    End Function

    Public Function Box(i As Integer) As CheckBox
        Return CType(F.Controls.Find("CheckBox" & i, True)(0), CheckBox)
    End Function

    ''' <summary>Makes tile i the current one and shows it, as a click on its box does.</summary>
    Public Sub Pick(i As Integer)
        If Box(i).Checked Then Box(i).Checked = False
        Box(i).Checked = True
    End Sub

    ''' <summary>Raises an event on a control as the window system does (its protected On... method).</summary>
    Public Sub Raise(target As Object, name As String, Optional args As EventArgs = Nothing)
        If args Is Nothing Then args = EventArgs.Empty
        target.GetType().GetMethod("On" & name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Public Function Drop(file As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, {file}), 0, 10, 10, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    ''' <summary>A shortcut as the WScript.Shell stand-in saves it.</summary>
    Public Function Link(name As String, target As String, Optional arguments As String = "") As String
        Dim file = Path.Combine(Folder, name)
        IO.File.WriteAllText(file, "[WScript.Shell shortcut]" & vbLf & "TargetPath=" & target & vbLf & "Arguments=" & arguments & vbLf)
        Return file
    End Function

    ''' <summary>The command line the launched viewer got.</summary>
    Public Function Launched() As String
        Dim until = Now.AddSeconds(10)
        Do Until (IO.File.Exists(ArgsFile) AndAlso New FileInfo(ArgsFile).Length > 0) OrElse Now > until
            Threading.Thread.Sleep(50)
        Loop
        Threading.Thread.Sleep(100)
        Dim line = IO.File.ReadAllText(ArgsFile).TrimEnd(vbLf(0))
        IO.File.Delete(ArgsFile)
        Return line
    End Function

    ''' <summary>Answers the next modal windows (MsgBox) that the program opens, in order.</summary>
    Public Sub Answer(ParamArray results() As DialogResult)
        Answers.Clear()
        For Each r In results
            Answers.Enqueue(r)
        Next
        Handled = Nothing
        Clock.Start()
    End Sub

    Public Function Answered() As Boolean
        Return Answers.Count = 0
    End Function

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        If Answers.Count = 0 Then Clock.Stop() : Exit Sub
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso x IsNot Handled)
        If top Is Nothing Then Exit Sub
        Handled = top
        top.DialogResult = Answers.Dequeue()
    End Sub
End Module
