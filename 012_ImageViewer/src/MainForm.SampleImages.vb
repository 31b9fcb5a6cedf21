' Chooses or generates the five image paths kept in _memoTexts, reads the viewer's config file and
' extension list, and runs the option controls and the tile grid on PictureBox07. PickSampleImages
' scans the Pictures folder and keeps the five largest images that load. When too few images are
' usable, it hands over to GenerateSampleImages, which draws and saves Sample1.png to Sample5.png.
' LoadConfig finds the config file and passes its extension line through ParseExtensionFilter into
' ExtensionPatterns and FileFilter, which MatchesExtension then reads. BuildGridImage, OnGridPaint
' and OnGridMouseDown share one layout of 5-by-4 cells, where rows 2 and 3 are inverted copies of
' rows 0 and 1, and the grid handlers store the choice in AppSettings and call BuildOptionString.
Imports System.IO

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Leaves _memoTexts(1) to (5) holding paths of the largest readable images in the Pictures
    ''' folder, repeating some when a few fail to load. With five or fewer recognised files, or four
    ''' or more load failures, the generated samples are used instead.
    ''' </summary>
    Sub PickSampleImages()
        'ピクチャーフォルダ内の画像を見つけて5つ表示セット関連の変数セット

        Dim s1 As Integer, s2 As Integer, s3 As Integer

        Dim str1 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        Dim s4 As Integer

        Dim i6 As Integer, i9() As Integer, i10() As Integer
        Dim i7() As Integer, i8() As Integer, i11() As Integer
        ' GetFiles lists only the top level of the folder; subfolders are not searched.
        Dim S() As String = Directory.GetFiles(str1)

        ' i7 holds each file's group (0 JPG/JPEG, 1 PNG, 2 TIF/TIFF, 3 GIF, 4 BMP, or -1) and i8
        ' its size in bytes; both are indexed like S.
        ReDim i7(S.Length - 1)
        ReDim i8(S.Length - 1)
        ReDim i11(5)

        s4 = 0

        ' s1 has not been assigned yet, so it is 0 and every file is visited.
        For s2 = s1 To S.Length - 1 Step 1
            Dim strFn As String = S(s2)
            Dim strExt As String = Path.GetExtension(strFn)

            Dim strEx2 As String = "" '拡張子名
            Dim s5 As Integer = -1 '拡張子ポインター
            Select Case strExt
                Case ".JPG", ".jpg", ".Jpg"
                    strEx2 = "JPG"
                    i11(0) += 1
                    s5 = 0
                Case ".JPEG", ".jpeg", ".Jpeg"
                    strEx2 = "JPG"
                    i11(0) += 1
                    s5 = 0

                Case ".PNG", ".png", ".Png"
                    strEx2 = "PNG"
                    i11(1) += 1
                    s5 = 1

                Case ".TIFF", ".tiff", ".Tiff"
                    strEx2 = "TIFF"
                    i11(2) += 1
                    s5 = 2
                Case ".TIF", ".tif", ".Tif"
                    strEx2 = "TIF"
                    i11(2) += 1
                    s5 = 2

                Case ".GIF", ".gif", ".Gif"
                    strEx2 = "GIF"
                    i11(3) += 1
                    s5 = 3
                Case ".BMP", ".bmp", ".Bmp"
                    strEx2 = "BMP"
                    i11(4) += 1
                    s5 = 4
                Case Else
                    strEx2 = ""
            End Select

            ' s4 counts recognised files; unrecognised ones get i7 = -1 and keep size 0, so the
            ' ranking below never matches them to a group.
            If strEx2 <> "" Then
                'OK 
                s4 = s4 + 1
                '拡張子別数字   
                i7(s2) = s5
                'ファイルサイズ格納配列準備
                i8(s2) = CInt(FileLen(strFn))
            Else
                'NG
                i7(s2) = -1
            End If
        Next

        'サイズ格納変数の準備
        If s4 <= 5 Then
            ' Five or fewer candidates leave nothing to choose from, so the generated samples fill
            ' _memoTexts instead.
            Call GenerateSampleImages()
            Exit Sub
        End If
        ' i9(1..5) are five slots holding indexes into S, and i10 holds their sizes. The slots
        ' stay in ascending size order, so slot 1 is the smallest kept file and slot 5 the
        ' largest; index 0 is unused.
        ReDim i9(5)
        ReDim i10(5)

        '最大チェック変数を初期化

        For s2 = 0 To 5
            i9(s2) = -1
        Next s2

        ' s7 is the entry threshold: the size in slot 1, which stays 0 until all five slots are
        ' filled.
        Dim s7 As Integer = 0

        ' Groups are scanned in the order JPG, PNG, TIF, GIF, BMP. Once a group leaves all five
        ' slots filled, later groups are skipped, so earlier formats win over larger files of
        ' later formats.
        For i6 = 0 To 4
            For s2 = 0 To S.Length - 1
                '拡張子(i6)が要素番号s2のファイルは指定の拡張子かな?
                If i7(s2) = i6 Then
                    'かな?

                    '最大チェック
                    If i8(s2) >= s7 Then
                        'かな？

                        Dim i5 As Integer = -1

                        '入る所はあるかな？
                        For s1 = 1 To 5
                            ' The last slot whose size does not exceed the file's size becomes the
                            ' insertion point. Example: slots [0,0,100,200,300] and a 250-byte
                            ' file give i5 = 4.
                            If i9(s1) <> s2 Then
                                If i10(s1) <= i8(s2) Then
                                    '入る所候補見つけた！
                                    i5 = s1
                                End If
                            End If
                        Next

                        If i5 >= 1 Then
                            '入る所あったよ
                            For s1 = 1 To (i5 - 1)
                                ' Slots below the insertion point shift down one and slot 1's file
                                ' drops out. Continuing the example, the slots become
                                ' [0,100,200,250,300].
                                i10(s1) = i10(s1 + 1)
                                i9(s1) = i9(s1 + 1)
                            Next s1

                            i10(i5) = i8(s2)
                            i9(i5) = s2

                            ' Raising the threshold lets smaller files skip the slot search once
                            ' all five slots hold files.
                            s7 = i10(1)

                            i5 = 100
                        End If
                    End If

                End If
            Next
            ' Slot 1 is the last to fill, so a file in it means five picks exist; setting i6 past
            ' 4 ends the group loop.
            If i9(1) <> -1 Then
                i6 = 100
            End If
        Next i6

        '表示テスト（画像読み込みチェック）（エラー吐いたらそれらのは使わない）
        '   全部吐いたらサンプルモードへ移行
        Dim s8 As Integer = 0

        ' Each pick is opened once to prove it decodes, and a failure empties its slot.
        For s1 = 1 To 5

            Dim ss As String = S(i9(s1))
            Dim bm As System.Drawing.Bitmap

            Try
                ' The image is disposed straight after loading so the file is not left locked;
                ' reading the width and height is only part of the load test.
                bm = CType(Image.FromFile(ss), System.Drawing.Bitmap)

                Dim iw As Integer
                Dim ih As Integer
                iw = bm.Width
                ih = bm.Height
                bm.Dispose()
            Catch ex As Exception
                i9(s1) = -1
                s8 = s8 + 1
                ' Four failures leave at most one usable image, and that case is treated as a
                ' failure of the whole folder.
                If s8 >= 4 Then
                    Call GenerateSampleImages()
                    Exit Sub
                End If
            End Try
        Next

        s1 = 0

        Dim s1z As Integer = 1
        ' At least two slots are valid here, so the loop ends. Slots are read round-robin from 1
        ' to 5 and valid ones copied in turn, so with only slots 2 and 4 valid, _memoTexts gets
        ' them as 2, 4, 2, 4, 2.
        Do

            s1 += 1
            If s1 > 5 Then s1 = 1

            If i9(s1) <> -1 Then

                _memoTexts(s1z) = S(i9(s1))

                s1z += 1
                If s1z > 5 Then Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Looks in the PicList folder under Pictures for list files. The first .piclist in GetFiles
    ''' order goes to _pendingCommand and the first .giflist goes to _gifListPath. Without the
    ''' folder or such files, both fields keep their previous values.
    ''' </summary>
    Private Sub FindListFiles()
        Dim str1 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        Dim str2 As String = str1 + "\PicList"
        Dim S() As String
        Dim s1z As Integer

        If Directory.Exists(str2) = False Then Exit Sub

        S = Directory.GetFiles(str2)
        s1z = 0

        'ピクチャーリスト検索
        For s1 = s1z To (S.Length - 1)
            Dim str3 As String = S(s1)
            ' Lower-casing makes the extension test ignore case.
            Dim str4 As String = Path.GetExtension(str3).ToLower()

            If str4 = ".piclist" Then
                _pendingCommand = str3
                ' Pushing the loop variable past the end stops the search at the first match.
                s1 = 100000
            End If
        Next

        '指定リストor decideリスト検索　１つのみ（初めに検出した場合）
        For s1 = s1z To S.Length - 1
            Dim str5 As String = S(s1)
            Dim str6 As String = Path.GetExtension(str5).ToLower()

            If str6 = ".giflist" Then
                _gifListPath = str5
                s1 = 100000
            End If
        Next

    End Sub

    ''' <summary>
    ''' Draws five 800x600 images of random opaque circles and saves them as Sample1.png to
    ''' Sample5.png in a Sample folder under Pictures. Each is shown in ImagePreview as it is made,
    ''' and their paths go to _memoTexts(1..5).
    ''' </summary>
    Private Sub GenerateSampleImages()
        ' サンプルモード

        Dim str1 As String
        Dim s1 As Integer

        str1 = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) + "\Viewer保存\Sample"

        If Directory.Exists(str1) = False Then
            ' CreateDirectory also creates a missing parent folder.
            Directory.CreateDirectory(str1)
        End If

        ' One bitmap is reused for all five images and never cleared, so each sample holds its own
        ' 200 circles on top of every circle from the earlier samples.
        Dim bm As New Bitmap(800, 600)

        For s1 = 1 To 5
            Dim g As Graphics = Graphics.FromImage(bm)
            Dim s2 As Integer
            For s2 = 1 To 200
                Dim s3 As Integer
                Dim s4 As Integer
                Dim s5 As Integer

                ' Centres lie at least 50 pixels in from the left and top edges and radii run 30
                ' to 180; the last 20 circles of each pass use radii 50 to 90.
                s3 = CInt(Rnd() * 700 + 50) '50～750
                s4 = CInt(Rnd() * 500 + 50) ' 50~550
                s5 = CInt(Rnd() * 150 + 30)
                If s2 > 180 Then
                    s5 = CInt(Rnd() * 40 + 50)
                End If

                ' Each channel falls in 100..250, which keeps the colours light.
                Dim r As Integer = CInt(Rnd() * 150 + 100)
                Dim G1 As Integer = CInt(Rnd() * 150 + 100)
                Dim B As Integer = CInt(Rnd() * 150 + 100)

                Dim br1 As Brush = New SolidBrush(Color.FromArgb(255, r, G1, B))

                ' The bounding square is centred on (s3, s4) with side 2*s5.
                g.FillEllipse(br1, s3 - s5, s4 - s5, s5 + s5, s5 + s5)
                br1.Dispose()
            Next
            g.Dispose()

            ' The preview gets a clone, so later drawing on bm does not change the image already
            ' shown.
            ImagePreview.Image = bm.Clone
            Dim str2 As String
            str2 = str1 & "\Sample" & s1 & ".png"
            bm.Save(str2)
            _memoTexts(s1) = str2
        Next

    End Sub


    ''' <summary>
    ''' Enables the combo box only while the check box is checked, then rebuilds the option string
    ''' from the new setting.
    ''' </summary>
    Private Sub OnEnableSubOptionChanged(sender As Object, e As EventArgs) Handles CheckBox01.CheckedChanged
        AppSettings.SubOptionEnabled = CheckBox01.Checked

        If AppSettings.SubOptionEnabled = True Then
            ComboBox02.Enabled = True
        Else
            ComboBox02.Enabled = False
        End If
        BuildOptionString()
    End Sub

    Private Sub OnSubOptionSelected(sender As Object, e As EventArgs) Handles ComboBox02.SelectedIndexChanged
        AppSettings.SubOptionIndex = ComboBox02.SelectedIndex
        BuildOptionString()


    End Sub

    Private Sub OnOpenMenuClick()

        OpenImageFile()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Lets the user pick a file, starting at the Desktop, and shows a copy of what
    ''' PhotoReader.LoadBitmap returns; Cancel leaves the preview unchanged.
    ''' </summary>
    Private Sub OpenImageFile()
        'ファイル選択ボックスを使ってスライドショーの基点ファイルを指定する
        OpenFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        If OpenFileDialog.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If
        Dim strTxt As String

        strTxt = OpenFileDialog.FileName


        Dim bm As Bitmap
        bm = AppSettings.PhotoReader.LoadBitmap(strTxt)

        ImagePreview.Image = bm.Clone

    End Sub

    ''' <summary>
    ''' Returns a loaded and rotated copy of the file's image. A missing file, a decode failure or a
    ''' failed rotation step instead returns a 50x50 placeholder with a red border and cross, so a
    ''' bitmap comes back in every case.
    ''' </summary>
    Private Function LoadImageOrPlaceholder(ByVal strtxt As String) As Bitmap
        '   回転まで行ってから表示バグ対策
        Static hantei As Boolean = True
        ' PhotoReader is initialised only on the first call.
        If hantei = True Then
            AppSettings.PhotoReader.Initialize(Application.ExecutablePath)
            hantei = False
        End If


        Dim bm As Bitmap

        ' The empty Then branch sends a missing file straight to the placeholder code below.
        If File.Exists(strtxt) = False Then

        Else

            Try
                bm = CType(Image.FromFile(strtxt), Bitmap)
            Catch ex As Exception
                GoTo Fallback
            End Try

            ' Drawing into a fresh bitmap and disposing the loaded one releases the lock
            ' Image.FromFile holds on the file. Passing the width and height keeps the copy at
            ' pixel size whatever resolution the file records.
            Dim bm2 As New Bitmap(bm.Width, bm.Height)
            Dim g As Graphics = Graphics.FromImage(bm2)

            g.DrawImage(bm, 0, 0, bm.Width, bm.Height)
            g.Dispose()
            bm.Dispose()
            Dim ikisou As Integer
            Try
                ikisou = AppSettings.PhotoReader.GetRotation(strtxt)
                ' For an Integer, Nothing is 0, so a rotation value of 0 leaves the copy
                ' unrotated.
                If ikisou <> Nothing Then
                    Call AppSettings.PhotoReader.ApplyRotation(bm2, ikisou)
                End If

            Catch ex As Exception
                ' The copy is disposed before falling back, so only the placeholder survives.
                bm2.Dispose()
                GoTo Fallback
            End Try

            Return bm2
        End If

Fallback:
        Dim bm3 As Bitmap
        bm3 = New Bitmap(50, 50)



        Dim gz As Graphics = Graphics.FromImage(bm3)
        gz.DrawRectangle(New Pen(Color.Red, 8), 0, 0, bm3.Width, bm3.Height)
        gz.DrawLine(New Pen(Color.Red, 4), 0, 0, bm3.Width, bm3.Height)
        gz.DrawLine(New Pen(Color.Red, 4), bm3.Width, 0, 0, bm3.Height)

        Return (bm3)
    End Function


    ''' <summary>
    ''' Tries ConfigFileName in the startup folder, then in its Data subfolder, then in Data beside
    ''' the startup folder, then in Data two levels up, and ends the program if none exists. It then
    ''' reads up to 50 lines and applies the extension-list entry.
    ''' </summary>
    Private Sub LoadConfig()

        '指定ファイルの読み込み
        '１行１項目　'
        '拡大限界サイズX		1000
        '拡大限界サイズY		1000
        '保存限界サイズX		800
        '保存限界サイズY		600

        Dim strp1 As String, FileNum As Integer

        'グローバルアプリケーションデータフォルダ取得
        strp1 = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)  'ローミングデータルートの取得
        ''戦略　第１順位　アプリ本体のある場所

        strp1 = Application.StartupPath & "\" & ConfigFileName
        If File.Exists(strp1) = False Then

            strp1 = Application.StartupPath & "\Data\" & ConfigFileName

            If File.Exists(strp1) = False Then
                strp1 = Path.GetDirectoryName(Application.StartupPath) & "\Data\" & ConfigFileName

                If File.Exists(strp1) = False Then

                    strp1 = Path.GetDirectoryName(Application.StartupPath)  ''1段上の場所
                    strp1 = Path.GetDirectoryName(strp1) & "\Data\" & ConfigFileName

                    If File.Exists(strp1) = False Then
                        MsgBox(ConfigFileName + " が見つかりません")
                        ExitApplication()
                    End If

                End If
            End If

        End If


        Dim fi As String = strp1
        ' If the file cannot be opened, the method returns before the default extension list
        ' below, leaving FileFilter unset.
        FileNum = FreeFile()

        Try
            FileOpen(FileNum, fi, OpenMode.Input)

        Catch ex As Exception
            Exit Sub
        End Try

        '読み込み　ループ
        Dim s1 As Integer
        Dim ps1 As Integer
        Dim ss1 As Integer

        Dim sz(50) As String

        s1 = 0

        ' Lines go into sz(1..50). Reading past the end throws, setting ss1 beyond 50 stops the
        ' loop, and s1 holds the number of lines read.
        For ss1 = 1 To 50
            Try

                sz(ss1) = LineInput(FileNum)
                s1 = s1 + 1

            Catch ex As Exception
                ss1 = 10000
            End Try
        Next ss1

        Dim s6 As String
        Dim s7 As Integer
        Dim strl As String
        Dim strl2 As String
        Dim l3 As Integer
        Dim str4 As String

        Dim s5(0) As Integer
        s5(0) = FileNum
        ' FileClose takes a parameter array, so this one-element array closes just this file
        ' number.
        FileClose(s5)

        For ps1 = 1 To s1
            s6 = sz(ps1)

            If s6 <> "" Then


                s7 = 0

                ' The scan records the first "="; lines without one are skipped. Example:
                ' "key=a=b" splits into "key" and "a=b".
                For l3 = 1 To Len(s6)

                    strl = Mid(s6, l3, 1)

                    If strl = "=" Then

                        s7 = l3
                        l3 = 10000
                    End If
                Next


                If s7 = 0 Then Continue For
                strl2 = Mid(s6, 1, s7 - 1)
                str4 = Mid(s6, s7 + 1, Len(s6) - s7 + 1 - 1)
                ' Only the entry passed to ParseExtensionFilter has any effect; the other listed
                ' keys and any unknown key are read and ignored.
                Select Case strl2
                    Case "拡大限界サイズX"
                    Case "拡大限界サイズY"
                    Case "保存限界サイズX"
                    Case "保存限界サイズY"
                    Case "表示ERROR時間"
                    Case "認識拡張子"
                        ' A missing final ";" is added before the list is extended. Example:
                        ' "*.png;*.jpg;" becomes "*.png;*.jpg;*.piclist;*.giflist;".
                        If Strings.Right(str4, 1) <> ";" Then str4 = str4 + ";"
                        str4 = str4 + "*.piclist;*.giflist;"

                        Call ParseExtensionFilter(str4)

                End Select
            End If

        Next


        ' 認識拡張子未指定

        If FileFilter = "" Then
            'なし
            'デフォをセット
            Call ParseExtensionFilter("*.png;*.jpg;*.jpeg;*.bmp;*.tif;*.tiff;*.gif;*.piclist;*.giflist;") '追加した(2022/3/13)
        End If

    End Sub

    ''' <summary>
    ''' Splits a list such as "*.png;*.jpg;" into ExtensionPatterns(1) = ".png" and (2) = ".jpg",
    ''' and rebuilds FileFilter as "*.png;*.jpg;". Input of three characters or fewer, or input with
    ''' no "*", leaves both as they were.
    ''' </summary>
    Private Sub ParseExtensionFilter(ByVal extensions As String)

        If Len(extensions) <= 3 Then Exit Sub

        Dim str1 As String
        Dim s1 As Integer
        Dim s2 As Integer

        '拡張子数をカウント

        s2 = 0


        For s1 = 1 To Len(extensions)
            str1 = Mid(extensions, s1, 1)
            If str1 = "*" Then
                s2 = s2 + 1
            End If
        Next

        If s2 = 0 Then
            Exit Sub
        End If

        Dim s3 As Integer
        s3 = 0
        ' The array gets one element per "*" plus index 0, which goes unused; s3 numbers the
        ' patterns from 1.
        ReDim ExtensionPatterns(s2)

        Dim str5 As String
        str5 = ""

        For s1 = 1 To Len(extensions)
            Dim str7 As String
            str7 = Mid(extensions, s1, 1)
            ' A "*" starts a new pattern and a ";" stores it, so a last pattern with no ";" after
            ' it is never stored. Text before the first "*" goes to index 0, which the loops below
            ' skip.
            If str7 = "*" Then
                s3 = s3 + 1

                str5 = ""
            Else
                If str7 = ";" Then
                    ExtensionPatterns(s3) = str5
                Else
                    str5 = str5 & str7
                End If
            End If
        Next

        FileFilter = ""

        For s1 = 1 To s3
            FileFilter = FileFilter + "*" + ExtensionPatterns(s1) + ";"
        Next

        Dim str6 As String
        str6 = FileFilter + vbCrLf
        For s1 = 1 To s3
            str6 = str6 + ExtensionPatterns(s1) + vbCrLf
        Next

        'WEBP対応
        If AppSettings.WebpSupported Then
            ' With WebP support, the filter and the array each gain one entry, placed after the
            ' parsed patterns where MatchesExtension still reaches it.
            FileFilter = FileFilter & "*.Webp;"
            s2 = s2 + 1
            ReDim Preserve ExtensionPatterns(s2)
            ExtensionPatterns(s2) = ".webp"
        End If

    End Sub

    ''' <summary>
    ''' Compares, ignoring case, against ExtensionPatterns from index 1 to the end, the range
    ''' ParseExtensionFilter fills; index 0 is never checked.
    ''' </summary>
    Function MatchesExtension(ByVal A1 As Object) As Boolean
        Dim s As Integer

        ' Accepts either an extension starting with "." or a full path (a drive-letter path, or
        ' one from the root under Mono), which is cut down to its extension: "C:\x\a.JPG" gives
        ' ".JPG". Other paths are compared whole and do not match.
        If Mid(CStr(A1), 1, 1) <> "." Then
            If Path.IsPathRooted(CStr(A1)) Then
                '拡張子のみ取り出し
                A1 = Path.GetExtension(CStr(A1))
            End If
        End If

        '読めるファイル検索
        For s = 1 To ExtensionPatterns.Length - 1
            ' A1 is an Object, so its ToLower call is resolved at run time.
            If ExtensionPatterns(s).ToLower() = A1.tolower() Then
                Return True
            End If
        Next

        Return (False)
    End Function

    ''' <summary>
    ''' End stops the process at once; FormClosing events and pending Finally blocks do not run.
    ''' </summary>
    Public Sub ExitApplication()

        End

    End Sub

    ''' <summary>
    ''' After the user confirms, CreateImageShortcut makes a shortcut. This method moves it into the
    ''' user's Startup folder under a fixed name and then opens that folder.
    ''' </summary>
    Private Sub OnRegisterStartupClick(sender As Object, e As EventArgs) Handles Button03.Click
        Dim str As String

        str = "この画像とオプションでスタートアップ登録しますか" & vbCrLf &
              vbCrLf &
              "登録するとWindowsを起動してこのユーザーアカウント起動時に" & vbCrLf &
              "自動でViewerが実行されて画像が表示されます" & vbCrLf &
              vbCrLf &
              "起動時に画像を数秒間表示したり" & vbCrLf &
              "時計として表示したり" & vbCrLf &
              "透け紙として薄く透過表示させ続けたりできます"

        If MsgBox(str, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' File.Move below needs _lastFileName to name an existing file once CreateImageShortcut
        ' returns.
        _lastFileName = "あべし"

        CreateImageShortcut(sender, e)

        Dim str2 As String
        Dim strb As String

        str2 = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\半透明Viewerの短切.lnk"

        ' File.Move throws when the target exists, so any earlier startup shortcut is deleted
        ' first.
        If File.Exists(str2) Then
            File.Delete(str2)
        End If

        File.Move(_lastFileName, str2)
        _lastFileName = ""

        strb = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
        ' Starting a folder path opens the folder in the shell, showing the new shortcut.
        System.Diagnostics.Process.Start(strb)

    End Sub

    Private Sub OnSecondaryOptionChanged(sender As Object, e As EventArgs) Handles CheckBox44.CheckedChanged
        AppSettings.SecondaryOption = CheckBox44.Checked
        BuildOptionString()
    End Sub


    ''' <summary>
    ''' Enables the grid's controls only while CheckBox04 is checked. The scroll bar and the Label13
    ''' colour also need AppSettings.SizeAdjustable, and NumericUpDown11 is set again below, so that
    ''' stricter rule is the one that holds for it.
    ''' </summary>
    Private Sub OnGroupToggled(sender As Object, e As EventArgs) Handles CheckBox04.CheckedChanged
        AppSettings.GridEnabled = CheckBox04.Checked

        CheckBox06.Enabled = AppSettings.GridEnabled
        NumericUpDown05.Enabled = AppSettings.GridEnabled
        CheckBox44.Enabled = AppSettings.GridEnabled
        CheckBox08.Enabled = AppSettings.GridEnabled
        NumericUpDown11.Enabled = AppSettings.GridEnabled
        CheckBox09.Enabled = AppSettings.GridEnabled

        If AppSettings.GridEnabled And AppSettings.SizeAdjustable Then
            Label13.ForeColor = Color.Black
            HScrollBar12.Enabled = True
            NumericUpDown11.Enabled = True
        Else
            ' The default back colour makes the label fade into the form while it is disabled.
            Label13.ForeColor = Control.DefaultBackColor
            HScrollBar12.Enabled = False
            NumericUpDown11.Enabled = False
        End If
        ' Refresh repaints the highlight, which OnGridPaint draws only while the grid is enabled.
        PictureBox07.Refresh()

        BuildOptionString()

    End Sub

    ''' <summary>
    ''' GridInverted selects the lower, inverted half of the grid for the current index.
    ''' </summary>
    Private Sub OnGridCheckChanged(sender As Object, e As EventArgs) Handles CheckBox06.CheckedChanged
        AppSettings.GridInverted = CheckBox06.Checked
        PictureBox07.Refresh()
        BuildOptionString()
    End Sub


    Private Sub OnDurationChanged(sender As Object, e As EventArgs) Handles NumericUpDown05.ValueChanged
        AppSettings.GridIndex = Convert.ToInt32(NumericUpDown05.Value)
        PictureBox07.Refresh()

        BuildOptionString()
    End Sub

    ''' <summary>
    ''' Builds the 320x256 chooser. The top 128 rows hold cg000.png to cg009.png from SampleFolder
    ''' as 64-pixel tiles, five per row, and the bottom 128 rows hold an inverted grey copy of them.
    ''' </summary>
    Private Sub BuildGridImage()

        Dim s1 As Integer = 64
        Dim s2 As Integer
        Dim s3 As Integer
        Dim s4 As Integer
        Dim s5 As Integer
        Dim str1 As String


        If _gridBitmap IsNot Nothing Then _gridBitmap.Dispose()
        _gridBitmap = New Bitmap(320, 256)
        Dim g As Graphics = Graphics.FromImage(_gridBitmap)

        Dim str2 As String
        str2 = AppSettings.SampleFolder
        For s2 = 0 To 9

            str1 = str2 & "\cg00" & s2.ToString() + ".png"
            ' Example: s2 = 7 gives column 2 and row 1, so the tile lands at (128, 64).
            s3 = s2 Mod 5
            s4 = CInt(Int(s2 / 5))
            ' A missing or unreadable tile is skipped, and its cell stays blank.
            Try
                Dim bm As Bitmap
                bm = CType(Image.FromFile(str1), Bitmap)
                s5 = s3 * s1
                Dim s6 As Integer
                s6 = s4 * s1


                g.DrawImage(bm, s5, s6, s1, s1)
                bm.Dispose()
            Catch ex As Exception

            End Try
        Next
        g.Dispose()

        Dim c As Color
        Dim i1 As Integer
        Dim i2 As Integer

        ' The red channel of each top pixel becomes an opaque inverted grey 128 rows lower.
        ' Example: red 200 gives grey 55, and a blank transparent cell becomes white.
        For i1 = 0 To 319
            For i2 = 0 To 127
                c = _gridBitmap.GetPixel(i1, i2)
                Dim ii As Integer
                ii = 255 - c.R
                c = Color.FromArgb(255, ii, ii, ii)
                _gridBitmap.SetPixel(i1, (i2 + 128), c)
            Next
        Next
        ' A clone is shown, so _gridBitmap stays owned here and is disposed on the next rebuild.
        PictureBox07.Image = _gridBitmap.Clone

    End Sub


    ''' <summary>
    ''' Turns a click into a tile index and an inversion flag using the layout BuildGridImage draws.
    ''' Example: width 320 gives 64-pixel cells, and a click at (200, 150) is column 3, row 2, so
    ''' the index is 3 in the inverted half.
    ''' </summary>
    Private Sub OnGridMouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox07.MouseDown
        'クリック
        Dim s1 As Integer
        Dim s2 As Integer
        Dim s3 As Integer
        Dim s4 As Integer

        ' The Double from / is rounded when it is assigned to the Integer cell size.
        s2 = PictureBox07.Width / 5
        s3 = e.X
        s4 = e.Y
        s3 = CInt(Int(s3 / s2))
        s4 = CInt(Int(s4 / s2))
        If s4 >= 2 Then
            s1 = s3 + (s4 - 2) * 5
            CheckBox06.Checked = True
        Else
            s1 = s3 + s4 * 5
            CheckBox06.Checked = False
        End If


        ' The clamp keeps the index within 0 to 9, the ten tiles, when a click falls outside the
        ' drawn cells.
        If s1 < 0 Then s1 = 0
        If s1 > 9 Then s1 = 9

        ' A changed Value raises ValueChanged, so OnDurationChanged stores the index in GridIndex;
        ' CheckBox06 likewise updates GridInverted through its own handler when its state changes.
        NumericUpDown05.Value = s1
        PictureBox07.Refresh()
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' Moving over the grid with no button held enables CheckBox45.
    ''' </summary>
    Private Sub OnGridMouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox07.MouseMove
        If e.Button = MouseButtons.None Then
            If CheckBox45.Enabled = False Then

                CheckBox45.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the selected cell, using the inverse of the click mapping. Example: GridIndex 7,
    ''' inverted, with 64-pixel cells gives column 2 and row 3, so the mark is at (128, 192).
    ''' </summary>
    Private Sub OnGridPaint(sender As Object, e As PaintEventArgs) Handles PictureBox07.Paint

        If AppSettings.GridEnabled = False Then Exit Sub


        Dim s1 As Integer
        Dim s2 As Integer
        Dim s3 As Single

        s1 = AppSettings.GridIndex Mod 5
        s2 = CInt(Int(AppSettings.GridIndex / 5))
        If AppSettings.GridInverted = True Then s2 += 2

        s3 = PictureBox07.Width / 5

        s1 = CInt(s1 * s3)
        s2 = CInt(s2 * s3)
        ' The layers are a red outline, a translucent red fill, a white inner border, and a black
        ' outline drawn last over the red one.
        e.Graphics.DrawRectangle(Pens.Red, s1, s2, s3 - 1, s3 - 1)
        Dim sb As SolidBrush
        sb = New SolidBrush(Color.FromArgb(50, 255, 0, 0))
        e.Graphics.FillRectangle(sb, s1, s2, s3, s3)
        sb.Dispose()
        e.Graphics.DrawRectangle(Pens.White, s1 + 1, s2 + 1, s3 - 3, s3 - 3)
        e.Graphics.DrawRectangle(Pens.Black, s1, s2, s3 - 1, s3 - 1)


    End Sub

End Class
