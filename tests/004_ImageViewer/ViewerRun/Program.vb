Imports System.Globalization
Imports System.Reflection
Imports ImageViewer

''' <summary>
''' Runs 半透明Viewer2 as its start runs it: the viewer's own Main (My.Application, the start form
''' ViewerForm and its Load) with the command line given to this exe, in this process, which its
''' End ends. Then it takes the steps listed in VIEWER_RUN (";" between them), one a tick, as a user
''' takes them from the tray menu:
'''   wait          until the start has finished reading (the time the menu enables its items)
'''   wait:Path=V   until the value at Path (as value: reads it) is V, 20 s at most: for a state
'''                 that a timer sets
'''   report        appends what the viewer shows to VIEWER_RUN_REPORT/(pid).txt
'''   mark:Name     the same, as the section Name (mark=Name)
'''   click:Name    clicks the tray menu item Name of the start form
'''   raise:Name    raises Click of the item Name also where the menu hides it
'''   answer:Yes    answers the next message the viewer asks (Yes, No, Ok...)
'''   close:Type    closes the open windows of that type
'''   sleep:N       waits N seconds
'''   click:Layer.Name, raise:Layer.Name    the same on the shown picture window's item Name
'''   down:Layer.Name[@x]   presses the mouse on that item (at x), as the items acting on MouseDown/Up take it
'''   key:c         types c on the shown picture window;  wheel:N   turns the wheel N notches over it
'''   open          right-clicks the shown picture window and opens its menu
'''   push:Type.Name[=text]     clicks the button Name (WithEvents) of the open window Type, or sets its text
'''   get:Path      appends Path=value (ViewerState.X, Layer.X.Checked, Viewer.X ...) to the report
'''   do:/put:/read:/accept: steps on the other windows (FormSteps.vb)
'''   press:Path    presses a control of an open window: Path is the form's type name and its
'''                 member (OptionsForm.OptionCheck15); a button or menu item is clicked, a check
'''                 box turned over, a radio button chosen, another control clicked (press:P=x,y:
'''                 the mouse moves to x,y and is released there; #N instead of x,y: at character N
'''                 of a text box; press:P=2: a double click; press:P=enter/leave: the mouse enters/leaves it)
'''   set:Path=V    sets a check box, a list's index, a scroll bar's value (scrolled there) or another
'''                 property; on a checked list V is the line whose check a click turns over
'''   value:Path    appends Path=(its value) to the report (value:Label=Path: Label=(its value)); a
'''                 path may also start at ViewerState or MainForm2 (the picture window)
'''   choose:File   answers the next file dialog with File
'''   mouse:Path[=x,y[,right]]  clicks the control at Path as the X server's click reaches it: the
'''                 button's down and up messages through its window procedure (at x,y, else its
'''                 middle); a disabled control, like a real one, takes nothing
'''   shot:Name     saves the screen as Name.png beside the report
''' A copy of this exe under another name (a tool the viewer starts) only writes started=name args.
''' A message the viewer shows is written to the report (message=...) when it appears. A run
''' still there after five minutes is ended.
''' </summary>
Module Program
    Private ReadOnly Steps As New Queue(Of String)
    Private ReadOnly Answers As New Queue(Of MsgBoxResult)
    Private ReadOnly Choices As New Queue(Of String)
    Private ReportFile As String
    Private WithEvents Clock As New Timer With {.Interval = 200}
    Private Busy As Boolean
    Private WaitUntil As Date
    Private Started As Date
    Private LastMessage As String = ""
    Private WaitingSince As Date

    <STAThread>
    Sub Main(ByVal args As String())
        ReportFile = Path.Combine(Environment.GetEnvironmentVariable("VIEWER_RUN_REPORT"), Process.GetCurrentProcess().Id & ".txt")
        ' A copy under another program's name (a tool the viewer starts) only notes its start.
        Dim name = Path.GetFileName(Assembly.GetEntryAssembly().Location)
        If name <> "ViewerRun.exe" Then
            File.AppendAllText(ReportFile, "started=" & name & " " & String.Join(" ", args) & vbLf)
            Exit Sub
        End If
        RunViewer(args)
    End Sub

    Private Sub RunViewer(ByVal args As String())
        For Each s In (Environment.GetEnvironmentVariable("VIEWER_RUN") & "").Split(";"c)
            If s <> "" Then Steps.Enqueue(s)
        Next
        Started = Now
        Clock.Start()
        GetType(ViewerForm).Assembly.EntryPoint.Invoke(Nothing, New Object() {args})
    End Sub

    Private ReadOnly Property Viewer As ViewerForm
        Get
            Return Global.ImageViewer.My.MyProject.Forms.ViewerForm
        End Get
    End Property

    Private Function Item(ByVal name As String) As ToolStripItem
        If name.StartsWith("Layer.") Then Return CType(Value(name), ToolStripItem)
        Return CType(GetType(ViewerForm).GetProperty(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(Viewer), ToolStripItem)
    End Function

    ' The picture window shown (the see-through one when only it is shown).
    Private Function Layer() As MainForm2
        Dim first = ViewerState.ViewerWindowInstance
        Return If(ViewerState.SecondViewerInstance.Visible AndAlso Not first.Visible, ViewerState.SecondViewerInstance, first)
    End Function

    ' ViewerState.X, Layer.X.Y, Viewer.X: fields and properties, public or not, by reflection.
    Private Function Value(ByVal path As String) As Object
        Dim parts = path.Split("."c)
        Dim current As Object = Nothing
        Dim type As Type = GetType(ViewerState)
        If parts(0) = "Layer" Then current = Layer() : type = current.GetType()
        If parts(0) = "Viewer" Then current = Viewer : type = current.GetType()
        Const all = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.FlattenHierarchy
        For Each part In parts.Skip(1)
            Dim p = type.GetProperty(part, all)
            Dim f = type.GetField(part, all)
            If p Is Nothing AndAlso f Is Nothing Then Return "(no " & part & ")"
            current = If(p IsNot Nothing, p.GetValue(current), f.GetValue(current))
            If current Is Nothing Then Exit For
            type = current.GetType()
        Next
        Return current
    End Function

    Private Function IsReady() As Boolean
        If (Now - Started).TotalSeconds < 3 OrElse ViewerState.IsStartupShown Then Return False
        ' The start has read everything once _exitRequested is set; a start that skips that
        ' reading (a see-through start) is taken as ready once a picture window has stood 10 s,
        ' the start form's Load has returned and no reading runs. On a busy machine a reading
        ' start is still in one of them then: this clock ticks in the Load's DoEvents, and
        ' ReadWorker reads after the Load.
        Dim finished = GetType(ViewerForm).GetField("_exitRequested", BindingFlags.Instance Or BindingFlags.NonPublic)
        If CBool(finished.GetValue(Viewer)) Then Return True
        If Viewer.ReadWorker.IsBusy OrElse New StackTrace().GetFrames().Any(Function(f) f.GetMethod().DeclaringType Is GetType(ViewerForm) AndAlso f.GetMethod().Name = "OnStartup") Then Return False
        Return (Now - Started).TotalSeconds >= 10 AndAlso (ViewerState.ViewerWindowInstance.Visible OrElse ViewerState.SecondViewerInstance.Visible)
    End Function

    Private Sub Tick() Handles Clock.Tick
        ' A run a test left behind (its steps failed) does not stay: it ends after five minutes.
        If (Now - Started).TotalSeconds > 300 Then Environment.Exit(2)
        CheckMessage()
        CheckFileDialog()
        If Now < WaitUntil OrElse Steps.Count = 0 Then Exit Sub
        Dim s = Steps.Peek()
        Dim verb = s.Split(":"c)(0)
        Dim arg = If(s.Contains(":"), s.Substring(s.IndexOf(":"c) + 1), "")
        If Busy AndAlso {"click", "raise", "key", "wheel", "down"}.Contains(verb) Then Exit Sub
        ' The other steps wait for a click still running, but not for one that shows a modal window.
        If Busy AndAlso Now < WaitUntil.AddSeconds(4) AndAlso verb <> "answer" Then Exit Sub
        Select Case verb
            Case "wait"
                If arg <> "" Then
                    If WaitingSince = Nothing Then WaitingSince = Now
                    If Read(arg.Substring(0, arg.IndexOf("="c))) <> arg.Substring(arg.IndexOf("="c) + 1) AndAlso (Now - WaitingSince).TotalSeconds < 20 Then Exit Sub
                    WaitingSince = Nothing
                    Steps.Dequeue()
                    Exit Sub
                End If
                If Not IsReady() AndAlso (Now - Started).TotalSeconds < 60 Then Exit Sub
                Steps.Dequeue()
                WaitUntil = Now.AddSeconds(1)
            Case "report", "mark"
                Steps.Dequeue()
                WriteReport()
                If verb = "mark" Then File.AppendAllText(ReportFile, "mark=" & arg & vbLf)
            Case "answer"
                Steps.Dequeue()
                Answers.Enqueue(CType([Enum].Parse(GetType(MsgBoxResult), arg), MsgBoxResult))
            Case "sleep"
                Steps.Dequeue()
                WaitUntil = Now.AddSeconds(Val(arg))
            Case "get"
                Steps.Dequeue()
                Dim v = Value(arg)
                File.AppendAllText(ReportFile, arg & "=" & If(TypeOf v Is Single OrElse TypeOf v Is Double, CDbl(v).ToString("0.##", CultureInfo.InvariantCulture), Convert.ToString(v, CultureInfo.InvariantCulture)) & vbLf)
            Case "open"
                Steps.Dequeue()
                Dim box = Layer().PictureBoxScreen
                For Each name In {"OnMouseDown", "OnMouseUp"}
                    GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, New Object() {New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0)})
                Next
                box.ContextMenuStrip.Show(box, New Point(10, 10))
            Case "key", "wheel", "down"
                Steps.Dequeue()
                Dim target = If(verb = "down", Nothing, Layer().TextBox1)
                Busy = True
                Viewer.BeginInvoke(New Action(
                    Sub()
                        Try
                            If verb = "key" Then
                                GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {New KeyPressEventArgs(arg(0))})
                            ElseIf verb = "wheel" Then
                                GetType(Control).GetMethod("OnMouseWheel", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {New MouseEventArgs(MouseButtons.None, 0, 0, 0, CInt(Val(arg)) * 120)})
                            Else
                                Dim at = arg.Split("@"c)
                                Dim press As New MouseEventArgs(MouseButtons.Left, 1, CInt(Val(at.ElementAtOrDefault(1))), 5, 0)
                                For Each name In {"OnMouseDown", "OnMouseUp"}
                                    GetType(ToolStripItem).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Item(at(0)), New Object() {press})
                                Next
                            End If
                        Catch ex As Exception
                            File.AppendAllText(ReportFile, "error=" & If(ex.InnerException, ex).ToString().Replace(vbLf, " ") & vbLf)
                        Finally
                            Busy = False
                        End Try
                    End Sub))
                WaitUntil = Now.AddSeconds(1)
            Case "push"
                Steps.Dequeue()
                Dim parts = arg.Split({"."c, "="c}, 3)
                Dim form = Application.OpenForms.Cast(Of Form)().First(Function(x) x.GetType().Name = parts(0))
                Dim control = CType(form.GetType().GetProperty(parts(1), BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form), Control)
                ' Posted: the button may ask something that the next steps answer.
                Viewer.BeginInvoke(New Action(Sub() If parts.Length = 3 Then control.Text = parts(2) Else CType(control, Button).PerformClick()))
            Case "do", "put", "read", "accept"
                Steps.Dequeue()
                FormSteps.Take(verb, arg, ReportFile)
                WaitUntil = Now.AddSeconds(1)
            Case "close"
                Steps.Dequeue()
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = arg).ToList()
                    f.Close()
                Next
            Case "press", "set"
                Steps.Dequeue()
                Viewer.BeginInvoke(New Action(Sub() Act(verb, arg)))
                WaitUntil = Now.AddSeconds(1)
            Case "value"
                Steps.Dequeue()
                Dim label = arg
                If arg.Contains("=") Then
                    label = arg.Substring(0, arg.IndexOf("="c))
                    arg = arg.Substring(arg.IndexOf("="c) + 1)
                End If
                File.AppendAllText(ReportFile, label & "=" & Read(arg) & vbLf)
            Case "choose"
                Steps.Dequeue()
                Choices.Enqueue(arg)
            Case "mouse"
                Steps.Dequeue()
                Viewer.BeginInvoke(New Action(Sub() Mouse(arg)))
                WaitUntil = Now.AddSeconds(1)
            Case "shot"
                Steps.Dequeue()
                Dim screen = System.Windows.Forms.Screen.PrimaryScreen.Bounds
                Using b As New Bitmap(screen.Width, screen.Height), g = Graphics.FromImage(b)
                    g.CopyFromScreen(0, 0, 0, 0, screen.Size)
                    b.Save(Path.Combine(Path.GetDirectoryName(ReportFile), arg & ".png"), Imaging.ImageFormat.Png)
                End Using
            Case "click", "raise"
                Steps.Dequeue()
                Dim target = Item(arg)
                Busy = True
                ' Posted, so that this tick ends: Mono fires no timer again while its tick runs,
                ' and the click may open a modal window that the next steps answer.
                Viewer.BeginInvoke(New Action(
                    Sub()
                        Try
                            If verb = "click" Then
                                target.PerformClick()
                            Else
                                GetType(ToolStripItem).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {EventArgs.Empty})
                            End If
                        Catch ex As Exception
                            File.AppendAllText(ReportFile, "error=" & If(ex.InnerException, ex).ToString().Replace(vbLf, " ") & vbLf)
                        Finally
                            Busy = False
                        End Try
                    End Sub))
                WaitUntil = Now.AddSeconds(1)
        End Select
    End Sub

    ''' <summary>
    ''' The object a path names: an open window of that type (or ViewerState, or MainForm2 for
    ''' the picture window), then its members in turn.
    ''' </summary>
    Private Function Find(ByVal path As String) As Object
        Dim parts = path.Split("."c)
        Dim current As Object = Nothing
        Dim type As Type
        If parts(0) = "ViewerState" Then
            type = GetType(ViewerState)
        ElseIf parts(0) = "MainForm2" Then
            current = ViewerState.ViewerWindowInstance
            type = current.GetType()
        Else
            current = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().Name = parts(0))
            type = current.GetType()
        End If
        Const all = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase
        For Each name In parts.Skip(1)
            Dim t = type
            Dim p As PropertyInfo = Nothing
            Dim f As FieldInfo = Nothing
            Do While t IsNot Nothing AndAlso p Is Nothing AndAlso f Is Nothing
                p = t.GetProperty(name, all Or BindingFlags.DeclaredOnly)
                If p Is Nothing Then f = t.GetField(name, all Or BindingFlags.DeclaredOnly)
                t = t.BaseType
            Loop
            current = If(p IsNot Nothing, p.GetValue(current), f.GetValue(current))
            If current Is Nothing Then Return Nothing
            type = current.GetType()
        Next
        Return current
    End Function

    ''' <summary>
    ''' The value at a path as the value step writes it (a list joined by "|", a failure as the
    ''' exception's name).
    ''' </summary>
    Private Function Read(ByVal path As String) As String
        Dim v As Object
        Try
            v = Find(path)
            If TypeOf v Is Image Then v = FormSteps.Shown(v)
            If TypeOf v Is IEnumerable AndAlso Not TypeOf v Is String Then v = String.Join("|", CType(v, IEnumerable).Cast(Of Object)())
        Catch ex As Exception
            v = ex.GetType().Name
        End Try
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    Private Sub Act(ByVal verb As String, ByVal arg As String)
        Dim path = arg.Split("="c)(0)
        Dim value = If(arg.Contains("="), arg.Substring(arg.IndexOf("="c) + 1), "")
        Try
            Dim target = Find(path)
            ' As a user does, the tab holding the control is chosen first.
            Dim page = TryCast(target, Control)
            Do While page IsNot Nothing
                If TypeOf page Is TabPage Then CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
                page = page.Parent
            Loop
            If verb = "set" Then
                If TypeOf target Is CheckedListBox Then
                    ' A click on line N turns its check over.
                    Dim list = CType(target, CheckedListBox)
                    Dim line = CInt(value)
                    list.SetItemChecked(line, Not list.GetItemChecked(line))
                    Raise(list, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, line * list.ItemHeight + 2, 0))
                ElseIf Not TypeOf target Is Control Then
                    Dim owner = Find(path.Substring(0, path.LastIndexOf("."c)))
                    Dim member = owner.GetType().GetProperty(path.Substring(path.LastIndexOf("."c) + 1))
                    member.SetValue(owner, Convert.ChangeType(value, member.PropertyType, CultureInfo.InvariantCulture))
                ElseIf TypeOf target Is CheckBox Then
                    CType(target, CheckBox).Checked = CBool(value)
                ElseIf TypeOf target Is ListControl Then
                    CType(target, ListControl).SelectedIndex = CInt(value)
                ElseIf TypeOf target Is ScrollBar Then
                    Dim bar = CType(target, ScrollBar)
                    bar.Value = CInt(value)
                    Raise(bar, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, bar.Value))
                Else
                    CType(target, Control).Text = value
                End If
            ElseIf TypeOf target Is ToolStripItem Then
                CType(target, ToolStripItem).PerformClick()
            ElseIf TypeOf target Is CheckBox OrElse TypeOf target Is RadioButton Then
                ' A click turns a check box over (a radio button on) and raises Click.
                Raise(target, "OnClick", EventArgs.Empty)
            ElseIf TypeOf target Is Button AndAlso value = "" Then
                CType(target, Button).PerformClick()
            ElseIf value = "2" Then
                Raise(target, "OnDoubleClick", EventArgs.Empty)
            ElseIf value = "enter" OrElse value = "leave" Then
                Raise(target, If(value = "enter", "OnMouseEnter", "OnMouseLeave"), EventArgs.Empty)
            ElseIf value <> "" Then
                ' #N: at character N of a text box.
                Dim xy = value.Split(","c)
                If value.StartsWith("#") Then
                    Dim at = CType(target, TextBoxBase).GetPositionFromCharIndex(CInt(xy(0).Substring(1)))
                    xy = {CStr(at.X + 2), CStr(at.Y + 2)}
                End If
                Dim mouse As New MouseEventArgs(MouseButtons.Left, 1, CInt(xy(0)), CInt(xy(1)), 0)
                For Each e In {"OnMouseMove", "OnMouseDown", "OnMouseUp", "OnMouseClick"}
                    Raise(target, e, mouse)
                Next

            Else
                Raise(target, "OnClick", EventArgs.Empty)
            End If
        Catch ex As Exception
            File.AppendAllText(ReportFile, "error=" & path & " " & ex.GetBaseException().GetType().Name & " " & ex.GetBaseException().Message.Replace(vbLf, " ") & vbLf)
        End Try
    End Sub

    Private Sub Mouse(ByVal arg As String)
        Dim path = arg.Split("="c)(0)
        Try
            Dim target = CType(Find(path), Control)
            Dim at = If(arg.Contains("="), arg.Substring(arg.IndexOf("="c) + 1), "").Split(","c)
            Dim x = If(at(0) = "", target.Width \ 2, CInt(at(0)))
            Dim y = If(at.Length > 1, CInt(at(1)), target.Height \ 2)
            Dim down = If(at.Length > 2, &H204, &H201)
            If Not target.Enabled Then Exit Sub
            Dim wndProc = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)
            wndProc.Invoke(target, New Object() {Message.Create(target.Handle, down, New IntPtr(If(down = &H201, 1, 2)), New IntPtr(y << 16 Or x))})
            If Not target.IsDisposed Then wndProc.Invoke(target, New Object() {Message.Create(target.Handle, down + 1, IntPtr.Zero, New IntPtr(y << 16 Or x))})
        Catch ex As Exception
            File.AppendAllText(ReportFile, "error=" & path & " " & ex.GetBaseException().GetType().Name & " " & ex.GetBaseException().Message.Replace(vbLf, " ") & vbLf)
        End Try
    End Sub

    Private Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' A file dialog (Mono's DialogForm) that is open takes the next file a choose step gave,
    ''' answered with its thumbnail maker held (MonoFileDialog.vb).
    ''' </summary>
    Private Sub CheckFileDialog()
        If Choices.Count = 0 Then Exit Sub
        Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "DialogForm" AndAlso f.Visible)
        If dialog Is Nothing Then Exit Sub
        Dim boxes As New List(Of ComboBox)
        Dim walk As Action(Of Control) = Sub(c)
                                             If TypeOf c Is ComboBox Then boxes.Add(CType(c, ComboBox))
                                             For Each child As Control In c.Controls
                                                 walk(child)
                                             Next
                                         End Sub
        walk(dialog)
        ' The file name box is the one that can be typed into.
        Dim box = boxes.First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown)
        box.Text = Choices.Dequeue()
        dialog.BeginInvoke(New Action(Sub() AnswerWithThumbnailsHeld(dialog, Sub() CType(dialog.AcceptButton, Button).PerformClick())))
    End Sub

    Private Sub CheckMessage()
        Dim box = ViewerState.StatusLogInstance
        If box Is Nothing OrElse Not box.IsOpen Then Exit Sub
        If box.PendingMessage <> LastMessage Then
            LastMessage = box.PendingMessage
            File.AppendAllText(ReportFile, "message=" & LastMessage.Replace(vbCrLf, " ") & vbLf)
        End If
        If Answers.Count > 0 Then
            box.Answer(Answers.Dequeue())
            LastMessage = ""
        End If
    End Sub

    Private Sub WriteReport()
        Dim first = ViewerState.ViewerWindowInstance
        Dim second = ViewerState.SecondViewerInstance
        Dim shown = If(second.Visible AndAlso Not first.Visible, second, first)
        Dim inv = CultureInfo.InvariantCulture
        Dim lines As New List(Of String) From {
            "[report]",
            "file=" & ViewerState.FilePath,
            "title=" & shown.Text,
            "picture=" & ViewerState.ImageHover.Width & "x" & ViewerState.ImageHover.Height,
            "size=" & CInt(ViewerState.PanX) & "x" & CInt(ViewerState.PanY),
            "alpha=" & ViewerState.AlphaMax,
            "opacity=" & shown.Opacity.ToString("0.00", inv),
            "viewers=" & first.Visible & "," & second.Visible,
            "list=" & String.Join("|", ViewerState.ThumbnailInstance.FilePaths.Select(Function(p) Path.GetFileName(p))),
            "forms=" & String.Join(",", Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name).Distinct()),
            "displays=" & Item("NormalDisplayMenuItem").Available & "," & Item("MultiDisplayMenuItem").Available,
            "displayChecked=" & CType(Item("NormalDisplayMenuItem"), ToolStripMenuItem).Checked & "," & CType(Item("MultiDisplayMenuItem"), ToolStripMenuItem).Checked,
            "confirmDelete=" & first.MenuItem39.Checked
        }
        File.AppendAllText(ReportFile, String.Join(vbLf, lines) & vbLf)
    End Sub
End Module
