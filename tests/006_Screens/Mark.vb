Imports System.Reflection
Imports Screens

''' <summary>
''' マーク作成 as its start shows it: the My.Forms start form, its Load run once on the test run's HOME
''' (the first start there, so it builds the sample set). The Desktop folder, which a user's home
''' has, is made first.
''' </summary>
Friend Module Mark
    Public ReadOnly Pictures As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    Public ReadOnly Folder As String = Path.Combine(Pictures, "Viewer保存", "マーク")
    Public ReadOnly Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    Public ReadOnly DesktopFile As String = Path.Combine(Desktop, "マーク.png")
    Public Const Samples As String = "壱弐参四伍鮨鯛鯵鮭鮪肉飯例茶鏡陸海試俺僕私我誰寿亀鶴金銀銅"
    Private Shown As MarkMakerForm

    Public ReadOnly Property F As MarkMakerForm
        Get
            If Shown Is Nothing Then
                Directory.CreateDirectory(Desktop)
                Shown = Global.My.MyProject.Forms.MarkMakerForm
                Shown.Show()
                Application.DoEvents()
            End If
            Return Shown
        End Get
    End Property

    ''' <summary>A PNG read into memory, so that the program can write the file again.</summary>
    Public Function Png(file As String) As Bitmap
        Return New Bitmap(New MemoryStream(IO.File.ReadAllBytes(file)))
    End Function

    ''' <summary>The pixels inside the ring (and inside area, if given) that match, every second one.</summary>
    Public Function Count(b As Bitmap, match As Func(Of Color, Boolean), Optional area As Rectangle = Nothing) As Integer
        Dim n = 0
        For y = 40 To 560 Step 2
            For x = 40 To 560 Step 2
                If (x - 300) ^ 2 + (y - 300) ^ 2 < 255 ^ 2 AndAlso (area.IsEmpty OrElse area.Contains(x, y)) AndAlso match(b.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>The button of a dialog that shows text.</summary>
    Public Function Button(d As Control, text As String) As Button
        For Each c As Control In d.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then Return CType(c, Button)
            Dim inner = Button(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Public Function IsBlack(c As Color) As Boolean
        Return c.A = 255 AndAlso c.R < 40 AndAlso c.G < 40 AndAlso c.B < 40
    End Function

    Public Function IsWhite(c As Color) As Boolean
        Return c.A > 100 AndAlso c.R > 180 AndAlso c.G > 180 AndAlso c.B > 180
    End Function

    ''' <summary>
    ''' Answers the next modal window the program opens (a MsgBox or the colour dialog) from a timer.
    ''' </summary>
    Public Sub Answer(act As Action(Of Form))
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Modal)
                               If d Is Nothing Then Return
                               t.Stop()
                               act(d)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Raises a control's Click, as a mouse click does.</summary>
    Public Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub
End Module
