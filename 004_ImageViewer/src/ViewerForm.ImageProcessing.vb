' Prepares the viewer's startup inputs and runs the image pipeline on the shared
' ViewerState.ImageHover bitmap. At startup it lists the user profile's subfolders, leaving out
' system folders, and pulls an image path out of ShortcutArguments when the executable name has a
' given prefix; IsSupportedExtension decides whether that path is accepted. ProcessImage applies,
' in a fixed order, crop, paste, edge effect, text overlay and transform, then resamples to the
' target size and copies the result into ImagePressed. Each drawing step stores an
' available-physical-memory reading in StartMemory, ResizeMemory, OverlayMemory or ScaleMemory,
' and ShowMemoryReport turns these into megabytes. When IsChanged is set and free memory is below
' twice a 4-byte-per-pixel copy, or when a step throws, the same path shows an error and calls
' ShutdownApp.
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging

Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    '起動時に呼ばれる
    Private Sub LoadDesktopFolders()
        Dim s As String
        Dim subfolders() As String
        Dim i As Integer
        Dim ibaiai As Integer

        s = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        s = System.IO.Path.GetDirectoryName(s)
        'ユーザーフォルダー名保存
        BasePath = s
        '直下のフォルダーを取得
        subfolders = System.IO.Directory.GetDirectories(s)
        ' ibaiai is the index of the last filled slot, so the first kept folder lands at 0; if
        ' every subfolder is skipped, FolderList is never resized and keeps its earlier contents.
        ibaiai = -1
        For i = 0 To subfolders.Length - 1
            s = System.IO.Path.GetFileName(subfolders(i))
            ' リストアップに含めないフォルダー群
            If s = "" Then
                Continue For
            End If
            If s = "AppData" Then
                Continue For
            End If
            If s = "Application Data" Then
                Continue For
            End If
            If s = "Cookies" Then
                Continue For
            End If
            If s = "Favorites" Then
                Continue For
            End If
            If s = "Links" Then
                Continue For
            End If
            If s = "Contacts" Then
                Continue For
            End If
            If s = "Favorites" Then
                Continue For
            End If
            If s = "Searches" Then
                Continue For
            End If
            If s = "Saved Games" Then
                Continue For
            End If
            ibaiai += 1
            ' ReDim Preserve grows the array by one for each kept folder and keeps earlier
            ' entries, so the order follows GetDirectories.
            ReDim Preserve FolderList(ibaiai)
            FolderList(ibaiai) = subfolders(i)
        Next i
    End Sub

    '指定された文字列が、画像ファイル拡張子か判断
    Public Function IsSupportedExtension(ByVal in_ext As Object) As Boolean

        Dim i As Integer

        Try
            'から
            If in_ext = "" Then
                Return False
            End If
            ' Anything of three characters or fewer is rejected, so a bare extension must carry
            ' its dot: "png" fails while ".png" goes on.
            If Len(in_ext) <= 3 Then
                Return False
            End If

            ' Values starting with a dot are used as they are; drive paths (":\" at positions 2–3,
            ' e.g. "C:\p\a.JPG" becomes ".JPG") and paths starting with "\\" are cut down to their
            ' extension; any other text is compared unchanged.
            If VB.Mid(in_ext, 1, 1) = "." Then
            ElseIf VB.Mid(in_ext, 2, 2) = ":\" Then
                'フォルダがはみ出すほど深い？
                in_ext = System.IO.Path.GetExtension(in_ext)
            ElseIf VB.Mid(in_ext, 1, 2) = "\\" Then
                'ネットワーク？
                in_ext = System.IO.Path.GetExtension(in_ext)
            End If

            ' The scan starts at index 1, so entry 0 of SupportedExtensions is never compared;
            ' blank entries are skipped and the comparison ignores case.
            For i = 1 To ViewerState.SupportedExtensions.Length - 1
                If ViewerState.SupportedExtensions(i) = "" Then
                Else
                    If ViewerState.SupportedExtensions(i).ToLower = in_ext.ToLower Then
                        Return True
                    End If
                End If
            Next i

            'WEBPのみ独自判断
            If in_ext.ToLower = ".webp" Then
                ' Reached only when the list has no match, so .webp is accepted whether or not it
                ' is listed.
                Return True
            End If

        Catch ex As Exception
        End Try

        Return False
    End Function

    '起動時、起動項目のファイルパス設定
    Public Function TryGetViewerTarget(ByVal in_exename As String, ByRef out_imgfile As String) As Boolean

        Dim tmpname As String
        Dim tmpexe As String
        Dim kansei As Boolean

        ' Cleared first, so every False return leaves an empty output path.
        out_imgfile = ""

        '半透メモは除外　半透明Viewerかの判断
        Dim jtmp As String
        Dim ibaiai_f2 As Boolean = False
        ' Only an .exe whose lowercased base name starts with the nine characters tested below
        ' goes on; shorter or different names return False.
        If IO.Path.GetExtension(in_exename).ToLower = ".exe" Then
            jtmp = IO.Path.GetFileNameWithoutExtension(in_exename).ToLower
            If Len(jtmp) < 9 Then
            Else
                jtmp = VB.Mid(jtmp, 1, 9)
                If jtmp = "半透明viewer" Then
                    ibaiai_f2 = True
                End If
            End If
        End If
        If ibaiai_f2 = False Then Return False

        Dim stmp As String
        Dim ii As Integer
        Dim igoru As String
        igoru = Chr(34)

        If ibaiai_f2 = True Then

            Dim pos_s As Boolean
            Dim found_2 As Boolean
            pos_s = True
            found_2 = False

            Dim ind As String = 0

            ' The number of double-quote characters in ShortcutArguments decides how the path is
            ' found.
            For ii = 1 To Len(ShortcutArguments)
                stmp = VB.Mid(ShortcutArguments, ii, 1)
                If stmp = igoru Then
                    ind = ind + 1
                End If
            Next

            If ind = 0 Then
                Return False

            ElseIf ind = 2 Then
                ' With exactly two quotes: a quote at position 1 and ':' at position 3 (a quoted
                ' drive path at the start) means read forward; otherwise a quote as the last
                ' character means read backward from the end.
                stmp = VB.Mid(ShortcutArguments, 1, 1)
                If stmp = igoru Then
                    stmp = VB.Mid(ShortcutArguments, 3, 1)
                    If stmp = ":" Then
                        pos_s = True
                        found_2 = True
                    End If
                Else

                    stmp = VB.Mid(ShortcutArguments, Len(ShortcutArguments), 1)
                    If stmp = igoru Then
                        pos_s = False
                        found_2 = True
                    Else
                    End If

                End If

            ElseIf ind > 2 Then
                Dim iii As Integer

                ' With more than two quotes the forward test is the same; the backward case also
                ' needs a '.' among the last eight characters, e.g. ...a.png" has its dot fifth
                ' from the end.
                stmp = VB.Mid(ShortcutArguments, 1, 1)
                If stmp = igoru Then
                    stmp = VB.Mid(ShortcutArguments, 3, 1)
                    If stmp = ":" Then
                        pos_s = True
                        found_2 = True
                    Else
                    End If
                Else

                    stmp = VB.Mid(ShortcutArguments, Len(ShortcutArguments), 1)
                    If stmp = igoru Then
                        For iii = Len(ShortcutArguments) To Len(ShortcutArguments) - 7 Step -1
                            stmp = VB.Mid(ShortcutArguments, iii, 1)
                            If stmp = "." Then
                                pos_s = False
                                found_2 = True
                                ' Setting iii to 0 ends the loop at the first dot found.
                                iii = 0
                            End If
                        Next
                    Else
                    End If

                End If

            Else
                'だめ
            End If

            ' A single quote, or a layout matching neither pattern, leaves found_2 False.
            If found_2 = False Then
                Return False
            End If

            '引数を戻り(ref)に設定
            tmpname = ""
            If pos_s = True Then
                ' Forward: characters from position 2 up to the next quote are collected, and
                ' setting ii to 10000 ends the loop; "C:\p\a.png" -f gives C:\p\a.png.
                For ii = 2 To Len(ShortcutArguments) - 1
                    tmpexe = VB.Mid(ShortcutArguments, ii, 1)
                    If tmpexe = igoru Then
                        ii = 10000
                    Else
                        tmpname = tmpname & tmpexe
                    End If
                Next
            Else
                ' Backward: starts at the second-to-last character and prepends until a quote is
                ' met (ii = 0 ends the loop); -f "C:\p\a.png" gives C:\p\a.png.
                For ii = Len(ShortcutArguments) - 1 To 2 Step -1
                    tmpexe = VB.Mid(ShortcutArguments, ii, 1)
                    If tmpexe = igoru Then
                        ii = 0
                    Else
                        tmpname = tmpexe & tmpname
                    End If
                Next
            End If

            '画像ファイル拡張子か判断
            If System.IO.File.Exists(tmpname) = False Then Return False
            Dim tmpext As String
            ' The file must exist and its extension, which starts with a dot, must pass
            ' IsSupportedExtension before it is handed back.
            tmpext = System.IO.Path.GetExtension(tmpname) '拡張子を確認
            kansei = IsSupportedExtension(tmpext) '画像拡張子リストの存在判断
            If kansei = False Then Return False 'エラー
            out_imgfile = tmpname

            Return True
        End If

        Return False

    End Function

    Private Sub ShowMemoryReport()

        Dim tmp_knp As Double
        Dim v1, v2, v3, v4 As Long

        Dim Int_syasu_pix As Single
        ' Pixel count in units of 10,000, cut to two decimals: 1234×567 = 699,678 → 69.9678 →
        ' Int(6996.78)/100 = 69.96.
        tmp_knp = (ViewerState.ImageHover.Width * ViewerState.ImageHover.Height) / 10000 '万画素
        Int_syasu_pix = Int(tmp_knp * 100) / 100

        ' Byte readings are divided by 1,000,000 and stored as Long, so each is a rounded decimal
        ' megabyte; they come from the start of ProcessImage, after the resize, after the overlay
        ' and after ApplyOpacityScale's draw.
        v1 = (StartMemory / 1000) / 1000
        v2 = (ResizeMemory / 1000) / 1000
        v3 = (OverlayMemory / 1000) / 1000
        v4 = (ScaleMemory / 1000) / 1000

        Dim dif As Long
        ' Start reading minus the ApplyOpacityScale reading; a positive value means less free
        ' memory afterwards.
        dif = v1 - v4
        Dim str As String
        str = "Pixel  " & Int_syasu_pix & " 万画素" & vbCrLf & "前１　　" & v1 & vbCrLf & "拡縮　　" & v2 & vbCrLf & "文字　　" & v3 & vbCrLf & "透明　　" & v4
        str = str & vbCrLf & vbCrLf & "メモリ差　" & dif

        ' The report is built every time but shown only while IsLoading is set.
        If ViewerState.IsLoading = True Then
            Call ViewerState.ShowInfoMessage(str)
        End If

    End Sub

    Private Function GetUniqueFileName(ByVal mn As Object) As String

        Dim s_fol As String
        s_fol = IO.Path.GetDirectoryName(mn)

        Dim now_file_name As String
        Dim now_exe_ext As String
        now_file_name = IO.Path.GetFileNameWithoutExtension(mn)
        now_exe_ext = IO.Path.GetExtension(mn)

        Dim seiri_01 As String
        seiri_01 = ""

        Dim tmp_1 As String
        Dim i_2 As Integer = 1
        ' Tries the plain name first, then suffixes from _2 upward: if a.png and a_2.png exist,
        ' a_3.png is returned.
        Do While 1 = 1
            ' The folder and name are joined with a literal backslash.
            tmp_1 = s_fol & "\" & now_file_name & seiri_01 & now_exe_ext
            If System.IO.File.Exists(tmp_1) = False Then
                Exit Do
            Else
                i_2 = i_2 + 1
                seiri_01 = "_" & i_2
            End If
        Loop

        GetUniqueFileName = tmp_1

    End Function

    Private Sub ProcessImage()
        ' Baseline reading for ShowMemoryReport's first line and its difference.
        StartMemory = App.Settings.Core.SystemInfo.Info.AvailablePhysicalMemory
        Dim w2 As Integer
        Dim h2 As Integer

        ' Crop runs only for grouped or muted layers, and a crop failure is ignored so the
        ' pipeline goes on.
        If ViewerState.IsLayerGrouped = True Or ViewerState.IsLayerMuted = True Then
            IsLoadingFolders = False
            Try
                Call ApplyCrop()
            Catch ex As Exception
            End Try
        End If

        ' -1 means no paste; values of 10 and up pass the value minus 10 with True, e.g. 12 →
        ' index 2, True, while 3 → index 3, False.
        If ViewerState.PasteTarget <> -1 Then
            If ViewerState.PasteTarget >= 10 Then
                Call Func_loadsub(ViewerState.ImageHover, ViewerState.PasteTarget - 10, True)
            Else
                Call Func_loadsub(ViewerState.ImageHover, ViewerState.PasteTarget, False)
            End If
        End If

        ' Indexes 0 and 4 apply nothing; 1 to 3 pick one effect, and IsApplyingEffect stays True
        ' while it runs. Any other index sets and clears the flag without an effect.
        If ViewerState.SelectedStarIndex = 0 Or ViewerState.SelectedStarIndex = 4 Then
        Else
            IsApplyingEffect = True
            If ViewerState.SelectedStarIndex = 3 Then
                ApplyEdgeMask(ViewerState.ImageHover)
            ElseIf ViewerState.SelectedStarIndex = 2 Then
                ApplyEdgeFade(ViewerState.ImageHover)
            ElseIf ViewerState.SelectedStarIndex = 1 Then
                ApplyVignetteAlpha(ViewerState.ImageHover)
            End If
            IsApplyingEffect = False
        End If

        If ViewerState.IsPasteLinked = True Then
            ' The text and icon overlay are drawn into ImageHover before the resize below, so they
            ' are scaled with the image.
            RenderColoredText(CurrentLayout)
            ApplyOverlayOpacity()
        End If

        If ViewerState.PasteColumnOffset <> 0 Then
            ' Layout fields are filled from the current image size and offset before
            ' TransformImage runs; a clone is passed as both arguments, redraw is turned off
            ' first, and the returned bitmap replaces ImageHover.
            ViewerState.LayoutColumns = ViewerState.ImageHover.Width
            ViewerState.LayoutRows = ViewerState.ImageHover.Height
            ViewerState.HistoryCursor = ViewerState.PasteColumnOffset
            ViewerState.PageOffset = ViewerState.PasteColumnOffset
            Dim copy_bmp As Bitmap = CType(ViewerState.ImageHover.Clone(), Bitmap)
            ViewerState.ViewerWindowInstance.IsRedrawNeeded = False
            ViewerState.ImageHover = ViewerState.ViewerWindowInstance.TransformImage(copy_bmp, copy_bmp)
        End If

        Try
            w2 = ViewerState.ImageHover.Width
            h2 = ViewerState.ImageHover.Height
            Dim scaled As Bitmap
            Dim cm As System.Drawing.Imaging.ColorMatrix
            Dim rg As System.Drawing.Graphics
            Dim ia As System.Drawing.Imaging.ImageAttributes
            Dim rctDest As System.Drawing.Rectangle
            '拡縮後のサイズ
            If ViewerState.PasteScaleX <> 100 And ViewerState.PasteScaleX <> 0 Then
                ' PasteScaleX is a percentage and is divided by 100 in the shared state itself, so
                ' later readers see the factor, not the percentage; 100 and 0 leave the size
                ' unchanged.
                ViewerState.PasteScaleX = ViewerState.PasteScaleX / 100
                w2 = ViewerState.ImageHover.Width * ViewerState.PasteScaleX
                h2 = ViewerState.ImageHover.Height * ViewerState.PasteScaleX
            ElseIf ViewerState.PasteAngle <> 100 And ViewerState.PasteAngle <> 0 Then
                ' Used only when PasteScaleX is 100 or 0: the height is scaled to PasteAngle
                ' percent of TotalCount, e.g. 50, 1000 and an 800×1000 image give 0.5 → 400×500.
                Dim bai_keikyuu As Single = ViewerState.PasteAngle / 100 * ViewerState.TotalCount / ViewerState.ImageHover.Height
                w2 = ViewerState.ImageHover.Width * bai_keikyuu
                h2 = ViewerState.ImageHover.Height * bai_keikyuu
            End If
            scaled = New Bitmap(w2, h2)

            'ColorMatrix、ImageAttributesオブジェクトの作成
            cm = New System.Drawing.Imaging.ColorMatrix()
            ia = New System.Drawing.Imaging.ImageAttributes()
            '倍率の設定
            cm.Matrix33 = 1
            'ColorMatrixを設定する
            ia.SetColorMatrix(cm)

            'Imageオブジェクトを描画する長方形（Rectangle）を指定する
            rg = System.Drawing.Graphics.FromImage(scaled)
            rctDest = New System.Drawing.Rectangle(0, 0, scaled.Width, scaled.Height)
            '------timer
            If ViewerState.IsChanged = True Then
                Dim memory As ULong = 0
                ' Room for two 4-byte-per-pixel copies, e.g. 4000×3000 needs 96,000,000 bytes; the
                ' check runs only when IsChanged is set.
                memory = ViewerState.ImageHover.Width * ViewerState.ImageHover.Height * 4 * 2
                ResizeMemory = App.Settings.Core.SystemInfo.Info.AvailablePhysicalMemory
                If ResizeMemory < memory Then
                    RefreshTimer.Enabled = True
                    ViewerState.ViewerWindowInstance.TopMost = False
                    ViewerState.NotYetText = "画像が大きすぎてこの未使用RAM容量では実行できません" & vbCrLf & "強制終了します"
                    Call ViewerState.ShowErrorMessage(ViewerState.NotYetText)
                    Call ShutdownApp()
                End If
            End If
            ' The whole source is stretched into the full target rectangle.
            rg.DrawImage(ViewerState.ImageHover, rctDest, 0, 0, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height, System.Drawing.GraphicsUnit.Pixel, ia)

            ' ImageHover takes the clone so that scaled can be disposed. ImagePressed gets its own
            ' copy, so that a turn of both (each in place) turns each once.
            ViewerState.ImageHover = CType(scaled.Clone(), Bitmap)
            ResizeMemory = App.Settings.Core.SystemInfo.Info.AvailablePhysicalMemory
            scaled.Dispose()
            ViewerState.ImagePressed = CType(ViewerState.ImageHover.Clone(), Bitmap)
        Catch ex As Exception
            ' Any failure here, such as creating an oversized bitmap, takes the same out-of-memory
            ' message and shutdown path.
            RefreshTimer.Enabled = True
            ViewerState.ViewerWindowInstance.TopMost = False
            ViewerState.NotYetText = "画像が大きすぎてこの未使用RAM容量では実行できません" & vbCrLf & "強制終了します"
            Call ViewerState.ShowErrorMessage(ViewerState.NotYetText)
            Call ShutdownApp()
        End Try

    End Sub

    Private Sub ApplyOpacityScale()

        ViewerState.PasteScaleX = ViewerState.PasteScaleX / 100
        Try
            ' The size is kept; only alpha changes in this pass.
            Dim w2 As Integer = ViewerState.ImageHover.Width * 1
            Dim h2 As Integer = ViewerState.ImageHover.Height * 1
            Dim scaled As Bitmap
            scaled = New Bitmap(w2, h2)

            '------透明化　step1
            'ColorMatrix、ImageAttributesオブジェクトの作成
            Dim cm As New System.Drawing.Imaging.ColorMatrix()
            ' Matrix33 = PasteOpacity/100 scales every pixel's alpha, e.g. 40 turns an opaque 255
            ' into 102.
            Dim ia As New System.Drawing.Imaging.ImageAttributes()
            '倍率の設定
            cm.Matrix33 = ViewerState.PasteOpacity / 100
            'ColorMatrixを設定する
            ia.SetColorMatrix(cm)

            '------透明化　step2
            'Imageオブジェクトを描画する長方形（Rectangle）を指定する
            Dim rg As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(scaled)
            Dim rctDest As New System.Drawing.Rectangle(0, 0, scaled.Width, scaled.Height)
            '------timer
            If ViewerState.IsChanged = True Then
                Dim memory As ULong = 0
                memory = ViewerState.ImageHover.Width * ViewerState.ImageHover.Height * 4 * 2
                ScaleMemory = App.Settings.Core.SystemInfo.Info.AvailablePhysicalMemory
                If ScaleMemory < memory Then
                    RefreshTimer.Enabled = True
                    ViewerState.ViewerWindowInstance.TopMost = False
                    ViewerState.NotYetText = "画像が大きすぎてこの未使用RAM容量では実行できません" & vbCrLf & "強制終了します"
                    Call ViewerState.ShowErrorMessage(ViewerState.NotYetText)
                    Call ShutdownApp()
                End If
            End If
            '------透明化　step3
            rg.DrawImage(ViewerState.ImageHover, rctDest, 0, 0, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height, System.Drawing.GraphicsUnit.Pixel, ia)

            ' Same clone-then-dispose order as ProcessImage; the ScaleMemory reading after the
            ' draw feeds the report's last line and its difference.
            ViewerState.ImageHover = CType(scaled.Clone(), Bitmap)
            ScaleMemory = App.Settings.Core.SystemInfo.Info.AvailablePhysicalMemory
            scaled.Dispose()
            ViewerState.ImagePressed = CType(ViewerState.ImageHover.Clone(), Bitmap)  '動作相違 '完了
        Catch ex As Exception
            RefreshTimer.Enabled = True
            ViewerState.ViewerWindowInstance.TopMost = False
            ViewerState.NotYetText = "画像が大きすぎてこの未使用RAM容量では実行できません" & vbCrLf & "強制終了します"
            Call ViewerState.ShowErrorMessage(ViewerState.NotYetText)
            Call ShutdownApp()
        End Try

    End Sub

    Private Sub ApplyOverlayOpacity()

        Try

            '透明化　step1
            'ColorMatrix、ImageAttributesオブジェクトの作成
            Dim cm As New System.Drawing.Imaging.ColorMatrix()
            ' PasteAlpha is on a 0–255 scale, so 128 gives a factor of about 0.502.
            Dim ia As New System.Drawing.Imaging.ImageAttributes()
            '倍率の設定
            cm.Matrix33 = (ViewerState.PasteAlpha / 255)
            'ColorMatrixを設定する
            ia.SetColorMatrix(cm)

            '------透明化　step2
            'Imageオブジェクトを描画する長方形（Rectangle）を指定する
            Dim rg As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(ViewerState.ImageHover)
            ' Draws into ImageHover itself, with no new bitmap, and IconSearch is stretched to
            ' cover the whole image.
            Dim rctDest As New System.Drawing.Rectangle(0, 0, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height)
            '------timer
            '減る理由　わからない
            If ViewerState.IsChanged = True Then
                Dim memory As ULong = 0
                memory = ViewerState.ImageHover.Width * ViewerState.ImageHover.Height * 4 * 2
                ' Read before the draw and again after it; the later reading is what
                ' ShowMemoryReport shows.
                OverlayMemory = App.Settings.Core.SystemInfo.Info.AvailablePhysicalMemory
                If OverlayMemory < memory Then
                    RefreshTimer.Enabled = True
                    ViewerState.ViewerWindowInstance.TopMost = False
                    ViewerState.NotYetText = "画像が大きすぎてこの未使用RAM容量では実行できません" & vbCrLf & "強制終了します"
                    Call ViewerState.ShowErrorMessage(ViewerState.NotYetText)
                    Call ShutdownApp()
                End If
            End If
            '------透明化　step3
            rg.DrawImage(ViewerState.IconSearch, rctDest, 0, 0, ViewerState.IconSearch.Width, ViewerState.IconSearch.Height, System.Drawing.GraphicsUnit.Pixel, ia)
            OverlayMemory = App.Settings.Core.SystemInfo.Info.AvailablePhysicalMemory
        Catch ex As Exception
            ' Any failure shows the same message and shuts the application down.
            RefreshTimer.Enabled = True
            ViewerState.ViewerWindowInstance.TopMost = False
            ViewerState.NotYetText = "画像が大きすぎてこの未使用RAM容量では実行できません" & vbCrLf & "強制終了します"
            Call ViewerState.ShowErrorMessage(ViewerState.NotYetText)
            Call ShutdownApp()
        End Try

    End Sub

End Class
