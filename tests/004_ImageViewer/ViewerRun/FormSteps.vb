' Carries out the do, put, read and accept steps against the viewer's windows by reflection. Take
' wraps TakeStep so that a failing step becomes an error= line in the report and the run goes on.
' Resolve turns a dotted path into a value by starting at a type of the viewer's assembly, or at
' ViewerState, and walking each part through Member. A do step is posted to the start form and
' comes back later as the verb run, which either calls a method or clicks the member at the path.
' Shown turns any value into the text that read writes.
Imports System.Globalization
Imports System.Reflection
Imports ImageViewer

''' <summary>
''' Steps on the viewer's other windows, as a user takes them there:
'''   do:Path         clicks the control or menu item at Path (Button, ToolStripItem, check or
'''                   radio box), or calls the method at Path; "do:Path 1,abc" gives it arguments
'''   put:Path=value  sets the field or property at Path
'''   read:Path       appends "Path=value" to the report
'''   accept:name     accepts the open file dialog (with that file name, if given)
''' Path starts at a shared member of the viewer's modules (ThumbnailInstance, ViewerWindowInstance,
''' or Module.Member such as DrawingResources.Canvas) and walks fields, properties and array indexes
''' ("FilePaths(1)", "FilePaths.Length").
''' </summary>
Friend Module FormSteps
    ''' <summary>
    ''' Types named in paths are looked up in the viewer's assembly, found through ViewerForm.
    ''' </summary>
    Private ReadOnly Viewer As Assembly = GetType(ViewerForm).Assembly
    ''' <summary>
    ''' Static and Instance together let one lookup serve both a module (a Type owner) and an
    ''' object, and IgnoreCase lets paths ignore letter case.
    ''' </summary>
    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.IgnoreCase

    Public Sub Take(ByVal verb As String, ByVal arg As String, ByVal reportFile As String)
        Try
            TakeStep(verb, arg, reportFile)
        Catch ex As Exception
            ' GetBaseException unwraps reflection's TargetInvocationException so the viewer's own
            ' exception is written, and line feeds are replaced so the entry stays on one report
            ' line.
            File.AppendAllText(reportFile, "error=" & arg & ": " & ex.GetBaseException().ToString().Replace(vbLf, " ") & vbLf)
        End Try
    End Sub

    Private Sub TakeStep(ByVal verb As String, ByVal arg As String, ByVal reportFile As String)
        Select Case verb
            Case "read"
                File.AppendAllText(reportFile, arg & "=" & Shown(Resolve(arg)) & vbLf)
            Case "put"
                ' Only the first "=" splits, so "A.B=x=y" sets A.B to "x=y".
                Dim target = arg.Substring(0, arg.IndexOf("="c))
                Assign(target, arg.Substring(arg.IndexOf("="c) + 1))
            Case "do"
                ' Posted, so that a window this opens modally is answered by the next steps.
                Global.ImageViewer.My.MyProject.Forms.ViewerForm.BeginInvoke(New Action(Sub() Take("run", arg, reportFile)))
            Case "run"
                Run(arg)
            Case "accept"
                ' The open file dialog takes the name given (or the one it offers) and is accepted.
                For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "DialogForm").ToList()
                    ' The name box is the combo box whose text ends with the given file's
                    ' extension and holds no "*"; First throws when none matches, and Take reports
                    ' it.
                    If arg <> "" Then dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(Path.GetExtension(arg)) AndAlso Not c.Text.Contains("*")).Text = arg
                    AnswerWithThumbnailsHeld(dialog, Sub() CType(dialog.AcceptButton, Button).PerformClick())
                Next
        End Select
    End Sub

    Friend Function Shown(ByVal value As Object) As String
        If value Is Nothing Then Return ""
        ' Numbers and dates use the invariant culture, so 1.5 reads "1.5" on any locale.
        If TypeOf value Is IFormattable AndAlso Not TypeOf value Is Array Then Return CType(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        ' Array elements are formatted recursively and joined with "|", e.g. {"a.png","b.png"}
        ' gives "a.png|b.png".
        If TypeOf value Is Array Then Return String.Join("|", CType(value, Array).Cast(Of Object)().Select(Function(x) Shown(x)))
        If TypeOf value Is Bitmap Then
            Dim b = CType(value, Bitmap)
            ' A bitmap reads as its size and its centre pixel's ARGB in eight hex digits; for
            ' 320x240 the pixel at (160,120) is sampled.
            Return b.Width & "x" & b.Height & " " & b.GetPixel(b.Width \ 2, b.Height \ 2).ToArgb().ToString("X8")
        End If
        If TypeOf value Is Control Then Return CType(value, Control).Text
        Return value.ToString()
    End Function

    Private Sub Run(ByVal arg As String)
        Dim args As String() = {}
        ' Arguments follow the first space and split on commas, e.g. "Canvas.Zoom 1,abc" gives the
        ' name Canvas.Zoom and the arguments "1" and "abc".
        If arg.Contains(" ") Then
            args = arg.Substring(arg.IndexOf(" "c) + 1).Split(","c)
            arg = arg.Substring(0, arg.IndexOf(" "c))
        End If
        Dim dot = arg.LastIndexOf("."c)
        Dim owner = Resolve(arg.Substring(0, dot))
        Dim name = arg.Substring(dot + 1)
        Dim t = If(TypeOf owner Is Type, CType(owner, Type), owner.GetType())
        Dim instance = If(TypeOf owner Is Type, Nothing, owner)
        ' The method must match the name, ignoring case, and the argument count; among overloads
        ' with that count, the first one GetMethods lists is used.
        Dim method = t.GetMethods(Any).FirstOrDefault(Function(m) String.Equals(m.Name, name, StringComparison.OrdinalIgnoreCase) AndAlso m.GetParameters().Length = args.Length)
        If method IsNot Nothing Then
            method.Invoke(instance, method.GetParameters().Select(Function(p, i) Convert(args(i), p.ParameterType)).ToArray())
            Exit Sub
        End If
        ' Without such a method, the member is acted on as its type is used by hand: menu items
        ' and buttons clicked, a radio button chosen, a check box turned over.
        Dim target = Member(owner, name)
        If TypeOf target Is ToolStripItem Then
            CType(target, ToolStripItem).PerformClick()
        ElseIf TypeOf target Is Button Then
            CType(target, Button).PerformClick()
        ElseIf TypeOf target Is RadioButton Then
            CType(target, RadioButton).Checked = True
        ElseIf TypeOf target Is CheckBox Then
            CType(target, CheckBox).Checked = Not CType(target, CheckBox).Checked
        ElseIf TypeOf target Is Control Then
            ' OnClick is protected, so it is reached through reflection.
            GetType(Control).GetMethod("OnClick", Any).Invoke(target, New Object() {EventArgs.Empty})
        End If
    End Sub

    Private Function Convert(ByVal value As String, ByVal type As Type) As Object
        ' A ByRef parameter's type is T&, so its element type is used as the conversion target.
        If type.IsByRef Then type = type.GetElementType()
        ' An Object parameter gets the raw string, and an EventArgs parameter gets
        ' EventArgs.Empty.
        If type Is GetType(Object) OrElse type Is GetType(EventArgs) Then Return If(type Is GetType(EventArgs), EventArgs.Empty, CObj(value))
        If type Is GetType(MouseEventArgs) Then
            ' The text is "Button x y [delta]", e.g. "Left 10 20" gives one left click at (10,20)
            ' with delta 0.
            Dim p = value.Split(" "c)
            Return New MouseEventArgs(CType([Enum].Parse(GetType(MouseButtons), p(0)), MouseButtons), 1, CInt(p(1)), CInt(p(2)), If(p.Length > 3, CInt(p(3)), 0))
        End If
        If type.IsEnum Then Return [Enum].Parse(type, value)
        ' Other types convert with the invariant culture, so "1.5" becomes 1.5 for a Double.
        Return System.Convert.ChangeType(value, type, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The value at a path: the first part a module member (or "Module.Member"), then members.
    ''' </summary>
    Public Function Resolve(ByVal path As String) As Object
        Dim parts = path.Split("."c)
        Dim current As Object = Nothing
        Dim start = 0
        ' The first part must equal a type name exactly; then walking starts at that type's shared
        ' members. Otherwise the whole path, e.g. "ThumbnailInstance.FilePaths(1)", is walked from
        ' ViewerState.
        Dim moduleType = Viewer.GetTypes().FirstOrDefault(Function(x) x.Name = parts(0))
        If moduleType IsNot Nothing Then
            current = moduleType
            start = 1
        Else
            current = GetType(ViewerState)
        End If
        For i = start To parts.Length - 1
            current = Member(current, parts(i))
        Next
        Return current
    End Function

    Private Function Member(ByVal owner As Object, ByVal name As String) As Object
        Dim index As Integer = -1
        ' "FilePaths(1)" gives index 1 and the name FilePaths; the element is taken after the
        ' member is read.
        If name.EndsWith(")") Then
            index = CInt(name.Substring(name.IndexOf("("c) + 1).TrimEnd(")"c))
            name = name.Substring(0, name.IndexOf("("c))
        End If
        Dim value As Object
        If TypeOf owner Is Array AndAlso name = "Length" Then
            value = CType(owner, Array).Length
        Else
            Dim t = If(TypeOf owner Is Type, CType(owner, Type), owner.GetType())
            Dim instance = If(TypeOf owner Is Type, Nothing, owner)
            ' A field wins over a property of the same name; with neither, First in FindProperty
            ' throws.
            Dim f = FindField(t, name)
            If f IsNot Nothing Then
                value = f.GetValue(instance)
            Else
                value = FindProperty(t, name).GetValue(instance, Nothing)
            End If
        End If
        If index >= 0 Then value = CType(value, Array).GetValue(index)
        Return value
    End Function

    Private Function FindField(ByVal t As Type, ByVal name As String) As FieldInfo
        Do While t IsNot Nothing
            ' DeclaredOnly, applied to each base type in turn, reaches private fields of base
            ' classes, which one GetField call on the derived type does not return.
            Dim f = t.GetField(name, Any Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f
            t = t.BaseType
        Loop
        Return Nothing
    End Function

    Private Function FindProperty(ByVal t As Type, ByVal name As String) As PropertyInfo
        ' Indexed properties are excluded, and a property declared on t itself is put before a
        ' same-named one inherited from a base.
        Return t.GetProperties(Any).Where(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase) AndAlso p.GetIndexParameters().Length = 0).OrderBy(Function(p) If(p.DeclaringType Is t, 0, 1)).First()
    End Function

    Private Sub Assign(ByVal path As String, ByVal value As String)
        Dim dot = path.LastIndexOf("."c)
        ' With no dot, dot is -1, so the member belongs to ViewerState and Substring(0) below
        ' takes the whole path as its name.
        Dim owner = If(dot < 0, CObj(GetType(ViewerState)), Resolve(path.Substring(0, dot)))
        Dim name = path.Substring(dot + 1)
        Dim t = If(TypeOf owner Is Type, CType(owner, Type), owner.GetType())
        Dim instance = If(TypeOf owner Is Type, Nothing, owner)
        Dim f = FindField(t, name)
        If f IsNot Nothing Then
            ' Convert parses the text into the member's type, so enums, numbers and booleans can
            ' be put.
            f.SetValue(instance, Convert(value, f.FieldType))
        Else
            Dim p = FindProperty(t, name)
            p.SetValue(instance, Convert(value, p.PropertyType), Nothing)
        End If
    End Sub
End Module
