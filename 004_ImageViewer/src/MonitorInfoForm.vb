''' <summary>
''' ShowMonitor labels this form for the display index it is given and places it at the top-left of
''' ViewerState.RectPairs(index).Bounds. It also writes that rectangle's pixel size into PixelLabel.
''' It then calls the scaling routine, which lays out the labels with fonts scaled by
''' ViewerState.LabelScale. The form ends at 0.5 opacity but hidden.
''' </summary>
Public Class MonitorInfoForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    Private Sub Formモニタ識別_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Public Sub ShowMonitor(ByVal Gaikei処理対象ビットマップ As Integer)

        ' The form is kept nearly transparent while its text, position and layout change.
        Opacity = 0.01

        ' ScaleLabel is only cleared here; nothing in this method fills it.
        DisplayNumberLabel.Text = ""
        PixelLabel.Text = ""
        ScaleLabel.Text = ""


        ' Index 0 is reported as "#1" and any higher index as index + 1, so index 2 reads "#3". A
        ' negative index sets neither text.
        If Gaikei処理対象ビットマップ = 0 Then
            DisplayNumberLabel.Text = "メインディスプレイ ＃１"
        End If

        If Gaikei処理対象ビットマップ >= 1 Then
            DisplayNumberLabel.Text = "サブディスプレイ ＃" & CType(Gaikei処理対象ビットマップ + 1, String)

        End If
        If Gaikei処理対象ビットマップ = 0 Then
            Text = "MainDisp ＃１"
        End If

        If Gaikei処理対象ビットマップ >= 1 Then
            Text = "SubDisp ＃" & CType(Gaikei処理対象ビットマップ + 1, String)

        End If


        Dim gaBitmap As Integer
        Dim Gaikei縦 As Integer
        Dim gaLeft As Integer
        Dim gaTop As Integer


        ' The size text, the position and the layout all come from the same RectPairs entry.
        With ViewerState.RectPairs(Gaikei処理対象ビットマップ)

            gaBitmap = .Bounds.Width       '　Bitmapの幅を求める
            Gaikei縦 = .Bounds.Height      '　Bitmapの高さを求める

            'ラベル表示の文字列を作る 
            PixelLabel.Text = CType(gaBitmap, String) + "×" + CType(Gaikei縦, String) + "PIXEL"
            gaLeft = .Bounds.Left
            gaTop = .Bounds.Top
            ' The form is moved to the top-left corner of that display rectangle.
            Location = New Point(gaLeft, gaTop)
            Refresh()
            FormモニタLabel97スケールする()

        End With

        ' The opacity is raised to 0.5, but Hide runs straight after.
        Opacity = 0.5


        Hide()

    End Sub

    ''' <summary>
    ''' This flag is True while the scaling routine runs. A nested call sees it and returns at once.
    ''' </summary>
    Private 変更中ソー As Boolean = False

    ''' <summary>
    ''' Waku文字拡大率 is fixed at 1.0, so every position and size keeps its designer value. Only the
    ''' fonts change: 24 × LabelScale points, for example 36 points at LabelScale 1.5.
    ''' </summary>
    Private Sub FormモニタLabel97スケールする()

        Dim Waku文字拡大率 As Double


        REM 重複不能とする
        If 変更中ソー = True Then Exit Sub

        REM 重複不能とする
        変更中ソー = True


        REM WinFormsとして設定した数字　１００％
        Waku文字拡大率 = 1.0

        ClientSize = New System.Drawing.Size(CType(322 * Waku文字拡大率, Integer), CType(96 * Waku文字拡大率, Integer))

        Dim itou As System.Drawing.Font = New System.Drawing.Font(DefaultFont.Name, CType(9.0! * ViewerState.LabelScale * Waku文字拡大率, Single))

        DisplayNumberLabel.Font = New System.Drawing.Font("MS UI Gothic", CType(24.0! * ViewerState.LabelScale * Waku文字拡大率, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DisplayNumberLabel.Location = New System.Drawing.Point(CType(8 * Waku文字拡大率, Integer), CType(8 * Waku文字拡大率, Integer))
        DisplayNumberLabel.Size = New System.Drawing.Size(CType(288 * Waku文字拡大率, Integer), CType(33 * Waku文字拡大率, Integer))

        PixelLabel.Font = New System.Drawing.Font("MS UI Gothic", CType(24.0! * ViewerState.LabelScale * Waku文字拡大率, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        PixelLabel.Location = New System.Drawing.Point(CType(8 * Waku文字拡大率, Integer), CType(56 * Waku文字拡大率, Integer))
        PixelLabel.Size = New System.Drawing.Size(CType(250 * Waku文字拡大率, Integer), CType(33 * Waku文字拡大率, Integer))

        ScaleLabel.Font = New System.Drawing.Font("MS UI Gothic", CType(24.0! * ViewerState.LabelScale * Waku文字拡大率, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        ScaleLabel.Location = New System.Drawing.Point(CType(8 * Waku文字拡大率, Integer), CType(104 * Waku文字拡大率, Integer))
        ScaleLabel.Size = New System.Drawing.Size(CType(196 * Waku文字拡大率, Integer), CType(33 * Waku文字拡大率, Integer))

        PreviewBox.Location = New System.Drawing.Point(CType(0 * Waku文字拡大率, Integer), CType(152 * Waku文字拡大率, Integer))
        PreviewBox.Size = New System.Drawing.Size(CType(400 * Waku文字拡大率, Integer), CType(100 * Waku文字拡大率, Integer))

        変更中ソー = False
    End Sub

End Class
