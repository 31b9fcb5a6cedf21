' Turns a text of one or more Windows paths into files to open, and loads one image file into the
' viewer's shared bitmaps. OpenFileList finds each path by its drive-letter pattern, collects any
' leftover text that contains "/" as an option string, and resolves .lnk entries. It then filters
' the paths by extension, and when it finds two or more it logs them and starts this executable
' once per path before calling ShutdownApp. LoadImage falls back to a copy of
' ViewerState.IconLarge when the file is missing or fails to load, and applies the orientation
' rotation. It also decides on tall-image (vertical reading) mode and the paint-folder mode,
' builds ViewerState.ImageHover in one of three layouts, and copies it into several other
' ViewerState images. Both methods work mainly through ViewerState and form fields such as
' InPaintFolder, UsingFallbackImage and _lowMemory.
Imports System.IO
Imports System.Threading

Partial Public Class ViewerForm
    Inherits Form


    '*******************************************************
    '画像をPass指定して表示
    '
    Private Sub OpenFileList(ByVal argText As String)

        ' In Visual Basic a Nothing string also equals "", so a null argument exits here too.
        If argText = "" Then Exit Sub

        '-------------------------------------------------------------------
        '----------- 　画像表示の処理開始！　エラーでも必ず毎回通る ----------
        '-------------------------------------------------------------------


        '-------------------------------------------------------------------
        '----------- テキスト内の全てのPass群を取得 ----------
        '-------------------------------------------------------------------


        Dim t10 As DateTime = Now()  'Time取得スタート
        Dim i As Integer
        ' lw holds the 1-based position of each detected drive letter; slot 0 is never used.
        Dim lw(0) As Integer
        Dim rmax As Integer, r As Integer, c As Integer
        Dim def As String
        Dim rm As Integer
        Dim t1 As String

        ' The double quote counts as a delimiter like a space, and quotes around a path are
        ' blanked from def later.
        Dim c1 As String = """"   ' 半角ダブルクォテーション
        '   最後  "C:\1 - Copy\i(1).jpg" ho.jpg
        '   最後  "C:\1 - Copy\i(1).jpg"                                                              ho.jpg
        '   あり  C:\1 idou\idouiki(1).jpg ho.jpg
        '   最後     l    "C:\1 - Copy - Copy\a a.jpg   1   C:\1              
        '   最後　      C:\1 idou\idouiki(1).jpg 1   C:\1              
        Dim ns As Integer
        Dim ne As Integer
        Dim naka As Integer

        ' Padding lets a path at the very start be found through its leading space. Example:
        ' "C:\a.jpg D:\b.png" becomes " C:\a.jpg D:\b.png ", so the drive letters sit at 2 and 11.
        argText = " " + argText + " "   '末端にスペース追加「1 C:\1」になっても対応　  先頭は空白が既にある？
        def = argText
        t1 = ""
        ' naka counts the detected paths and is the upper bound of lw, li and namae.
        naka = 0


        ' A path starts at a space or quote followed by a letter and then ":\". Mid past the end
        ' returns "", which fails the tests, so reading ahead cannot go out of range.
        For i = 1 To Len(argText)
            Dim str0 As String
            str0 = Mid(argText, i, 1)
            Dim na As Boolean = False
            If str0 = " " Or str0 = c1 Then
                Dim str1 As String = Mid(argText, i + 1, 1).ToLower
                Dim str1d As String = Mid(argText, i + 1, 1).ToLower()
                ' The letter was lowered, so upper- and lower-case drive letters both pass this
                ' single-character range test.
                If "a" <= str1 And str1 <= "z" Then
                    str1 = Mid(argText, i + 2, 2)
                    If str1 = ":\" Then
                        ' A quote directly after a letter does not open a path. Position 1 is
                        ' always the padding space, so i - 1 never reaches 0 here.
                        If str0 = c1 Then '"C:\a bbb" が前後につくパターンを回避
                            Dim str00 As String = Mid(argText, i - 1, 1).ToLower
                            If "a" <= str00 And str00 <= "z" Then
                                GoTo nexx
                            End If
                        End If
                        '読めるドライブが追加された趣旨
                        na = True
                        naka = naka + 1
                        ReDim Preserve lw(naka)
                        ' The stored start is the drive letter itself, one past the delimiter.
                        lw(naka) = i + 1
                    End If
                End If
            End If
nexx:
        Next

        ' li(r) receives the last character of path r, so lw(r)..li(r) spans the path.
        Dim li(naka) As Integer

        ' A path may run up to the next path's start, or up to the text end for the last one, but
        ' it is cut at the first "/".
        For r = 1 To naka
            ns = lw(r)
            If r = naka Then
                ne = Len(argText)
            Else
                ne = lw(r + 1)
            End If
            For i = ns To ne
                Dim se As String = Mid(argText, i, 1)
                If se = "/" Then
                    ne = i - 1
                    ' Moving i past ne ends the scan at the first "/".
                    i = 10000
                End If
            Next

            ' Walks back from just before ne past spaces and quotes. In the example, path 1 gives
            ' li(1) = 9 ("g") and path 2 gives li(2) = 18.
            For i = ne - 1 To ns Step -1
                Dim s1 As String = Mid(argText, i, 1)
                If s1 = " " Or s1 = c1 Then
                Else
                    li(r) = i
                    i = 0
                End If
            Next
        Next

        Dim namae(naka) As String

        For r = 1 To naka
            Dim kaku As Boolean = False
            Dim s5 As String = ""
            Dim ss As Integer = lw(r)
            Dim sr As Integer = li(r)
            If ss <> 2 Then
                Dim s8 As String = Mid(argText, ss - 1, 1)
                If s8 = c1 Then
                    kaku = True
                End If
            End If

            ' Each path character is copied into namae and blanked in def, so def ends up holding
            ' only the text outside the paths.
            For c = ss To sr
                Dim ssd As String = Mid(argText, c, 1)
                namae(r) = namae(r) + ssd
                Mid(def, c, 1) = " "
            Next

            ' A quote just before or after the path is blanked as well, so it cannot reach the
            ' option text.
            Dim sss As String = Mid(def, ss - 1, 1)
            If sss = c1 Then
                Mid(def, ss - 1, 1) = " "
            End If
            sss = Mid(def, sr + 1, 1)
            If sss = c1 Then
                Mid(def, sr + 1, 1) = " "
            End If
        Next

        '.Lnkデータ処理
        Dim fol As String
        ' fol stays "" unless the leftover text contains a "/".
        fol = ""
        Dim fol1 As Boolean = False

        For i = 1 To Len(def)
            Dim str0 As String
            str0 = Mid(def, i, 1)
            If str0 = "/" Then
                fol1 = True
                i = 10000
            End If
        Next

        ' fol becomes the leftover text trimmed of outer spaces. A "/" is present, so rm and rmax
        ' are always found. Any other leftover words between the first and last non-space
        ' characters are kept too.
        If fol1 = True Then
            For i = 1 To Len(def)
                Dim str0 As String
                str0 = Mid(def, i, 1)
                If str0 = " " Then
                Else
                    rm = i
                    i = 1000000
                End If
            Next

            For i = Len(def) To 1 Step -1
                Dim str0 As String
                str0 = Mid(def, i, 1)
                If str0 = " " Then
                Else
                    rmax = i
                    i = 0
                End If
            Next

            fol = Mid(def, rm, rmax - rm + 1)


        End If

        Dim t As String

        ' A .lnk entry is replaced by the ss1 value left after the ReadShortcut call.
        For r = 1 To naka
            t = Path.GetExtension(namae(r)).ToLower()
            If t = ".lnk" Then

                Dim ss1 As String = ""
                Dim ss5 As String = ""
                Dim ss6 As Boolean

                ReadShortcut(namae(r), ss1, ss5, ss6)
                namae(r) = ss1

            End If
        Next


        '使えるパス（拡張子等）だけを残す
        Dim lsu(0) As String
        ' Paths are kept in lsu (1-based, num entries) if they have a supported extension, .lnk,
        ' .piclist or no extension.
        Dim num As Integer = 0
        For r = 1 To naka
            t = Path.GetExtension(namae(r)).ToLower()
            If IsSupportedExtension(t) = True Or t = ".lnk" Or t = "" Or t = ".piclist" Then
                num = num + 1
                ReDim Preserve lsu(num)
                lsu(num) = namae(r)
            End If
        Next


        '複数画像データを読込時の処理

        If naka >= 2 And naka >= 1 Then
            ' Reached only when two or more paths were found. The log text lists the kept paths,
            ' then "#", the option text, "#" and its length.
            Dim lnam As String
            lnam = "まだ" + ControlChars.NewLine

            For r = 1 To num
                lnam = lnam + lsu(r)
                lnam = lnam + ControlChars.NewLine
            Next
            lnam = lnam & "#" & fol & "#" & Len(fol)
            ViewerState.NotYetText = "複数保存Name:" + ControlChars.NewLine + lnam
            WriteSessionLog()
        End If

        ' If several paths were given and every one was rejected, the user sees them listed and
        ' the app shuts down.
        If naka >= 2 And num = 0 Then

            Dim nam1 As String

            nam1 = ""

            For r = 1 To naka
                nam1 = nam1 + namae(r) + ControlChars.NewLine
            Next

            RefreshTimer.Enabled = True
            ViewerState.ShowMessage(nam1 + ControlChars.NewLine + "このファイルは全て読み込めません")
            ShutdownApp()
        End If


        '---------------------------------------------------------
        ' 読込み開始

        t10 = Now()

        Dim foll As String
        foll = ""

        ' With two or more paths, each kept path opens in a new process of this executable and
        ' this instance shuts down. With zero or one path, nothing here runs.
        If naka >= 2 And naka >= 1 Then
            Dim aps As String = Application.ExecutablePath

            For r = 1 To num
                Application.DoEvents()
                ' Each launch is preceded by DoEvents and a 500 ms pause and followed by a 100 ms
                ' pause.
                Thread.Sleep(500)
                If fol = "" Then
                    ' The path is quoted so spaces stay inside one argument, while fol is appended
                    ' unquoted so its words stay separate arguments.
                    Process.Start(c1 + aps + c1, c1 + lsu(r) + c1)
                Else
                    Process.Start(c1 + aps + c1, c1 + lsu(r) + c1 + " " + fol)
                End If
                Thread.Sleep(100)
            Next
            ShutdownApp()
        End If

    End Sub
    '　画像Reload　　　成功したらメモリー再読込みは生じない
    Public Function LoadImage(ByVal fileName As Object)

        ' heightLimit is the smaller of SelectedIndex and PreviousIndex and serves as the height
        ' limit in the tall-image tests.
        Dim heightLimit As Integer = ViewerState.PreviousIndex
        ' heightLimit is the smaller of the two indexes and is used again in the final tall-image
        ' test.
        If ViewerState.SelectedIndex < ViewerState.PreviousIndex Then heightLimit = ViewerState.SelectedIndex

        ' The drag-and-drop file is waited for and saved, LoadFileInfo runs, and the file is
        ' deleted, both around LoadFileInfo and again around LoadBitmap.
        WaitForDragDropFileRelease()
        SaveDragDropFile()
        '-------------------------------------------------
        ViewerState.ViewerWindowInstance.LoadFileInfo(CStr(fileName))
        DeleteDragDropFile()
        _currentFilePath = CStr(fileName)

        Dim bmp As Bitmap

        ' A missing file uses the large icon and clears the canvas path. Unlike the Catch branch,
        ' this branch leaves IsLoadFailed unchanged.
        If Not File.Exists(CStr(fileName)) Then '存在チェック
            bmp = CType(ViewerState.IconLarge.Clone(), Bitmap)
            ViewerState.FolderPath = ".jpg"
            ViewerState.CanvasInstance.SetFilePath("")
            ViewerState.IsRowSelect = False
            UsingFallbackImage = True
            ViewerState.IsCursorCustom = False
        Else
            Try
                _isLoading = True
                WaitForDragDropFileRelease()
                SaveDragDropFile()

                ' On success, the palette is marked dirty and both loading flags are cleared.
                bmp = ViewerState.LoadBitmap(CStr(fileName))
                ViewerState.CanvasInstance.SetFilePath(CStr(fileName))

                ColorTables.IsPaletteDirty = True
                UsingFallbackImage = False
                _isLoading = False
                ViewerState.IsLoadFailed = False


            Catch ex As Exception
                ' Any load exception produces the same icon fallback as a missing file and also
                ' sets IsLoadFailed.
                bmp = CType(ViewerState.IconLarge.Clone(), Bitmap)
                ViewerState.FolderPath = ".jpg"
                ViewerState.CanvasInstance.SetFilePath("")
                ViewerState.IsRowSelect = False
                UsingFallbackImage = True
                ViewerState.IsCursorCustom = False
                ViewerState.IsLoadFailed = True
                _isLoading = False
            End Try

        End If
        DeleteDragDropFile()

        ' Reset to 0 because the RotateForOrientation result is added to it later, so it ends up
        ' holding that result.
        ViewerState.AlarmMinutes = 0

        _defaultColumns = bmp.Width
        _defaultRows = bmp.Height
        ViewerState.IsShadowEnabled = False

        ' The shadow is enabled only if all four corners have alpha above 240. ErrBackNum ends as
        ' the top-left alpha because that corner is read last.
        Dim jjp As Integer = 0
        Dim col As Color
        col = bmp.GetPixel(bmp.Width - 1, bmp.Height - 1)
        Dim alph As Integer = col.A
        If alph > 240 Then jjp = jjp + 1

        col = bmp.GetPixel(bmp.Width - 1, 0)
        alph = col.A
        If alph > 240 Then jjp = jjp + 1

        col = bmp.GetPixel(0, bmp.Height - 1)
        alph = col.A
        If alph > 240 Then jjp = jjp + 1

        col = bmp.GetPixel(0, 0)
        alph = col.A
        If alph > 240 Then jjp = jjp + 1
        Dim ErrBackNum As Integer = alph

        If jjp = 4 Then ViewerState.IsShadowEnabled = True

        ViewerState.AlphaMax = ViewerState.AlphaMax + ViewerState.WindowY * 0  '今は意味ないけどね。　過去の仕様の名残で残り0

        'Exif
        Dim ext As Integer
        Dim pera As Integer
        Dim perb As Integer
        ext = ViewerState.ZoomInstance.GetOrientation(CStr(fileName))
        pera = ViewerState.ZoomInstance.OrientationBefore
        perb = ViewerState.ZoomInstance.OrientationAfter
        If pera <> perb Then
        ElseIf pera <> perb Then
            '処理スキップ？
            GoTo sukippup
        End If
        ' Any nonzero orientation code rotates the bitmap; RotateByCode gets the code as a string.
        If ext <> 0 Then
            RotateByCode(bmp, CStr(ext))
        End If

sukippup:


        Dim imageFolder As String
        Dim paintFolder As String
        ' If the directory cannot be read, the jump also skips the reset of InPaintFolder below,
        ' so it keeps its previous value.
        Try
            imageFolder = Path.GetDirectoryName(CStr(fileName)).ToLower()
        Catch bora As Exception
            GoTo jump9990
        End Try

        ' Both folders are lowered so the match ignores case.
        paintFolder = (Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) + "\Viewer保存\落書き").ToLower()

        InPaintFolder = False

        If ViewerState.IsStartupShown = True Then

            ' At startup, an image in the paint folder turns on editing-related flags and syncs
            ' two menu checks.
            If imageFolder = paintFolder Then
                InPaintFolder = True
                ViewerState.IsPasteHidden = True
                ViewerState.IsGridVisible = True
                ViewerState.IsWebpAllowed = True
                ViewerState.IsEditable = True
                ViewerState.ViewerWindowInstance.MenuItem143.Checked = ViewerState.IsEditable
                ViewerState.ViewerWindowInstance.MenuItem133.Checked = ViewerState.IsWebpAllowed
            Else
                InPaintFolder = False
            End If
            ' With IsPasteLocked set, tall-image mode is forced off and saved without checking the
            ' image.
            If ViewerState.IsPasteLocked = True Then
                '特殊開始
                ViewerState.IsAutoSave = False   ' ★☆ 　[特殊]に行く場合は縦読・横書きの相互排除は外部処理(debug)
                ViewerState.IsCursorWrapped = False
                SaveSettings2()     '縦　修正
            Else
                If InPaintFolder = False Then

                    ' The outer gate needs height above twice the width and no active mode flags.
                    ' Example for the inner test: 1000x2100 with heightLimit 1200 fails the first
                    ' test (2500 > 2100) but passes the second (2000 <= 2100 and 2100 >= 1800).
                    If bmp.Width * 2 < bmp.Height AndAlso ViewerState.IsAutoSave = False AndAlso ViewerState.IsLayerLocked = False AndAlso ViewerState.PasteDepth <= -1 AndAlso ViewerState.PasteTarget = -1 Then
                        ' Example: 1000x2600 passes the first test when heightLimit <= 2600,
                        ' because 2500 <= 2600.
                        If (bmp.Width * 2.5 <= bmp.Height And bmp.Height >= heightLimit * 1) OrElse (bmp.Width * 2 <= bmp.Height And bmp.Height >= heightLimit * 1.5) OrElse (bmp.Width * 1.4 < bmp.Height And ViewerState.ViewerWindowInstance.FitToScreen = True) Then
                            Dim s As String
                            s = "画像が縦長なので、縦読マンガ画像として読み込みますか"

                            ' Only a Yes answer turns tall-image mode on and saves it; No turns
                            ' both flags off without saving.
                            If ViewerState.ShowMsgBox(s, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                ViewerState.IsAutoSave = True
                                ViewerState.IsCursorWrapped = True

                                ViewerState.IsWebpAllowed = False
                                ViewerState.IsGridAligned = False
                                SaveSettings2()     '縦　修正
                            Else
                                ViewerState.IsAutoSave = False
                                ViewerState.IsCursorWrapped = False
                            End If
                        End If
                    End If

                End If
            End If
        Else
            ' After startup, paint-folder mode needs both IsWebpAllowed and IsEditable to be on.
            If imageFolder = paintFolder Then
                If ViewerState.IsWebpAllowed = True And ViewerState.IsEditable = True Then
                    InPaintFolder = True
                End If
            End If
        End If
        '-----------------------------------------------------------------------





jump9990:
        'ファイルサイズ取得
        Try
            ' FileLen on a missing file, or a size beyond Integer range in CInt, throws, and the
            ' weight falls back to 0.
            ViewerState.LabelWeight = CInt(FileLen(CStr(fileName)))
        Catch ex As Exception
            ViewerState.LabelWeight = 0
        End Try

        FormatFileSizeText()
        Dim g1 As Graphics
        If InPaintFolder = True Then

            Dim iee As Boolean = False
            ' CurrentIndex and TotalCount act as the target width and height. The bitmap is
            ' rotated 90 for a wider target or 270 for a taller one when their shapes differ, then
            ' stretched to fill it.
            If (ViewerState.CurrentIndex > ViewerState.TotalCount) Then
                If bmp.Width < bmp.Height Then
                    iee = True
                    RotateByCode(bmp, CStr(90))

                End If
            Else

                If bmp.Width > bmp.Height Then
                    iee = True
                    RotateByCode(bmp, CStr(270))
                End If

            End If

            ViewerState.ImageHover = New Bitmap(ViewerState.CurrentIndex, ViewerState.TotalCount)
            ViewerState.LayoutColumns = bmp.Width
            ViewerState.LayoutRows = bmp.Height
            g1 = Graphics.FromImage(ViewerState.ImageHover)
            g1.DrawImage(bmp, 0, 0, ViewerState.CurrentIndex, ViewerState.TotalCount)

            Dim ke As Integer = ViewerState.ImageHover.GetPixel(0, 0).A
            ' The pixel read above is replaced by the corner alpha and clamped to 10..200. For
            ' example, 255 becomes 200 and 0 becomes 10.
            ke = ErrBackNum
            If ke > 200 Then ke = 200
            If ke < 10 Then ke = 10
            ViewerState.MinAlpha = ke

            ViewerState.AlphaMax = ke
            DrawingResources.Canvas.Alpha = ke

        ElseIf ViewerState.IsLayerVisible = True And ViewerState.IsLayerMuted = False And ViewerState.IsLayerGrouped = False Then

            ' This branch makes a centered square crop. Example: 1600x900 gives ike = 350, so
            ' drawing at x = -350 keeps the middle 900 columns.
            If bmp.Width >= bmp.Height Then
                ViewerState.ImageHover = New Bitmap(bmp.Height, bmp.Height)
                g1 = Graphics.FromImage(ViewerState.ImageHover)
                ViewerState.LayoutColumns = bmp.Height
                ViewerState.LayoutRows = bmp.Height
                ' CInt rounds halves to even, so a width-height difference of 5 gives an offset of
                ' 2.
                Dim ike As Integer = CInt((bmp.Width - bmp.Height) / 2)

                Try
                    g1.DrawImage(bmp, 0 - ike, 0, bmp.Width, bmp.Height)
                Catch eww As Exception
                    ViewerState.ImageHover = CType(ViewerState.IconNormal.Clone(), Bitmap)
                End Try
            Else
                ViewerState.ImageHover = New Bitmap(bmp.Width, bmp.Width)
                g1 = Graphics.FromImage(ViewerState.ImageHover)
                Dim ike As Integer = CInt((bmp.Height - bmp.Width) / 2)
                ViewerState.LayoutColumns = bmp.Width
                ViewerState.LayoutRows = bmp.Width
                Try

                    g1.DrawImage(bmp, 0, 0 - ike, bmp.Width, bmp.Height)
                Catch ee As Exception
                    ViewerState.ImageHover = CType(ViewerState.IconNormal.Clone(), Bitmap)
                End Try
            End If

        Else
            ' 通常
            Try
                ' Normal mode makes a same-size copy. If the bitmap cannot be created, the normal
                ' icon and its size are used instead.
                ViewerState.ImageHover = New Bitmap(bmp.Width, bmp.Height)
                ViewerState.LayoutColumns = bmp.Width
                ViewerState.LayoutRows = bmp.Height

            Catch eq As Exception
                ViewerState.ImageHover = CType(ViewerState.IconNormal.Clone(), Bitmap)
                ViewerState.LayoutColumns = ViewerState.IconNormal.Width
                ViewerState.LayoutRows = ViewerState.IconNormal.Height
            End Try


            g1 = Graphics.FromImage(ViewerState.ImageHover)
            Try
                g1.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)

            Catch ee As Exception
                ViewerState.ImageHover = CType(ViewerState.IconNormal.Clone(), Bitmap)
            End Try
        End If

        ' ImageHover now holds its own copy, so the graphics and the source bitmap are disposed.
        g1.Dispose()
        bmp.Dispose()

        Dim ho As String
        ' For a successfully loaded file that is not .webp (checked case-insensitively), LoadImage
        ' is called with the path as a String and MainForm2.IsFocused is cleared.
        If UsingFallbackImage = False Then
            ho = Path.GetExtension(CStr(fileName))
            If (ho <> "" AndAlso ho.ToLower = ".webp") = False Then
                LoadImage(CStr(fileName))
                MainForm2.IsFocused = False
            End If
        End If

        ' Crop exceptions are swallowed, so a failed crop leaves ImageHover as built above.
        If (ViewerState.IsLayerGrouped Or ViewerState.IsLayerMuted) And ViewerState.IsCursorCustom = False Then
            Try

                ApplyCrop()
            Catch err3 As Exception
            End Try
        ElseIf ViewerState.IsCursorCustom = True Then
            RenderNextFrame()

        End If


        'Viewer用　メモリー足りないScreen

        Dim r1 As Rectangle = My.Computer.Screen.Bounds
        ' Only images larger than the screen in both dimensions are checked. The estimate is MB =
        ' pixels × (PasteScaleX/100)² × 4 × 3.2 / 10⁶; for example, 8000x6000 at scale 100 gives
        ' 614 MB, compared with available physical memory in MB.
        If r1.Width < ViewerState.ImageHover.Width And r1.Height < ViewerState.ImageHover.Height Then
            Dim rate As Single
            Dim mem4 As ULong
            Dim xx4 As Long = ViewerState.ImageHover.Width * ViewerState.ImageHover.Height
            rate = ViewerState.PasteScaleX / 100 * ViewerState.PasteScaleX / 100
            xx4 = CLng(xx4 * rate / 1000 / 1000 * 4 * 3.2)
            mem4 = CULng(My.Computer.Info.AvailablePhysicalMemory / 1000 / 1000)
            If xx4 > mem4 Then
                _lowMemory = True
            End If
            ' The low-memory flag survives only when LabelText is "Vista".
            If ViewerState.LabelText <> "Vista" Then
                _lowMemory = False
            End If
            If ViewerState.IsLoading Then
                ViewerState.ShowMsgBox(" xx4/4 = " & xx4 / 4 & ControlChars.NewLine & " mem4= " & mem4 & ControlChars.NewLine & "xx4 / 4 - mem4= " & xx4 / 4 - mem4 & ControlChars.NewLine & " z残MemOverF= " & _lowMemory)
            End If
            If _lowMemory Then
                RefreshTimer.Enabled = True
                ViewerState.NotYetText = "画像サイズが大きく、残りメモリが少ないので実行を強制終了します"
                ViewerState.ShowMessage(ViewerState.NotYetText)
                ShutdownApp()
            End If
        End If

        '縦書き変更
        If UsingFallbackImage = False Then
            If fileName <> ViewerState.EmptyValue Then
                ' And binds tighter than Or, so IsPasteRedone alone saves the settings, while
                ' IsPasteSelected also needs both sides to exceed 100.
                If ViewerState.IsPasteRedone = True Or ViewerState.IsPasteSelected = True And 100 < ViewerState.ImageHover.Width And 100 < ViewerState.ImageHover.Height Then
                    SaveSettings2()
                End If
            End If
        End If


        SetTitleText(CStr(fileName))

        ' PreviewImage is cloned before RotateForOrientation runs and the other three copies after
        ' it, so any change that call makes to ImageHover reaches only those three.
        ViewerState.PreviewImage = CType(ViewerState.ImageHover.Clone(), Bitmap)
        ViewerState.AlarmMinutes = ViewerState.AlarmMinutes + RotateForOrientation(ViewerState.ImageHover)

        ViewerState.ImageDisabled = CType(ViewerState.ImageHover.Clone(), Bitmap)
        ViewerState.IconHelp = CType(ViewerState.ImageHover.Clone(), Bitmap)
        ViewerState.ImagePressed = CType(ViewerState.ImageHover.Clone(), Bitmap)

        ' At startup, the pan values are set to the final image size.
        If ViewerState.IsStartupShown = True Then

            ViewerState.PanX = ViewerState.ImageHover.Width
            ViewerState.PanY = ViewerState.ImageHover.Height
        End If

        ' The tall test is repeated on ImageHover, whose size can differ from the loaded bitmap
        ' after cropping, stretching or rotation.
        If ViewerState.IsExportOverwrite = True Or ViewerState.IsAutoSave = False Then
            ViewerState.IsCursorWrapped = False
        Else
            If (ViewerState.ImageHover.Width * 2.5 <= ViewerState.ImageHover.Height And ViewerState.ImageHover.Height >= heightLimit * 1) OrElse (ViewerState.ImageHover.Width * 2 <= ViewerState.ImageHover.Height And ViewerState.ImageHover.Height >= heightLimit * 1.5) OrElse (ViewerState.ImageHover.Width * 1.4 < ViewerState.ImageHover.Height And ViewerState.ViewerWindowInstance.FitToScreen = True) Then
                ResetLayout = False
                ViewerState.IsEditable = False   '外部・輸入後処理
                ViewerState.IsCursorWrapped = True
                ViewerState.IsHistoryBusy = True

                ViewerState.ViewerWindowInstance.FitImageToWindow2()
            Else
                ViewerState.IsHistoryBusy = False
                ' Leaving wrapped mode also sets IsPointerMoved; if the image was not wrapped,
                ' that flag is left alone.
                If ViewerState.IsCursorWrapped Then
                    ViewerState.IsCursorWrapped = False
                    ViewerState.IsPointerMoved = True
                End If
            End If
        End If
        '
        _closeOnFinish = True
        '
        CreateViewerFlag()
    End Function
    '-------------------
End Class
