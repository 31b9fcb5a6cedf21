''' <summary>
''' Shows a small form sized to the Mark control that stays almost transparent until the pointer is
''' over it. Mouse moves set the opacity from how close the pointer is to the corners of an area
''' bounded by ViewerState values. Mouse downs near the corners call MoveToBack on
''' ViewerState.CanvasInstance. Paint draws four small green corner squares unless
''' ViewerState.IsStartupShown or IsExportOverwrite is set. All handlers read the same shared
''' ViewerState and CanvasController objects and keep no state of their own.
''' </summary>
Public Class CrossMarkForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Labelバツクリック時処理(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mark.Click, MyBase.Click
    End Sub


    '呼び出し直後に実行するフォームロード
    Private Sub Formバツ_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form starts at 0.01 opacity. MouseEnter raises it to 0.5 and MouseLeave sets it back
        ' to this value.
        Opacity = 0.01

        '（後で大きさ変更するかもしれないので、フォームロードで設定する。何度もサイズ設定すると、サイズ設定自体が消費するCPU時間が無視できない）
        If (Width <> Mark.Width) Or (Height <> Mark.Height) Then
            Width = Mark.Width
            Height = Mark.Height

        End If

        ' After being sized, the form is left hidden.
        Me.Hide()
    End Sub


    Private Sub FormExxit_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mark.MouseEnter, Me.MouseEnter

        Opacity = 0.5

    End Sub

    Private Sub FormExxit_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mark.MouseLeave, Me.MouseLeave

        Opacity = 0.01

    End Sub

    Private Sub Formバツ_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Mark.MouseDown, Me.MouseDown
        Dim HanZenTai As Integer
        Dim Gaikei As Boolean
        Dim Gaikei左上X As Integer
        Dim Gaikei左上Y As Integer

        ' Adding Left and Top turns the form-relative pointer position into screen coordinates.
        Gaikei左上X = e.X + Me.Left
        Gaikei左上Y = e.Y + Me.Top

        Gaikei = False
        ' CType rounds the result: a Width of 41 gives 30.75, which becomes 31.
        HanZenTai = CType(Width * 0.75, Integer)


        ' Each of the four corner tests can set Gaikei, and none of them clears it, so a pass on
        ' any one corner is enough.
        If ((Gaikei左上X <= HanZenTai) And (Gaikei左上Y <= HanZenTai)) Then Gaikei = True
        If ((Gaikei左上X >= ViewerState.CurrentIndex - HanZenTai) And (Gaikei左上Y <= HanZenTai)) Then Gaikei = True
        If ((Gaikei左上X <= HanZenTai) And (Gaikei左上Y >= ViewerState.TotalCount - HanZenTai)) Then Gaikei = True
        If ((Gaikei左上X >= ViewerState.CurrentIndex - HanZenTai) And (Gaikei左上Y >= ViewerState.TotalCount - HanZenTai)) Then Gaikei = True


        ' The two flags are checked separately, so ShowCaution runs twice when both are set.
        If ViewerState.IsStartupShown Then
            App.Settings.Core.Imaging2.CanvasController.ShowCaution()
        End If

        If ViewerState.IsExportOverwrite Then
            App.Settings.Core.Imaging2.CanvasController.ShowCaution()
        End If

        ' AndAlso skips the IsLoopingEnabled check when no corner test passed.
        If ((Gaikei) AndAlso (ViewerState.IsLoopingEnabled = False)) Then

            If (ViewerState.PanY > ViewerState.TotalCount) Then ViewerState.IsPointerMoved = True

            ViewerState.CanvasInstance.MoveToBack()

        End If

    End Sub


    Private Sub Formバツ_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Mark.MouseMove, MyBase.MouseMove

        Dim Gaikei As Boolean
        Dim Gaikei左上X As Integer
        Dim Gaikei左上Y As Integer

        Dim Gaikei範囲内数 As Integer
        Dim CHieC As Integer
        Dim Hani範囲内か As Boolean
        Dim Zenkeiri As Single
        Dim Saishou As Single
        Dim ex As System.Exception


        ' The screen point is shifted by ViewerState.Gamma and RedLevel. The tests below compare
        ' the result against 1 and against AlphaLevel − 2 and ThresholdLevel − 2.
        Gaikei左上X = e.X + Me.Left - ViewerState.Gamma
        Gaikei左上Y = e.Y + Me.Top - ViewerState.RedLevel

        Gaikei = False


        If ((Gaikei左上X <= 1) And (Gaikei左上Y <= 1)) Then Gaikei = True
        If ((Gaikei左上X >= ViewerState.AlphaLevel - 2) And (Gaikei左上Y <= 1)) Then Gaikei = True
        If ((Gaikei左上X <= 1) And (Gaikei左上Y >= ViewerState.ThresholdLevel - 2)) Then Gaikei = True
        If ((Gaikei左上X >= ViewerState.AlphaLevel - 2) And (Gaikei左上Y >= ViewerState.ThresholdLevel - 2)) Then Gaikei = True


        ' MoveToBack is reached here only while CanvasController.IsCapturing is true.
        If ((Gaikei) AndAlso (App.Settings.Core.Imaging2.CanvasController.IsCapturing)) Then

            If ViewerState.IsStartupShown Then
                App.Settings.Core.Imaging2.CanvasController.ShowCaution()
            End If

            ViewerState.CanvasInstance.MoveToBack()

        End If

        ' Each pass widens the corner margin by one pixel and adds one for each corner whose test
        ' passes. A nearer pointer scores more passes: a point at (5,5) with Width 10 passes the
        ' top-left test for CHieC 4 through 9, which adds 6.
        Gaikei範囲内数 = 0
        For CHieC = 0 To Width - 1
            If ((Gaikei左上X <= 1 + CHieC) And (Gaikei左上Y <= 1 + CHieC)) Then Gaikei範囲内数 = Gaikei範囲内数 + 1
            If ((Gaikei左上X >= ViewerState.AlphaLevel - 2 - CHieC) And (Gaikei左上Y <= 1 + CHieC)) Then Gaikei範囲内数 = Gaikei範囲内数 + 1
            If ((Gaikei左上X <= 1 + CHieC) And (Gaikei左上Y >= ViewerState.ThresholdLevel - 2 - CHieC)) Then Gaikei範囲内数 = Gaikei範囲内数 + 1
            If ((Gaikei左上X >= ViewerState.AlphaLevel - 2 - CHieC) And (Gaikei左上Y >= ViewerState.ThresholdLevel - 2 - CHieC)) Then Gaikei範囲内数 = Gaikei範囲内数 + 1
        Next
        REM draw部分を消す

        Mark.Refresh()

        REM 表示のため、はみ出しておらず中ならTrue
        Hani範囲内か = True
        ' The empty branches keep Hani範囲内か True only on the four exact corners: (0,0),
        ' (≥AlphaLevel−1, ≥ThresholdLevel−1), (0, ≥ThresholdLevel−1) and (≥AlphaLevel−1, 0).
        If (Gaikei左上X = 0) And (Gaikei左上Y = 0) Then
        Else
            If (Gaikei左上X >= ViewerState.AlphaLevel - 1) And (Gaikei左上Y >= ViewerState.ThresholdLevel - 1) Then
            Else
                If (Gaikei左上X = 0) And (Gaikei左上Y >= ViewerState.ThresholdLevel - 1) Then
                Else
                    If (Gaikei左上X >= ViewerState.AlphaLevel - 1) And (Gaikei左上Y = 0) Then
                    Else
                        Hani範囲内か = False
                    End If
                End If
            End If
        End If
        If Hani範囲内か = True Then
            Opacity = 0.05
            ' Exiting here skips the Gaikei check below, so an exact corner stays at 0.05.
            Exit Sub
        Else


            ' A count of 6 with Width 10 gives 0.42. A count of 3 gives 0.21, and the next step
            ' halves it to 0.105. The count can reach 4 × Width, giving 2.8, which is capped to 1
            ' below.
            Zenkeiri = CType((Gaikei範囲内数 / Width) * 0.7, Single)

            If Zenkeiri < 0.3 Then
                Zenkeiri = Zenkeiri / 2
            End If

            ' 1/255 is about 0.0039, the lowest opacity used here.
            Saishou = CType(1 / 255, Single)

            If Zenkeiri < Saishou Then
                Zenkeiri = Saishou
            End If

            If Zenkeiri > 1 Then
                Zenkeiri = 1
            End If

            Try
                Opacity = Zenkeiri
            Catch ex
                ' If setting Opacity throws, the floor value is used instead.
                Opacity = Saishou
            End Try

        End If
        ' A passing corner test overrides the computed value and makes the form fully opaque.
        If Gaikei Then
            Opacity = 1
        End If

    End Sub

    ' Markの描画をするだけ

    Private Sub Formバツ_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Mark.Paint
        Dim Gaikei幅 As Integer
        Dim Gaikei高さ As Integer
        Dim Mado基色 As System.Drawing.Color

        ' Either flag suppresses drawing entirely.
        If ViewerState.IsStartupShown Then Exit Sub
        If ViewerState.IsExportOverwrite Then Exit Sub


        ' Subtracting 1 makes the far squares end on the last pixel. A width-2 rectangle drawn
        ' with a one-pixel pen covers 3 pixels, from offset 0 through 2.
        Gaikei幅 = Mark.Width - 1
        Gaikei高さ = Mark.Height - 1

        Mado基色 = Drawing.Color.Green

        Using Mado筆 As New Drawing.Pen(Mado基色)
            REM 左上
            e.Graphics.DrawRectangle(Mado筆, 0, 0, 2, 2)
            REM 右上
            e.Graphics.DrawRectangle(Mado筆, Gaikei幅 - 2, 0, 2, 2)
            REM 左下
            e.Graphics.DrawRectangle(Mado筆, 0, Gaikei高さ - 2, 2, 2)
            REM 右下
            e.Graphics.DrawRectangle(Mado筆, Gaikei幅 - 2, Gaikei高さ - 2, 2, 2)
        End Using
    End Sub


End Class
