Imports ImageBrowser

' All tests run one after another: the main form is the program's default instance.
<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>

''' <summary>
''' The running program (its default MainForm, started as the program starts it), the pictures the
''' tests make under the test run's HOME, and the answers a user gives to the questions it asks.
''' </summary>
Friend Module Session

    Friend ReadOnly Property Main As MainForm
        Get
            Dim form As MainForm = ImageBrowser.My.MyProject.Forms.MainForm
            If Not form.Visible Then
                form.Show()
                Application.DoEvents()
            End If
            ' The pointer of the test display stays in a corner, off the grid.
            Cursor.Position = Point.Empty
            Return form
        End Get
    End Property

    ''' <summary>A private field of the main form.</summary>
    Friend Property Field(name As String) As Object
        Get
            Return GetType(MainForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Main)
        End Get
        Set(value As Object)
            GetType(MainForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Main, value)
        End Set
    End Property

    Friend Function NewFolder(name As String) As String
        Dim folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), name & "_" & Guid.NewGuid().ToString("N").Substring(0, 6))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A one-colour picture; the format follows the extension.</summary>
    Friend Function Picture(folder As String, name As String, width As Integer, height As Integer, colour As Color) As String
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, name)
        Using b As New Bitmap(width, height)
            Using g = Graphics.FromImage(b)
                g.Clear(colour)
            End Using
            b.Save(file, If(name.EndsWith(".png"), Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg))
        End Using
        Return file
    End Function

    ''' <summary>A JPEG rated with stars in its Exif block (tag 0x4746), as a photo rated in Explorer.</summary>
    Friend Function RatedPicture(folder As String, name As String, stars As Byte) As String
        Dim file As String = Picture(folder, name, 80, 60, Color.Gray)
        Dim jpeg As Byte() = IO.File.ReadAllBytes(file)
        Dim exif As Byte() = {&HFF, &HE1, 0, 34, &H45, &H78, &H69, &H66, 0, 0,
                              &H49, &H49, &H2A, 0, 8, 0, 0, 0, 1, 0, &H46, &H47, 3, 0, 1, 0, 0, 0, stars, 0, 0, 0, 0, 0, 0, 0}
        IO.File.WriteAllBytes(file, jpeg.Take(2).Concat(exif).Concat(jpeg.Skip(2)).ToArray())
        Return file
    End Function

    ''' <summary>A two-frame animated GIF: red, then blue.</summary>
    Friend Function AnimatedGif(folder As String, name As String) As String
        Dim file As String = Path.Combine(folder, name)
        IO.File.Copy(Path.Combine(Application.StartupPath, "007_anim.gif"), file)
        Return file
    End Function

    ''' <summary>Empties the program's list, as at its start.</summary>
    Friend Sub ClearList()
        AppState.EntryCount = 0
        ReDim AppState.Entries(0)
        AppState.Entries(0).Thumbnail = New Bitmap(10, 10)
        Field("_currentIndex") = 0
        Field("ScrollPosition") = 0
        Field("_scrollOffset") = 0
        Main.HasDroppedPath = False
        ' The pointer of the test display does not pick entries by hovering (a second after this).
        Field("LastViewedTime") = Now.AddYears(1)
    End Sub

    ''' <summary>Reads the pictures of a folder (no subfolders) into an empty list.</summary>
    Friend Sub LoadFolder(folder As String)
        ClearList()
        Main.OpenPath(folder)
        Field("_currentIndex") = 1
    End Sub

    Friend Function Names() As String
        Return String.Join(",", AppState.Entries.Skip(1).Select(Function(e) e.Name))
    End Function

    Friend Function Checks() As String
        Return String.Join("", AppState.Entries.Skip(1).Select(Function(e) If(e.IsChecked, "1", "0")))
    End Function

    ''' <summary>Lets the window system run (timers, painting) for a while.</summary>
    Friend Sub Wait(milliseconds As Integer)
        Dim start = Now
        While (Now - start).TotalMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Raises an event of a control as the window system does (OnXxx).</summary>
    Friend Sub Raise(target As Control, name As String, args As EventArgs)
        GetType(Control).GetMethod("On" & name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Friend Sub Click(target As Control, x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        Raise(target, "MouseDown", New MouseEventArgs(button, 1, x, y, 0))
        Raise(target, "MouseUp", New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    Friend Function Drop(ParamArray files() As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    Private _timer As Timer
    Private _pending As New Queue(Of Object)
    Private _asked As New List(Of String)

    ''' <summary>
    ''' Answers the modal windows (questions and file dialogs) that the next action opens, one
    ''' answer each, in order: a DialogResult, or a Sub that works the window. Done returns the
    ''' texts of the questions.
    ''' </summary>
    Friend Sub Answer(ParamArray answers() As Object)
        _pending = New Queue(Of Object)(answers)
        _asked = New List(Of String)
        _timer = New Timer With {.Interval = 100}
        AddHandler _timer.Tick,
            Sub()
                Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If top Is Nothing OrElse _pending.Count = 0 Then Exit Sub
                Dim message = top.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                _asked.Add(If(message Is Nothing, top.Text, CStr(message.GetValue(top))))
                Dim result = _pending.Dequeue()
                If TypeOf result Is [Delegate] Then
                    CType(result, [Delegate]).DynamicInvoke(top)
                ElseIf result = DialogResult.OK AndAlso top.AcceptButton IsNot Nothing Then
                    ' A file dialog takes its file name from its own OK button.
                    top.AcceptButton.PerformClick()
                Else
                    top.DialogResult = CType(result, DialogResult)
                End If
            End Sub
        _timer.Start()
    End Sub

    Friend Function Done() As List(Of String)
        _timer.Stop()
        Assert.Empty(_pending)
        Return _asked
    End Function

End Module
