Imports System.Reflection
Imports TrajectoryEditor
Imports TrajectoryEditor.MotionData

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The start form as the program builds and shows it, shared by every test; its folders lie in the
''' run's HOME. While the tests run, a script that writes its arguments to HOME/viewer-args.txt
''' stands beside the exe as 半透明Viewer2.exe; a viewer already there is put back afterwards.
''' </summary>
Public Class EditorFixture
    Implements IDisposable
    Private ReadOnly Kept As String = Ed.ViewerPath & ".kept"

    ''' <summary>
    ''' Started with arguments, the program hands them to the viewer and ends. The runner's own
    ''' arguments are taken off the process's command line, so the form starts as from a plain start.
    ''' </summary>
    <Runtime.InteropServices.DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(argc As Integer, argv As String()) As Integer
    End Function

    Public Sub New()
        mono_runtime_set_main_args(1, {Environment.GetCommandLineArgs()(0)})
        Ed.NoTestFlag()
        Dim script As String = "#!/bin/sh" & vbLf & "echo ""$*"" >> ""$HOME/viewer-args.txt""" & vbLf
        If File.Exists(Ed.ViewerPath) AndAlso File.ReadAllText(Ed.ViewerPath) <> script Then File.Copy(Ed.ViewerPath, Kept, True)
        File.WriteAllText(Ed.ViewerPath, script)
        Process.Start("chmod", "+x """ & Ed.ViewerPath & """").WaitForExit()
        Dim sample As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), "Viewer保存", "Sample")
        Directory.CreateDirectory(sample)
        Using image As New Bitmap(40, 20)
            image.Save(Path.Combine(sample, "sample.png"))
        End Using
        Ed.F.Show()
        Application.DoEvents()
        Ed.F.MenuItem9.HideDropDown()
    End Sub

    ''' <summary>The forms stay open (closing the start form ends the process) but go quiet.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ed.F.RefreshTimer.Enabled = False
        Ed.F.Host.Hide()
        Ed.F.Hide()
        File.Delete(Ed.ViewerPath)
        If File.Exists(Kept) Then File.Move(Kept, Ed.ViewerPath)
    End Sub
End Class

<CollectionDefinition("Editor")>
Public Class EditorCollection
    Implements ICollectionFixture(Of EditorFixture)
End Class

Friend Module Ed
    Public ReadOnly ViewerPath As String = Path.Combine(Application.StartupPath, "半透明Viewer2.exe")
    Public ReadOnly ArgsFile As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "viewer-args.txt")
    Public ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes
    Public ReadOnly No As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.No
    Public ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK
    Public ReadOnly Shut As Action(Of Form) = Sub(f) f.Close()
    Private ReadOnly Steps As New Queue(Of Action(Of Form))
    Private WithEvents Clock As New Timer With {.Interval = 50}
    Private Handled As Form

    Public ReadOnly Property F As CurveEditorForm
        Get
            Return Global.TrajectoryEditor.My.MyProject.Forms.MainForm
        End Get
    End Property

    ''' <summary>
    ''' Queues what to do with each modal window the program opens next, in order, in place of
    ''' anything still queued.
    ''' </summary>
    Public Sub Modal(ParamArray acts() As Action(Of Form))
        Steps.Clear()
        For Each a In acts
            Steps.Enqueue(a)
        Next
        Clock.Start()
    End Sub

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        If Steps.Count = 0 Then Clock.Stop() : Exit Sub
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso x IsNot Handled)
        If top Is Nothing Then Exit Sub
        Handled = top
        ' A dialog that the program shows again is the same window: once hidden, it counts as new.
        AddHandler top.VisibleChanged, Sub(s, ev) If Not top.Visible Then Handled = Nothing
        Steps.Dequeue()(top)
    End Sub

    ''' <summary>
    ''' Acts on a library window only once its Load has ended (the last step fills the drive list);
    ''' Load pumps messages half way, so the window is already shown before that.
    ''' </summary>
    Public Function Loaded(act As Action(Of LoadSaveForm)) As Action(Of Form)
        Return Sub(f)
                   Dim list As LoadSaveForm = DirectCast(f, LoadSaveForm)
                   If list.UsbDriveComboBox.Items.Count > 0 Then
                       act(list)
                   Else
                       Handled = Nothing
                       Steps.Enqueue(Loaded(act))
                   End If
               End Sub
    End Function

    ''' <summary>True when every queued window was answered.</summary>
    Public Function Answered() As Boolean
        Return Steps.Count = 0
    End Function

    ''' <summary>
    ''' A start finds no developer test flag (AppData\TestFile.Flag, which ends the program at start);
    ''' other parts' tests may leave one.
    ''' </summary>
    Public Sub NoTestFlag()
        File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TestFile.Flag"))
    End Sub

    Public Sub Pump(ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Raises a mouse (or enter/leave) event on a control as the window system does.</summary>
    Public Sub Mouse(target As Object, kind As String, Optional button As MouseButtons = MouseButtons.None, Optional at As Point = Nothing)
        Dim args As EventArgs = EventArgs.Empty
        If kind.StartsWith("MouseEnter") Or kind.StartsWith("MouseLeave") Then
        Else
            args = New MouseEventArgs(button, If(kind = "MouseMove", 0, 1), at.X, at.Y, 0)
        End If
        target.GetType().GetMethod("On" & kind, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    ''' <summary>A press, a small drag to the point and a release on the canvas.</summary>
    Public Sub Drag(button As MouseButtons, from As Point, [to] As Point)
        Mouse(F.CanvasBox, "MouseMove", MouseButtons.None, from)
        Mouse(F.CanvasBox, "MouseDown", button, from)
        Mouse(F.CanvasBox, "MouseMove", button, New Point(from.X + 1, from.Y + 1))
        Mouse(F.CanvasBox, "MouseMove", button, [to])
        Mouse(F.CanvasBox, "MouseUp", button, [to])
    End Sub

    Public Sub Click(at As Point, Optional button As MouseButtons = MouseButtons.Left)
        Mouse(F.CanvasBox, "MouseDown", button, at)
        Mouse(F.CanvasBox, "MouseUp", button, at)
    End Sub

    ''' <summary>The canvas pixel of position key k.</summary>
    Public Function Px(k As Integer) As Point
        Return New Point(CInt(F.OffsetX + PositionKeys(k).StartFrame * F.ScaleX), CInt(F.OffsetY + PositionKeys(k).EndFrame * F.ScaleY))
    End Function

    ''' <summary>Moves the mouse onto key k (hover selects it on the canvas) and returns its pixel.</summary>
    Public Function Hover(k As Integer) As Point
        F.CanvasBox.Refresh()
        Mouse(F.CanvasBox, "MouseMove", MouseButtons.None, New Point(Px(k).X - 1, Px(k).Y))
        Mouse(F.CanvasBox, "MouseMove", MouseButtons.None, Px(k))
        Return Px(k)
    End Function

    ''' <summary>
    ''' A path through the given x, y pairs, each key 1000 ms after the last, with one scale (50 %),
    ''' rotation (0) and opacity (100 %) key per point; the program then rebuilds its timings.
    ''' </summary>
    Public Sub PathOf(ParamArray xy() As Integer)
        Dim n As Integer = xy.Length \ 2 - 1
        ReDim PositionKeys(n), ScaleKeys(n), RotateKeys(n), AlphaKeys(n)
        For i = 0 To n
            Dim t As Integer = If(i = 0, 0, 1000)
            PositionKeys(i) = New PositionKeyframe With {.StartFrame = xy(2 * i), .EndFrame = xy(2 * i + 1), .PositionX = t}
            ScaleKeys(i) = New AnimationKeyframe With {.KeyStart = 50, .ValueX = t}
            RotateKeys(i) = New AnimationKeyframe With {.ValueX = t}
            AlphaKeys(i) = New AnimationKeyframe With {.Step = 100, .ValueX = t}
        Next
        Tracker.RecalculateTimings()
        F.ActiveGroup = 1 : F.ToolMode = 1 : F.SelectedIndex = -1 : F.ActiveIndex = -1
        F.FirstGroupTool = 1 : F.Divisor = 1 : F.KindFourState = 1
        F.Canvas = New Bitmap(F.CanvasBox.Width, F.CanvasBox.Height)
        F.CanvasBox.Refresh()
    End Sub

    ''' <summary>
    ''' True when the list shows on screen what it shows once it is drawn again: a list that was not
    ''' redrawn still shows its old values there.
    ''' </summary>
    Public Function OnScreen(list As PictureBox) As Boolean
        Dim shot = Function()
                       Pump(300)
                       Dim b As New Bitmap(list.Width, list.Height)
                       Using g = Graphics.FromImage(b)
                           g.CopyFromScreen(list.PointToScreen(Point.Empty), Point.Empty, list.Size)
                       End Using
                       Return b
                   End Function
        Using shown = shot()
            list.Refresh()
            Using drawn = shot()
                For x = 0 To list.Width - 1
                    For y = 0 To list.Height - 1
                        If drawn.GetPixel(x, y) <> shown.GetPixel(x, y) Then Return False
                    Next
                Next
            End Using
        End Using
        Return True
    End Function

    Public Function Pos() As String
        Return String.Join(" ", PositionKeys.Select(Function(k) k.StartFrame & "," & k.EndFrame))
    End Function
End Module
