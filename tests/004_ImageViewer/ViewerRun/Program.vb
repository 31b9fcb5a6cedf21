Imports System.Globalization
Imports System.Reflection
Imports ImageViewer

''' <summary>
''' Runs 半透明Viewer2 as its start runs it: the viewer's own Main (My.Application, the start form
''' ViewerForm and its Load) with the command line given to this exe, in this process, which its
''' End ends. Then it takes the steps listed in VIEWER_RUN (";" between them), one a tick, as a user
''' takes them from the tray menu:
'''   wait          until the start has finished reading (the time the menu enables its items)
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
'''   press:Type.Name[=text]    clicks the button Name (WithEvents) of the open window Type, or sets its text
'''   get:Path      appends Path=value (ViewerState.X, Layer.X.Checked, Viewer.X ...) to the report
'''   do:/put:/read:/accept: steps on the other windows (FormSteps.vb)
''' A message the viewer shows is written to the report (message=...) when it appears. A run
''' still there after two minutes is ended.
''' </summary>
Module Program
    Private ReadOnly Steps As New Queue(Of String)
    Private ReadOnly Answers As New Queue(Of MsgBoxResult)
    Private ReportFile As String
    Private WithEvents Clock As New Timer With {.Interval = 200}
    Private Busy As Boolean
    Private WaitUntil As Date
    Private Started As Date
    Private LastMessage As String = ""

    <STAThread>
    Sub Main(ByVal args As String())
        ReportFile = Path.Combine(Environment.GetEnvironmentVariable("VIEWER_RUN_REPORT"), Process.GetCurrentProcess().Id & ".txt")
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
        ' reading (a see-through start) is taken as ready once a picture window has stood 10 s.
        Dim finished = GetType(ViewerForm).GetField("_exitRequested", BindingFlags.Instance Or BindingFlags.NonPublic)
        If CBool(finished.GetValue(Viewer)) Then Return True
        Return (Now - Started).TotalSeconds >= 10 AndAlso (ViewerState.ViewerWindowInstance.Visible OrElse ViewerState.SecondViewerInstance.Visible)
    End Function

    Private Sub Tick() Handles Clock.Tick
        ' A run a test left behind (its steps failed) does not stay: it ends after two minutes.
        If (Now - Started).TotalSeconds > 120 Then Environment.Exit(2)
        CheckMessage()
        If Now < WaitUntil OrElse Steps.Count = 0 Then Exit Sub
        Dim s = Steps.Peek()
        Dim verb = s.Split(":"c)(0)
        Dim arg = If(s.Contains(":"), s.Substring(s.IndexOf(":"c) + 1), "")
        If Busy AndAlso {"click", "raise", "key", "wheel", "down"}.Contains(verb) Then Exit Sub
        ' The other steps wait for a click still running, but not for one that shows a modal window.
        If Busy AndAlso Now < WaitUntil.AddSeconds(4) AndAlso verb <> "answer" Then Exit Sub
        Select Case verb
            Case "wait"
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
            Case "press"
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
