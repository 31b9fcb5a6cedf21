Imports ImageViewer

' The tests share the program's default main form: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>

''' <summary>
''' The running program (the default MainForm, started as the program starts, without arguments,
''' with a stand-in viewer beside it), and the answers a user gives to the windows its jobs open.
''' </summary>
Friend Module Session

    Private Declare Function mono_runtime_set_main_args Lib "__Internal" (ByVal argc As Integer, ByVal argv As String()) As Integer

    ' The first viewer name the program looks for beside it, and its trajectory editor: where
    ' missing, the stand-in (ViewerStandIn.exe), which writes its name and arguments to StartedFile.
    Friend ReadOnly ViewerExe As String = Application.StartupPath & "/半透明Viewer.exe"
    Friend ReadOnly EditorExe As String = Application.StartupPath & "/軌跡作成.exe"
    Friend ReadOnly StartedFile As String = Environment.GetEnvironmentVariable("HOME") & "/started.txt"

    Friend ReadOnly Property Main As MainForm
        Get
            Dim form As MainForm = ImageViewer.My.MyProject.Forms.MainForm
            If Not form.Visible Then
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
                For Each exe In {ViewerExe, EditorExe}
                    If exe = ViewerExe OrElse Not File.Exists(exe) Then
                        File.Copy(Application.StartupPath & "/ViewerStandIn.exe", exe, True)
                        Dim copy = exe
                        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() File.Delete(copy)
                        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() File.Delete(copy)
                    End If
                Next
                ' Command() reads the process's arguments: the runner's are hidden while the form loads.
                Dim args = Environment.GetCommandLineArgs()
                mono_runtime_set_main_args(1, {args(0)})
                Try
                    form.Show()
                    Application.DoEvents()
                Finally
                    mono_runtime_set_main_args(args.Length, args)
                End Try
            End If
            Return form
        End Get
    End Property

    ''' <summary>
    ''' The arguments of the first start of the named exe in StartedFile, or Nothing after 20 s.
    ''' </summary>
    Friend Function Started(ByVal exe As String) As String
        Dim waited = Stopwatch.StartNew()
        Do
            If File.Exists(StartedFile) Then
                For Each line In File.ReadAllLines(StartedFile)
                    If line.StartsWith(exe & vbTab) Then Return line.Substring(exe.Length + 1)
                Next
            End If
            Threading.Thread.Sleep(100)
        Loop While waited.Elapsed.TotalSeconds < 20
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs an action that waits for a program it starts; a program of that name started by this
    ''' process is ended as soon as it is seen. True when one was seen or the stand-in wrote its start.
    ''' </summary>
    Friend Function StartsAndEnds(ByVal exe As String, ByVal action As Action) As Boolean
        File.Delete(StartedFile)
        Dim running = True
        Dim seen = False
        Dim watcher As New Threading.Thread(
            Sub()
                While running
                    For Each proc In Directory.GetDirectories("/proc").Select(Function(d) Path.GetFileName(d)).Where(Function(n) n.All(AddressOf Char.IsDigit))
                        Try
                            Dim stat = File.ReadAllText("/proc/" & proc & "/stat")
                            Dim parent = stat.Substring(stat.LastIndexOf(")"c) + 2).Split(" "c)(1)
                            If parent = Process.GetCurrentProcess().Id.ToString() AndAlso File.ReadAllText("/proc/" & proc & "/cmdline").Contains(exe) Then
                                seen = True
                                Process.GetProcessById(CInt(proc)).Kill()
                            End If
                        Catch ex As Exception
                            ' The process ended meanwhile.
                        End Try
                    Next
                    Threading.Thread.Sleep(100)
                End While
            End Sub)
        watcher.Start()
        action()
        running = False
        watcher.Join()
        Return seen OrElse File.Exists(StartedFile) AndAlso File.ReadAllText(StartedFile).StartsWith(exe & vbTab)
    End Function

    Private _timer As Timer
    Private _pending As New Queue(Of Action(Of Form))
    Private _repeat As Action(Of Form)
    Private _failure As Exception

    ''' <summary>
    ''' Answers the modal windows that the next action opens, one answer each, in order.
    ''' </summary>
    Friend Sub Answer(ParamArray answers() As Action(Of Form))
        Done()
        _pending = New Queue(Of Action(Of Form))(answers)
        Dim busy As Form = Nothing
        _timer = New Timer With {.Interval = 100}
        AddHandler _timer.Tick,
            Sub()
                Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If top Is Nothing OrElse top Is busy Then Exit Sub
                If _pending.Count = 0 AndAlso _repeat Is Nothing Then Exit Sub
                busy = top
                AddHandler top.VisibleChanged, Sub() If Not top.Visible Then busy = Nothing
                Try
                    If _pending.Count > 0 Then _pending.Dequeue()(top) Else _repeat(top)
                Catch ex As Exception
                    _failure = ex
                    _pending.Clear()
                    top.DialogResult = DialogResult.Cancel
                End Try
            End Sub
        _timer.Start()
    End Sub

    ''' <summary>
    ''' Gives the same answer to every modal window until Done.
    ''' </summary>
    Friend Sub AnswerEach(ByVal answer As Action(Of Form))
        Session.Answer()
        _repeat = answer
    End Sub

    ''' <summary>
    ''' Stops answering; fails when an answer went wrong or an expected window never came.
    ''' </summary>
    Friend Sub Done()
        If _timer IsNot Nothing Then _timer.Stop()
        _timer = Nothing
        _repeat = Nothing
        Dim failure = _failure
        _failure = Nothing
        If failure IsNot Nothing Then Throw New Exception("answer failed", failure)
        If _pending.Count > 0 Then
            _pending.Clear()
            Throw New Exception("an expected window did not open")
        End If
    End Sub

    ' Answers of a message box.
    Friend ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes
    Friend ReadOnly No As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.No
    Friend ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK

    ''' <summary>
    ''' Types a path into a file dialog's name box and clicks its Open/Save button.
    ''' </summary>
    Friend Function PickFile(ByVal path As String) As Action(Of Form)
        Return Sub(f)
                   Dim box = AllControls(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   box.Text = path
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Friend Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' A fresh folder for the files a test makes.
    ''' </summary>
    Friend Function WorkFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "012_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Writes a w × h PNG of one colour.
    ''' </summary>
    Friend Function SolidImage(ByVal file As String, ByVal w As Integer, ByVal h As Integer) As String
        Using bmp As New Bitmap(w, h)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.Teal)
            End Using
            bmp.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Reads or writes a private field of the main form.
    ''' </summary>
    Friend Function Field(Of T)(ByVal name As String) As T
        Return CType(FieldInfo(name).GetValue(Main), T)
    End Function

    Friend Sub SetField(ByVal name As String, ByVal value As Object)
        FieldInfo(name).SetValue(Main, value)
    End Sub

    Private Function FieldInfo(ByVal name As String) As Reflection.FieldInfo
        Return GetType(MainForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
    End Function

    ''' <summary>
    ''' Raises an event as the user's mouse or keyboard does (OnDragDrop, OnMouseDown, OnTick ...).
    ''' </summary>
    Friend Sub Raise(ByVal target As Object, ByVal onEvent As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Loads an image through the preview's drop, as the user does first.
    ''' </summary>
    Friend Sub DropFile(ByVal file As String)
        Dim data As New DataObject(DataFormats.FileDrop, New String() {file})
        Raise(Main.ImagePreview, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>
    ''' The option string shown under the buttons.
    ''' </summary>
    Friend ReadOnly Property Options As String
        Get
            Return Main.PathTextBox.Text
        End Get
    End Property

End Module
