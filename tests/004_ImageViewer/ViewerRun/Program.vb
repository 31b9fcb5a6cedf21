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
'''   click:Name    clicks the tray menu item Name of the start form
'''   raise:Name    raises Click of the item Name also where the menu hides it
'''   answer:Yes    answers the next message the viewer asks (Yes, No, Ok...)
'''   close:Type    closes the open windows of that type
'''   sleep:N       waits N seconds
'''   do:/set:/get:/accept: steps on the other windows (FormSteps.vb)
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
        Return CType(GetType(ViewerForm).GetProperty(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(Viewer), ToolStripItem)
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
        If Busy AndAlso (verb = "click" OrElse verb = "raise") Then Exit Sub
        Select Case verb
            Case "wait"
                If Not IsReady() AndAlso (Now - Started).TotalSeconds < 60 Then Exit Sub
                Steps.Dequeue()
                WaitUntil = Now.AddSeconds(1)
            Case "report"
                Steps.Dequeue()
                WriteReport()
            Case "answer"
                Steps.Dequeue()
                Answers.Enqueue(CType([Enum].Parse(GetType(MsgBoxResult), arg), MsgBoxResult))
            Case "sleep"
                Steps.Dequeue()
                WaitUntil = Now.AddSeconds(Val(arg))
            Case "do", "set", "get", "accept"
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
