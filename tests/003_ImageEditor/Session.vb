Imports ImageEditor

' All tests run on one thread: the main form and its dialogs are the program's default instances.
<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>

''' <summary>
''' The running editor (the default MainForm, started as the program starts it) and the answers a
''' user gives to the windows its jobs open.
''' </summary>
Friend Module Session

    Friend ReadOnly Property Main As MainForm
        Get
            Dim form As MainForm = ImageEditor.My.MyProject.Forms.MainForm
            If Not form.Visible Then
                ' A throwaway HOME has no sound card: ALSA gets a null device, as Mono's player
                ' otherwise spins a thread for every sound the program plays.
                Dim asoundrc = Environment.GetEnvironmentVariable("HOME") & "/.asoundrc"
                If asoundrc.StartsWith(Path.GetTempPath()) AndAlso Not File.Exists(asoundrc) Then File.WriteAllText(asoundrc, "pcm.!default { type null }" & vbLf)
                ' The guide dialog of the start is answered with its default, the paused guide.
                Answer(Sub(d) CType(d, NavigationDialog).OkButton.PerformClick())
                form.Show()
                Application.DoEvents()
                Done()
            End If
            Return form
        End Get
    End Property

    ''' <summary>
    ''' Closes the running editor, answering its exit question, so that the next use starts a new one.
    ''' </summary>
    Friend Sub Restart()
        Dim form As MainForm = ImageEditor.My.MyProject.Forms.MainForm
        If Not form.Visible Then Exit Sub
        Answer(Sub(f)
                   Dim d = CType(f, ExitConfirmDialog)
                   If d.ButtonNo.Text = "未保存終了(N)" Then d.ButtonNo.PerformClick() Else d.ButtonYes.PerformClick()
               End Sub)
        form.Close()
        Done()
    End Sub

    Private _timer As Timer
    Private _pending As New Queue(Of Action(Of Form))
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
                ' The start check (StartupForm) closes itself in its Load and may stay listed as shown; it is not answered.
                Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso TypeOf f IsNot StartupForm)
                If top Is Nothing OrElse top Is busy OrElse _pending.Count = 0 Then Exit Sub
                busy = top
                AddHandler top.VisibleChanged, Sub() If Not top.Visible Then busy = Nothing
                Try
                    _pending.Dequeue()(top)
                Catch ex As Exception
                    ' A wrong window is closed, and the test fails when it ends.
                    _failure = ex
                    _pending.Clear()
                    top.DialogResult = DialogResult.Cancel
                End Try
            End Sub
        _timer.Start()
    End Sub

    ''' <summary>
    ''' Stops answering; fails when an answer went wrong or an expected window never came.
    ''' </summary>
    Friend Sub Done()
        If _timer IsNot Nothing Then _timer.Stop()
        _timer = Nothing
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
                   AnswerWithThumbnailsHeld(f, Sub()
                                                   box.Text = path
                                                   CType(f.AcceptButton, Button).PerformClick()
                                               End Sub)
               End Sub
    End Function

    Friend Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' A fresh folder for the files a test makes.
    ''' </summary>
    Friend Function WorkFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "003_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Writes a w × h image of one colour.
    ''' </summary>
    Friend Function SolidImage(ByVal file As String, ByVal w As Integer, ByVal h As Integer, ByVal c As Color) As String
        Using bmp As New Bitmap(w, h)
            Using g = Graphics.FromImage(bmp)
                g.Clear(c)
            End Using
            bmp.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Reads a private field of the main form.
    ''' </summary>
    Friend Function Field(Of T)(ByVal name As String) As T
        Return CType(GetType(MainForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Main), T)
    End Function

    ''' <summary>
    ''' Raises a control's event as the user's mouse does (OnMouseDown, OnClick, OnScroll ...).
    ''' </summary>
    Friend Sub Raise(ByVal control As Control, ByVal onEvent As String, ByVal e As EventArgs)
        control.GetType().GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

End Module
