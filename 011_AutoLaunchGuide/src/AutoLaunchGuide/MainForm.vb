' Walks the user through registering the viewer as the default program for image files, one step
' per NextButton click, each with a picture. WindowsVersion picks one of three step lists and the
' matching image sequence; Steps indexes it and wraps to 0 after the last entry. Load measures the
' step images once to size the picture and the form, shows step 0, and then lays out the controls
' through the same routine that runs after a resize. Each replaced picture is a clone, and it is
' disposed once its successor is in place.
Imports ViewerResources

Namespace AutoLaunchGuide
Public Class MainForm

    ''' <summary>
    ''' Starts at -1 so that the Button_Click made from Form_Load moves it to step 0.
    ''' </summary>
    Dim Steps = -1
    ''' <summary>
    ''' Steps for Vista / 7. Steps indexes this array directly, so its seven entries are steps 0 to
    ''' 6.
    ''' </summary>
    Dim _手順 As Object() = {"1.  画像ファイルを右クリック", _
                           "2.  コンテキスト一覧メニューから「プログラムから開く」－「概定のプログラムの選択」をクリック", _
                           "3. 「この種類のファイルを開く時には選択したプログラムをいつも使う」にチェックを入れる", _
                          "4. 「ファイルを選ぶプログラムの選択」画面で「半透明Viewer」を選択してクリック", _
                         "4-1.　一覧にない場合は「参照ボタン」をクリックしてこのソフトが格納されているフォルダまで移動してから「半透明Viewer」を選択してクリック", _
                          "5. 「OK」をクリック", _
                          "6. 「JPG」「BMP」「PNG」「GIF」「TIFF」の画像と「PicList」「GifList」ファイルも同様の操作で登録する ( 拡張子が違う同一保存形式 { JPEG JPE JFIF DIB TIF } も使うなら同様に登録する)"}

    ''' <summary>
    ''' Sub-steps such as 4-1 take their own index, so the step numbers in Button_Click_Win10 count
    ''' them.
    ''' </summary>
    Dim _手順Win10 As Object() = {"1.  画像ファイルを右クリック", _
                       "2.  コンテキスト一覧メニューから「プログラムから開く」－「別ののプログラムの選択」をクリック", _
                       "3. 「常にこのアプリを使ってjpgファイルを開く」にチェックを入れる", _
                       "4.  上下にスクロールさせて「半透明Viewer」を選択してクリックして手順５に行く", _
                       "4-1.　一覧にない場合は「その他のアプリ」をクリック", _
                       "4-2.　一番下までスクロールさせる", _
                       "4-3.　「このPCで別のアプリを探す」をクリック", _
                       "4-4.　ダイアログ画面がでてくるのでダウンロードフォルダやProgramFiles(x86)などをたどっていって「半透明ViewerXX.EXE」を探しだしてクリック", _
                       "4-5.　「開く」をクリック", _
                       "5. 「OK」をクリック", _
                       "6. 「JPG」「BMP」「PNG」「GIF」「TIFF」の画像と「PicList」「GifList」ファイルも同様の操作で登録する ( 拡張子が違う同一保存形式 { JPEG JPE JFIF DIB TIF } も使うなら同様に登録する)", _
                       "7. 「WEBP」ファイルも　WebP設定が終わった後で、同様の操作で登録する "}

    Dim _手順Win11 As Object() = {"1.  画像ファイルを右クリック", _
                      "2.  コンテキスト一覧メニューから「プログラムから開く」－「別のプログラムを選択」をクリック", _
                      "3. 「半透明Viewer」を選択してクリック", _
                      "4.  上下にスクロールさせて「常に表示する」を選択してクリックして手順５に行く", _
                      "4-1.　一覧にない場合は「別のプログラムを選択」をクリック", _
                      "4-2.　一番下までスクロールさせる", _
                      "4-3.　「PCでアプリを選択する」をクリック", _
                      "4-4.　ダイアログ画面がでてくるのでダウンロードフォルダやProgramFiles(x86)などをたどっていって「半透明ViewerXX.EXE」を探しだしてクリック", _
                      "4-5.　「開く」をクリック", _
                      "6. 「JPG」「BMP」「PNG」「GIF」「TIFF」の画像と「PicList」「GifList」ファイルも同様の操作で登録する ( 拡張子が違う同一保存形式 { JPEG JPE JFIF DIB TIF } も使うなら同様に登録する)", _
                      "7. 「WEBP」ファイルも　WebP設定が終わった後で、同様の操作で登録する "}

    Private Sub Form_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If WindowsVersion = "Windows10" Then
            Me.Text = "画像クリック時の自動起動手順 For Windows 10"
        ElseIf WindowsVersion = "Windows11" Then
            Me.Text = "画像クリック時の自動起動手順 For Windows 11"
        Else
            Me.Text = "画像クリック時の自動起動手順 For Windows Vista / 7"
        End If


        ' Distance from the right client edge to StatusLabel, read from the designer layout.
        ' Form_ResizeEnd places NextButton with it, so it has to be set before that call.
        ButtonLeftMargin = Me.ClientSize.Width - StatusLabel.Left
        ButtonClickSizeSet()
        Button_Click(sender, e)
        StatusLabel.Visible = False
        Form_ResizeEnd(sender, e)
        ' Centers the form vertically only, and clamps it so that a form taller than the working
        ' area keeps its top edge at 0.
        Me.Top = (My.Computer.Screen.WorkingArea.Height / 2) - (Me.Height / 2)
        If Me.Top < 0 Then Me.Top = 0
    End Sub
    Private Sub Button_Click(sender As System.Object, e As System.EventArgs) Handles NextButton.Click
        If WindowsVersion = "Windows10" Then
            Button_Click_Win10()
        ElseIf WindowsVersion = "Windows11" Then
            Button_Click_Win11()
        Else
            Button_Click_Win7()
        End If

    End Sub

    Private Sub Button_Click_Win7()
        Steps = Steps + 1
        If Steps >= _手順.Length Then Steps = 0

        StepLabel.Text = "手順 " & _手順(Steps)

        Dim oldImage As Image = MainPicture.Image
        ' Only some steps load a picture and the others keep the previous one, so steps 3 to 5
        ' still show AutoSetupStep2.
        If Steps = 0 Then
            MainPicture.Image = ImageResources.AutoSetupStep0.Clone
        ElseIf Steps = 1 Then
            MainPicture.Image = ImageResources.AutoSetupStep1.Clone
        ElseIf Steps = 2 Then
            MainPicture.Image = ImageResources.AutoSetupStep2.Clone
        ElseIf Steps = 6 Then
            MainPicture.Image = ImageResources.AutoSetupStep0.Clone
        End If
        ' Disposes only when the picture was replaced, because a kept picture is still on screen.
        If oldImage IsNot Nothing AndAlso oldImage IsNot MainPicture.Image Then oldImage.Dispose()
    End Sub

    Private Sub Button_Click_Win10()
        Steps = Steps + 1
        If Steps >= _手順Win10.Length Then Steps = 0

        StepLabel.Text = "手順 " & _手順Win10(Steps)

        Dim oldImage As Image = MainPicture.Image
        ' Steps 3-4, 6, 8 and 11 keep the picture of the last listed step; for example, step 6
        ' still shows AutoSetupStep3Win10.
        If Steps = 0 Then
            MainPicture.Image = ImageResources.AutoSetupStep0.Clone
        ElseIf Steps = 1 Then
            MainPicture.Image = ImageResources.AutoSetupStep1Win10.Clone
        ElseIf Steps = 2 Then
            MainPicture.Image = ImageResources.AutoSetupStep2Win10.Clone
        ElseIf Steps = 5 Then
            MainPicture.Image = ImageResources.AutoSetupStep3Win10.Clone
        ElseIf Steps = 7 Then
            MainPicture.Image = ImageResources.AutoSetupStep4Win10.Clone
        ElseIf Steps = 9 Then
            MainPicture.Image = ImageResources.AutoSetupStep2Win10.Clone
        ElseIf Steps = 10 Then
            MainPicture.Image = ImageResources.AutoSetupStep0.Clone

        End If
        If oldImage IsNot Nothing AndAlso oldImage IsNot MainPicture.Image Then oldImage.Dispose()
    End Sub

    Private Sub Button_Click_Win11()
        Steps = Steps + 1
        If Steps >= _手順Win11.Length Then Steps = 0

        StepLabel.Text = "手順 " & _手順Win11(Steps)
        MainPicture.Visible = True
        AltPicture.Visible = False
        ' w2 selects AltPicture (steps 2, 3, 5 and 6) instead of MainPicture. MainPicture's image
        ' stays in place meanwhile, so steps 8 and 10 show what steps 7 and 9 loaded.
        Dim w2 As Boolean = False
        Dim oldImage As Image = MainPicture.Image
        Dim oldAlt As Image = AltPicture.Image
        If Steps = 0 Then
            MainPicture.Image = ImageResources.AutoSetupStep0.Clone
        ElseIf Steps = 1 Then
            MainPicture.Image = ImageResources.AutoSetupStep1Win11.Clone
        ElseIf Steps >= 2 And Steps <= 3 Then
            w2 = True
            AltPicture.Top = 0
            AltPicture.Image = ImageResources.AutoSetupStep2Win11.Clone
        ElseIf Steps = 4 Then
            MainPicture.Image = ImageResources.AutoSetupStep1Win11.Clone
        ElseIf Steps = 5 Then
            w2 = True
            AltPicture.Image = ImageResources.AutoSetupStep2Win11.Clone
        ElseIf Steps = 6 Then
            w2 = True
            AltPicture.Image = ImageResources.AutoSetupStep2Win11.Clone
        ElseIf Steps = 7 Then
            MainPicture.Image = ImageResources.AutoSetupStep4Win10.Clone
        ElseIf Steps = 9 Then
            MainPicture.Image = ImageResources.AutoSetupStep0.Clone
        End If
        If oldImage IsNot Nothing AndAlso oldImage IsNot MainPicture.Image Then oldImage.Dispose()
        ' Steps 2 and 3 both load a fresh clone, so the step-2 copy is disposed on reaching step
        ' 3.
        If oldAlt IsNot Nothing AndAlso oldAlt IsNot AltPicture.Image Then oldAlt.Dispose()

        If w2 = True Then
            MainPicture.Visible = False
            AltPicture.Visible = True
            AltPicture.Refresh()
        Else
            MainPicture.Visible = True
            AltPicture.Visible = False
            MainPicture.Refresh()
        End If
    End Sub

    Private Sub Form_ResizeEnd(sender As System.Object, e As System.EventArgs) Handles Me.ResizeEnd
        Dim w As Integer = Me.ClientSize.Width
        Dim h As Integer = Me.ClientSize.Height
        ' ContentPanel fills the client area below its top, and NextButton keeps ButtonLeftMargin
        ' from the right edge. StepLabel stretches up to that point.
        ContentPanel.Width = w
        ContentPanel.Height = h - ContentPanel.Top
        ContentPanel.Refresh()
        AltPicture.Height = ContentPanel.Height
        NextButton.Left = w - ButtonLeftMargin
        NextButton.Refresh()
        StepLabel.Width = w - ButtonLeftMargin - StepLabel.Left
    End Sub

    '計算済みなので起動後は計算しない
    Private ButtonLeftMargin As Integer
    ''' <summary>
    ''' Sizes MainPicture to the widest and tallest of the first eight step images, checking each on
    ''' a clone that the next pass disposes. The ninth image, AutoSetupStep2Win11, only sets
    ''' AltPicture's width and leaves the loop before the max check, so it does not affect
    ''' MainPicture.
    ''' </summary>
    Private Sub ButtonClickSizeSet()

        Dim w As Integer
        Dim h As Integer

        Dim B As New Bitmap(1, 1)

        Dim n As Integer = 1
        Do Until n > 9

            ' The first pass disposes the 1×1 placeholder, and later passes dispose the previous
            ' clone.
            B.Dispose()
            Select Case n
                Case 1 : B = ImageResources.AutoSetupStep0.Clone
                Case 2 : B = ImageResources.AutoSetupStep1.Clone
                Case 3 : B = ImageResources.AutoSetupStep2.Clone
                Case 4 : B = ImageResources.AutoSetupStep2Win10.Clone
                Case 5 : B = ImageResources.AutoSetupStep3Win10.Clone
                Case 6 : B = ImageResources.AutoSetupStep4Win10.Clone
                Case 7 : B = ImageResources.AutoSetupStep1Win10.Clone
                Case 8 : B = ImageResources.AutoSetupStep1Win11.Clone
                Case 9 : B = ImageResources.AutoSetupStep2Win11.Clone
                    AltPicture.Width = B.Width
                    Exit Do
            End Select
            If w < B.Width Then w = B.Width
            If h < B.Height Then h = B.Height
            n = n + 1
        Loop
        B.Dispose()

        MainPicture.Width = w
        MainPicture.Height = h
        ContentPanel.Height = MainPicture.Height + 32

        ' margin is the frame and title bar. The window ends 62 px below ContentPanel's bottom:
        ' images at most 400 px tall give ContentPanel 432, which Form_ResizeEnd then stretches to
        ' 494 to fill the client area.
        Dim margin As Integer = Me.Height - Me.ClientSize.Height
        Me.Height = ContentPanel.Top + ContentPanel.Height + margin + 30 + 32

    End Sub

    Private Sub 説明文ラベル_Click(sender As System.Object, e As System.EventArgs) Handles StepLabel.Click

        Dim size As Font

        ' Static, so each click steps the font through 17, 22 and 27, then back to 12 because 32
        ' reaches the limit of 30.
        Static FontSizeHead As Integer = 12
        FontSizeHead = FontSizeHead + 5
        If FontSizeHead >= 30 Then FontSizeHead = 12

        Static prevFont As Font = Nothing
        size = New Font(Windows.Forms.Control.DefaultFont.Name, FontSizeHead)
        StepLabel.Font = size
        ' The previous font is disposed only after the label has switched to the new one.
        If prevFont IsNot Nothing Then prevFont.Dispose()
        prevFont = size

    End Sub


End Class
End Namespace
