' Image and settings helpers for the viewer form, working mostly through shared ViewerState
' fields. Tag text of picture entries is cleaned and split into a sorted list of unique names, and
' images are given a quarter turn through RotateByCode when their shape is far from the window
' orientation. ComputeGridCell asks UpdateDragDropCounter, which keeps a small timed file, for a
' slot so that repeated drops of the same size land offset from each other. Saving draws the image
' with scaled alpha over an optional background and retries on failure, while two routines make a
' color range transparent, one by editing raw pixels and one through a GDI+ color key.
' ResetToDefaults deletes saved settings files before reloading and then rewrites flags and menu
' checks, and FindResourceFile searches fixed folders near the executable.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Runtime.InteropServices


Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rewrites every entry's TagText in place, removing a space that follows a semicolon. It then
    ''' collects each semicolon-separated token across all entries into ViewerState.ToolNames
    ''' without duplicates and sorts the result. If no entry yields a token, the array stays at one
    ''' element holding Nothing because of the ReDim below.
    ''' </summary>
    Sub BuildSortedUniqueList()
        '不要なスペースを削除

        ReDim ViewerState.ToolNames(0)

        For k As Integer = 0 To ViewerState.PictureEntries.Length - 1
step1:
            Dim zt As String = ViewerState.PictureEntries(k).TagText

            For d As Integer = 1 To Len(zt) - 2

                Dim zz As String = Mid(zt, d, 1)
                Dim zz2 As String = Mid(zt, d + 1, 1)
                Dim zz3 As String = Mid(zt, d + 2, 1)

                If zz = ";" AndAlso zz2 = " " Then
                    ' Keeps characters 1..d, up to and including the semicolon, and appends
                    ' everything from d+2, so the single space is dropped: for "a; b" with d=2
                    ' this gives "a;" & "b" = "a;b". The GoTo then rescans the shortened entry
                    ' from its first character, one pass per "; " pair.
                    Dim zt3 As String = Mid(zt, 1, d - 0) & Mid(zt, d + 2, Len(zt) - d - 1)
                    ViewerState.PictureEntries(k).TagText = zt3
                    GoTo step1
                End If
            Next

        Next


        Dim i As Integer

        ' i is the last filled index of ToolNames, and -1 means nothing is stored yet, so the
        ' first token overwrites the placeholder slot from the ReDim above instead of being
        ' appended.
        i = -1

        For k As Integer = 0 To ViewerState.PictureEntries.Length - 1

            Dim t As String = ViewerState.PictureEntries(k).TagText

            If t = "" Then Continue For

            ' Padding guarantees that Left returns exactly five characters, so a tag shorter than
            ' five characters can never match the check below.
            Dim zt As String = t & "12345"
            zt = Strings.Left(zt, 5)

            For h As Integer = 1 To Len(t)
                Dim toolName As String = ""
                ' When the first five characters are "gif動画" in any letter case, those five
                ' characters in their original case become the tag's only token. h is pushed to
                ' the end so the rest of the tag is ignored.
                If zt.ToLower = "gif動画" Then
                    toolName = zt
                    h = Len(t)
                Else

                    ' Collects characters from h up to the next semicolon and leaves h on the
                    ' semicolon or on the last character, so the outer Next resumes just after it.
                    ' For "cat;dog" the first pass yields "cat" with h=4 and the second yields
                    ' "dog" with h=7.
                    For j As Integer = h To Len(t)
                        Dim z As String = Mid(t, j, 1)
                        If z = ";" Then
                            h = j
                            j = Len(t)
                        Else
                            h = j
                            toolName = toolName & z
                        End If
                    Next
                    ' An empty token, such as one between ";;" or before a leading semicolon, is
                    ' skipped.
                    If toolName = "" Then
                        Continue For
                    End If
                End If

                If i = -1 Then
                    i = 0
                    ReDim ViewerState.ToolNames(i)
                    ViewerState.ToolNames(i) = toolName
                Else

                    Dim k2 As Boolean = False

                    ' Linear duplicate check against every stored name; setting n past the end
                    ' stops the loop at the first match.
                    For n As Integer = 0 To ViewerState.ToolNames.Length - 1
                        If toolName = ViewerState.ToolNames(n) Then
                            k2 = True
                            n = ViewerState.ToolNames.Length
                        End If
                    Next

                    If k2 = False Then
                        i = i + 1
                        ' Grows the array by one slot for each new name and keeps the earlier
                        ' names.
                        ReDim Preserve ViewerState.ToolNames(i)
                        ViewerState.ToolNames(i) = toolName
                    End If

                End If
            Next

        Next

        '==================================================
        'Bubble Sort
        '==================================================

        For s As Integer = 0 To ViewerState.ToolNames.Length - 1

            ' Compares every pair (s, j) over the whole array and swaps when the s-th name is
            ' smaller, which ends in ascending order. For ["b","a"], s=0 makes no swap, then s=1,
            ' j=0 finds "a" < "b" and swaps, giving ["a","b"].
            For j As Integer = 0 To ViewerState.ToolNames.Length - 1

                Dim wk1 As String = ViewerState.ToolNames(s)
                Dim wk2 As String = ViewerState.ToolNames(j)

                If wk1 < wk2 Then

                    ViewerState.ToolNames(s) = wk2
                    ViewerState.ToolNames(j) = wk1
                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' Gives the bitmap a quarter turn in place when its shape is far from the target orientation
    ''' and reports the turn: -90 after a clockwise turn, 90 after a counter-clockwise one, and 0
    ''' when the image is left alone. After a turn it stores the new width and height in
    ''' LayoutColumns and LayoutRows.
    ''' </summary>
    Function RotateForOrientation(ByRef v As System.Drawing.Bitmap) As Integer

        If ViewerState.ViewerWindowInstance._isHistogramInvert = True Then RotateForOrientation = 0

        ' Nothing is rotated unless at least one of IsGridAligned or IsWebpAllowed is set.
        If ViewerState.IsGridAligned = False And ViewerState.IsWebpAllowed = False Then Return 0

        ' m sets how lopsided the image must be: the long side has to reach the short side divided
        ' by 0.81, about 1.235 times the short side.
        Dim m As Single = 0.81F

        If ViewerState.IsWindowed = False Then


            '縦長の場合 

            If v.Width >= v.Height Then Return 0

            ' With IsWindowed off, only tall images turn. An 800x1000 image rotates because
            ' 800/0.81 ≈ 987.7 is below 1000, while an 800x900 image stays as it is.
            If v.Width / m > v.Height Then Return 0




        Else

            '横長の場合

            If v.Width <= v.Height Then Return 0

            ' With IsWindowed on, only wide images turn, by the same ratio: a 1000x800 image
            ' rotates because 800/0.81 ≈ 987.7 is below 1000.
            If v.Width < v.Height / m Then Return 0
        End If

        Dim kks As Integer

        Dim newb As New System.Drawing.Bitmap(v.Height, v.Width)
        Dim g As Graphics
        g = Graphics.FromImage(newb)
        g.Dispose()
        newb.Dispose()

        kks = 0

        ' "右" becomes Rotate90FlipNone in RotateByCode, a clockwise turn, and "左" becomes
        ' Rotate270FlipNone.
        If ViewerState.IsWindowed = True Then
            '時計回り
            RotateByCode(v, "右")


            kks = -90
        Else
            '反時計回り
            RotateByCode(v, "左")

            kks = 90
        End If

        ' These are read after the turn, so they hold the rotated size: a 1000x800 input leaves
        ' 800 columns and 1000 rows.
        ViewerState.LayoutColumns = v.Width
        ViewerState.LayoutRows = v.Height

        Return kks

    End Function

    ''' <summary>
    ''' Applies ApplyLayout2 on the watcher, leaves only MenuItem243 checked among the three layout
    ''' items, and sets ColumnWidth to 2. Together with SelectSecondLayout and the layout-1 steps in
    ''' ResetToDefaults, MenuItem233, 243 and 253 track ColumnWidth 1, 2 and 3.
    ''' </summary>
    Sub SelectFirstLayout(ByRef v As System.Drawing.Bitmap)

        ViewerState.WatcherInstance.ApplyLayout2()

        ViewerState.ViewerWindowInstance.MenuItem233.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem243.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem253.Checked = False

        ViewerState.ColumnWidth = 2
    End Sub

    ''' <summary>
    ''' Same pattern as SelectFirstLayout, using ApplyLayout3, MenuItem253 and ColumnWidth 3.
    ''' </summary>
    Sub SelectSecondLayout(ByRef v As Bitmap)

        ViewerState.WatcherInstance.ApplyLayout3()

        ViewerState.ViewerWindowInstance.MenuItem233.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem243.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem253.Checked = True

        ViewerState.ColumnWidth = 3
    End Sub

    ''' <summary>
    ''' Accepts either a number string or a word as the direction and changes the bitmap in place.
    ''' The numbers map to the opposite angle: "270" gives a 90-degree clockwise RotateFlip and "90"
    ''' gives 270. "-1" or "鏡" mirrors horizontally, and "0" or "標準" returns at once.
    ''' </summary>
    Sub RotateByCode(ByRef bmp As System.Drawing.Bitmap, ByVal direction As String)

        ' An unrecognised direction leaves ths at 0, which matches no Case, so the bitmap is
        ' untouched.
        Dim ths As Integer = 0
        If direction = "0" Or direction = "標準" Then Return
        If direction = "270" Or direction = "右" Then ths = 90
        If direction = "180" Or direction = "下" Then ths = 180
        If direction = "90" Or direction = "左" Then ths = 270
        If direction = "-1" Or direction = "鏡" Then ths = -1

        Select Case ths
            Case 90
                bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Case 180
                bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Case 270
                bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
            Case -1
                bmp.RotateFlip(RotateFlipType.RotateNoneFlipX)
        End Select
    End Sub


    ''' <summary>
    ''' Computes the pixel offset for a newly loaded image so that repeated drops of the same size
    ''' cascade instead of stacking exactly; x and y are outputs. The slot comes from
    ''' UpdateDragDropCounter, so each call also rewrites the counter file.
    ''' </summary>
    Private Sub ComputeGridCell(ByVal sz1 As Integer, ByVal sz2 As Integer, ByRef x As Integer, ByRef y As Integer)

        '画像ロード時に右下にくっつける。重なり具合を計算する。


        Dim ths As Integer = 20 '雪だるま１個の大きさ
        Dim ths3 As Integer = 3 '１列あたりの雪だるまの数
        ' The step ths drops from 20 to 10 when PanX exceeds 80% of FilterMode or PanY exceeds 80%
        ' of FilterLevel.
        If ViewerState.PanX > ViewerState.FilterMode * 0.8 Or ViewerState.PanY > ViewerState.FilterLevel * 0.8 Then
            ths = ths / 2
        End If

        Dim ik As Integer = UpdateDragDropCounter(sz1, sz2)


        ' The counter returns -1 on a first drop or on any file error, and that is treated as slot
        ' 0, which gives the offset (0,0).
        If ik < 0 Then ik = 0

        Dim ths4 As Integer


        Dim ths7 As Integer
        ' Mod binds tighter than +, so ths4 = (ik Mod 3) + (Int(ik/3) Mod 2) and ths7 = Int(ik/3)
        ' + ths4. For ik=4, ths4 = 1+1 = 2 and ths7 = 1+2 = 3, giving x=60, y=40 at step 20; ik=8
        ' gives x=80, y=40.
        ths4 = ik Mod ths3 + Int(ik / ths3) Mod 2

        ths7 = Int(ik / ths3) + ths4

        x = ths7 * ths
        y = ths4 * ths

    End Sub

    ''' <summary>
    ''' Keeps a three-line file of width, height and slot, and returns the next slot (0-8) for a
    ''' drop of size ba12 x ba13. A matching size within 30 seconds of the file's last write
    ''' advances the slot by one modulo 9, and a different size restarts at 0. Returns -1 when the
    ''' file is missing or stale, or when reading or writing fails. Each successful call rewrites
    ''' the file, which restarts the 30-second window.
    ''' </summary>
    Private Function UpdateDragDropCounter(ByVal ba12 As Integer, ByVal ba13 As Integer) As Integer


        '前回と同じサイズ、位置ならズラす

        '前回サイズ、位置をファイルに記録

        '幅;高さ;前回の位置番号（９個で次も戻る）
        'ファイルが30秒以上前なら無視

        Dim ba1 As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) 'ユ－ザ
        ba1 = ba1 & "\Galrero\DragDrop" 'フォルダ
        ' The folder actually used is ViewerState.AppDataFolder, which replaces the path built in
        ' the two lines above.
        ba1 = ViewerState.AppDataFolder


        If Directory.Exists(ba1) = False Then
            System.IO.Directory.CreateDirectory(ba1)
        End If


        Dim p As String = ba1 & "\半透明Viewerダブり位置.dat" 'ファイル


        Dim ba2 As Integer
        Dim ba3 As Integer

        ba2 = -1

        ba3 = -1

        ' With no file, -1 is returned and also stored, so the next same-size drop gets (-1+1) Mod
        ' 9 = 0, the same offset again. A stale file stores 0 instead, so the next drop gets 1.
        If File.Exists(p) = False Then
            ba2 = -1
        Else
            Dim ba4 As DateTime
            ba4 = File.GetLastWriteTime(p)
            ' Age is counted in whole seconds from the file's last write time to now; 30 or more
            ' counts as stale.
            Dim ba5 As Long = DateDiff(DateInterval.Second, ba4, Now)
            If ba5 >= 30 Then
                ba2 = -1
                ba3 = 0
            Else
                Dim ba6 As Integer = FreeFile()
                Dim ba7 As Integer
                Dim ba8 As Integer
                Dim ba9 As Integer
                Try
                    FileOpen(ba6, p, OpenMode.Input)
                Catch ex As Exception
                    UpdateDragDropCounter = -1

                    Exit Function
                End Try
                Try

                    Input(ba6, ba7)
                    Input(ba6, ba8)
                    Input(ba6, ba9)
                    FileClose(ba6)
                Catch ex As Exception
                    ' A file that cannot be parsed is deleted, so the next call starts as if no
                    ' file existed; the write below is skipped.
                    FileClose(ba6)
                    File.Delete(p)
                    UpdateDragDropCounter = -1

                    Exit Function

                End Try

                ' For example, if the file holds 640, 480 and 2 and the call is for 640x480, slot
                ' 3 is returned and stored; the call after slot 8 wraps to 0.
                If ba12 = ba7 And ba13 = ba8 Then
                    ba2 = ((ba9 + 1) Mod 9)
                Else
                    ba2 = 0

                End If
                ba3 = ba2
            End If


        End If


        ' FreeFile supplies a fresh file number for the write, since the read handle was closed
        ' above.
        Dim ba10 As Integer = FreeFile()

        Try
            FileOpen(ba10, p, OpenMode.Output)
        Catch ex As Exception
            UpdateDragDropCounter = -1

            Exit Function
        End Try
        Try


            PrintLine(ba10, ba12)
            PrintLine(ba10, ba13)
            PrintLine(ba10, ba3)
            FileClose(ba10)
        Catch ex As Exception
            FileClose(ba10)

            UpdateDragDropCounter = -1

            Exit Function
        End Try


        Return ba2

    End Function

    ''' <summary>
    ''' Draws im onto a new bitmap of the same size, optionally over a solid background and with its
    ''' alpha scaled by AlphaMax, then saves that bitmap to path z; im itself is not changed.
    ''' </summary>
    Sub SaveImageWithRetry(ByRef im As Bitmap, ByVal z As String)

        Dim bl4 As New Bitmap(im.Width, im.Height)

        Dim grp As Graphics = Graphics.FromImage(bl4)

        ' Only with IsSettingsLocked set does BorderWidth pick a background (0 white, 1 black, 2
        ' light gray). Any other value, or the flag being off, leaves the new bitmap's background
        ' transparent.
        If ViewerState.IsSettingsLocked = True Then

            '透過画像背景色 0:白 1:黒　2:灰

            Select Case ViewerState.BorderWidth

                Case 0
                    grp.FillRectangle(Brushes.White, 0, 0, im.Width, im.Height)
                Case 1
                    grp.FillRectangle(Brushes.Black, 0, 0, im.Width, im.Height)
                Case 2
                    grp.FillRectangle(Brushes.LightGray, 0, 0, im.Width, im.Height)
            End Select

        End If

        Dim cm As New ColorMatrix()

        ' cm refers to the shared ColorTables.ColorTransform object, because ColorMatrix is a
        ' reference type, so the alpha factor written next stays in that matrix for its other
        ' users.
        cm = ColorTables.ColorTransform

        ' Matrix33 multiplies each pixel's alpha: AlphaMax 255 keeps it unchanged and 128 gives
        ' about 0.5.
        cm.Matrix33 = ViewerState.AlphaMax / 255

        Dim ia As New ImageAttributes()

        ia.SetColorMatrix(cm)

        Dim rct3 As New Rectangle(0, 0, im.Width, im.Height)
        grp.DrawImage(im, rct3, 0, 0, im.Width, im.Height, GraphicsUnit.Pixel, ia)
        grp.Dispose()
        ia.Dispose()

        Dim fnm As String = System.IO.Path.GetFileName(z)


        Dim wk As Integer = 0

        ' Tries the save up to six times, one second apart, playing an alert after each failure.
        ' Success on the third try leaves wk at 2 and shows no notice. The calling thread is
        ' blocked for up to about six seconds.
        Do

            Try
                bl4.Save(z)

            Catch ex As Exception
                '保存できなかった

                '1秒後に再処理

                PlaySoundAlert(1)

                wk = wk + 1
                Thread.Sleep(1000)

                If wk > 5 Then Exit Do
                Continue Do

            End Try

            Exit Do
        Loop
        bl4.Dispose()

        ' Only six failures in a row reach here. GridStep is set to 20 while a notice naming the
        ' file is shown and the session log is written, then set back to 0.
        If wk >= 6 Then
            ViewerState.GridStep = 20
            ViewerState.NotYetText = fnm & "　の保存に失敗しました"
            ViewerState.ShowNotice(ViewerState.NotYetText)

            WriteSessionLog()
            ViewerState.GridStep = 0
            Exit Sub
        End If


    End Sub


    ''' <summary>
    ''' Deletes the saved color-settings, size and color-info files from AppDataFolder, each
    ''' followed by the load or save calls that then run with that file absent. It then resets the
    ''' color matrix, layout, menus and flags across ViewerState, MainForm2 and the thumbnail
    ''' window, and writes the result with SaveSettings2.
    ''' </summary>
    Sub ResetToDefaults()
        Dim rg As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) 'ユ－ザ
        rg = rg & "\Galrero\DragDrop" 'フォルダ
        rg = ViewerState.AppDataFolder


        If Directory.Exists(rg) = False Then
            Directory.CreateDirectory(rg)
        End If

        Dim rh As String = rg & "\" & ViewerState.ColorSettingsFileName 'ファイル

        ' The delete comes before LoadSettings2, so that call runs without the color-settings
        ' file.
        If File.Exists(rh) = True Then File.Delete(rh)

        LoadSettings2()

        Dim rj As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) 'ユ－ザ
        rj = rj & "\Galrero\DragDrop" 'フォルダ
        rj = ViewerState.AppDataFolder


        If Directory.Exists(rj) = False Then
            System.IO.Directory.CreateDirectory(rj)
        End If

        Dim rk As String = rj & "\" & ViewerState.SizeFileName 'ファイル

        If File.Exists(rk) = True Then File.Delete(rk)

        CheckCacheFreshness()
        SaveSettings()


        Dim rl As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) 'ユ－ザ
        rl = rl & "\Galrero\DragDrop" 'フォルダ
        rl = ViewerState.AppDataFolder


        If Directory.Exists(rl) = False Then
            Directory.CreateDirectory(rl)
        End If

        Dim rm As String = rl & "\" & ViewerState.ColorInfoFileName 'ファイル

        If File.Exists(rm) = True Then File.Delete(rm)

        LoadGrid()
        SaveButtonImage()
        InitializeFontScale()


        ' A new ColorMatrix is the identity, so this also clears any alpha factor left in it by
        ' SaveImageWithRetry.
        ColorTables.ColorTransform = New ColorMatrix()
        ViewerState.WatcherInstance.ApplyLayout1()
        ViewerState.ColumnWidth = 1
        LoadGrid()


        ViewerState.WatcherInstance.ResetPosition()

        ' Several of these items are assigned again further down, and the later values remain; for
        ' example, MenuItem313, 323 and 333 end up True.
        ViewerState.ViewerWindowInstance.MenuItem293.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem313.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem333.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem323.Checked = False


        ViewerState.ViewerWindowInstance.MenuItem343.Checked = False


        ViewerState.ViewerWindowInstance.MenuItem40.Enabled = True
        ViewerState.ViewerWindowInstance.MenuItem41.Checked = True

        '読込専用ではない場合
        If ViewerState.IsPreview = False Then
            ' IsPreview is read here with its value at entry and is forced to True only at the
            ' end, so these items are hidden only when it was False when the reset began.
            ViewerState.ViewerWindowInstance.MenuItem22.Visible = False
            ViewerState.ViewerWindowInstance.PreviewMenuItem.Visible = False
        End If


        ViewerState.IsMultiSelect = False

        ViewerState.WatcherInstance.ApplySelectionMode()
        ViewerState.WatcherInstance.ApplyLayout1()

        ' Layout 1 goes with MenuItem233 alone and ColumnWidth 1, matching the pairs used by
        ' SelectFirstLayout and SelectSecondLayout.
        ViewerState.ViewerWindowInstance.MenuItem233.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem243.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem253.Checked = False
        ViewerState.ColumnWidth = 1

        ViewerState.WatcherInstance.MultiSelectMenuItem.Checked = ViewerState.IsMultiSelect

        UpdateScreenLayout()

        ' A layout file that cannot be deleted is ignored, and the reset continues.
        If File.Exists(ViewerState.LayoutText) = True Then

            Try
                File.Delete(ViewerState.LayoutText)
            Catch ex As Exception
            End Try
        End If


        CreateIconBitmaps()
        DrawButtonImages()

        ' Each flag is set first and then copied to every menu item that mirrors it in the viewer
        ' and thumbnail windows, so those items agree with the state.
        ViewerState.ThumbnailInstance.IsAutoRefresh = True

        ViewerState.ViewerWindowInstance.MenuItem35.Checked = ViewerState.ThumbnailInstance.IsAutoRefresh

        ViewerState.ThumbnailInstance.AutoRefreshMenuItem.Checked = ViewerState.ThumbnailInstance.IsAutoRefresh


        ViewerState.IsSettingsAutoLoad = True
        ViewerState.ViewerWindowInstance.MenuItem36.Checked = ViewerState.IsSettingsAutoLoad

        ViewerState.ThumbnailInstance.AutoLoadMenuItem.Checked = ViewerState.IsSettingsAutoLoad

        ViewerState.IsConfirmDelete = True
        ViewerState.ViewerWindowInstance.MenuItem39.Checked = ViewerState.IsConfirmDelete
        ViewerState.ThumbnailInstance.ConfirmDeleteMenuItem.Checked = ViewerState.IsConfirmDelete
        ViewerState.ThumbnailInstance.ConfirmDeleteMenuItem2.Checked = ViewerState.IsConfirmDelete

        ViewerState.IsLabelItalic = True
        ViewerState.ViewerWindowInstance.MenuItem53.Checked = ViewerState.IsLabelItalic
        ViewerState.IsFadeEnabled = False
        ViewerState.ViewerWindowInstance.MenuItem54.Checked = ViewerState.IsFadeEnabled
        ViewerState.IsTopMost = True
        ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMost
        ViewerState.ViewerWindowInstance.MenuItem55.Checked = ViewerState.IsTopMost
        ViewerState.IsLabelVisible = True
        ViewerState.ViewerWindowInstance.MenuItem56.Checked = ViewerState.IsLabelVisible
        ViewerState.IsWebpAllowed = False
        ViewerState.ViewerWindowInstance.MenuItem133.Checked = ViewerState.IsWebpAllowed
        ViewerState.IsEditable = False
        ViewerState.ViewerWindowInstance.MenuItem143.Checked = ViewerState.IsEditable
        ViewerState.IsFitted = False

        ViewerState.ViewerWindowInstance.MenuItem542.Checked = ViewerState.IsFitted
        ViewerState.ViewerWindowInstance.MenuItem552.Checked = Not ViewerState.IsFitted
        ViewerState.ViewerWindowInstance.MenuItem263.Checked = ViewerState.IsMultiSelect
        ViewerState.IsHistoryEnabled = True


        ViewerState.ViewerWindowInstance.MenuItem483.Checked = ViewerState.IsHistoryEnabled

        ViewerState.IsTrackingEnabled = True
        ViewerState.ViewerWindowInstance.MenuItem493.Checked = ViewerState.IsTrackingEnabled
        MainForm2.AltDisplayMode = False


        ViewerState.ViewerWindowInstance.AltDisplayMenuItem.Checked = MainForm2.AltDisplayMode
        ViewerState.ViewerWindowInstance.MenuItem513.Checked = MainForm2.AltDisplayMode
        ViewerState.ViewerWindowInstance.NormalDisplayMenuItem.Checked = Not MainForm2.AltDisplayMode
        ViewerState.ViewerWindowInstance.MenuItem503.Checked = Not MainForm2.AltDisplayMode

        MainForm2.AllowTransparency = False


        ViewerState.ViewerWindowInstance.MenuItem522.Checked = MainForm2.AllowTransparency

        ViewerState.IsSettingsLocked = False

        ViewerState.ViewerWindowInstance.SettingsLockMenuItem.Checked = ViewerState.IsSettingsLocked
        ViewerState.ViewerWindowInstance.MenuItem573.Checked = ViewerState.IsSettingsLocked
        ' IsScreenEnabled is not reset here; its menu item just takes the current value.
        ViewerState.ViewerWindowInstance.MenuItem163.Checked = ViewerState.IsScreenEnabled

        ViewerState.ViewerWindowInstance.MenuItem143.Checked = ViewerState.IsEditable


        ViewerState.BlinkRate = 100

        ViewerState.ViewerWindowInstance.MenuItem083.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem092.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem072.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem313.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem323.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem333.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem353.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem293.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem343.Checked = False
        CreateIconBitmaps()
        ' These three flags are set last, after every place above that reads them, and
        ' SaveSettings2 then saves the reset state.
        ViewerState.IsBorderless = True
        ViewerState.IsPreview = True
        ViewerState.IsCompact = True
        SaveSettings2()

    End Sub


    ''' <summary>
    ''' Makes every non-transparent pixel whose red, green and blue each lie within ca of the key
    ''' color fully transparent black, editing the bitmap in place. For key (200,100,50) and ca 10,
    ''' a pixel (205,95,60) is cleared and (211,100,50) is kept; a negative ca matches nothing.
    ''' </summary>
    Public Sub ClearColorRange(ByRef zz As Bitmap, ByVal zxc1 As Color, ByVal ca As Integer)

        ' A Static local keeps its value between calls, so a call that arrives while one is still
        ' running returns at once without touching the bitmap.
        Static _isRemovingColor As Boolean = False


        If _isRemovingColor = True Then Exit Sub

        _isRemovingColor = True

        Dim rct As New Rectangle(0, 0, zz.Width, zz.Height)
        Dim bmpData As BitmapData = zz.LockBits(rct, ImageLockMode.ReadWrite, zz.PixelFormat)
        Dim ptr As IntPtr = bmpData.Scan0

        ' The buffer size assumes 4 bytes per pixel and rows packed with no padding, so the bitmap
        ' is expected to be 32-bit ARGB, with each pixel's bytes in B, G, R, A order.
        Dim byteCount As Integer = zz.Width * zz.Height * 4
        Dim pixels(byteCount - 1) As Byte

        Marshal.Copy(ptr, pixels, 0, byteCount)

        Dim red As Integer = zxc1.R
        Dim green As Integer = zxc1.G
        Dim blue As Integer = zxc1.B
        Dim alpha As Integer = 100

        Dim redMin As Integer = red - ca
        Dim greenMin As Integer = green - ca
        Dim blueMin As Integer = blue - ca
        Dim redMax As Integer = red + ca
        Dim greenMax As Integer = green + ca
        Dim blueMax As Integer = blue + ca

        For i As Integer = 0 To pixels.Length - 1 Step 4
            alpha = pixels(i + 3)

            ' Pixels that are already fully transparent are skipped.
            If alpha <> 0 Then
                blue = pixels(i + 0)
                green = pixels(i + 1)
                red = pixels(i + 2)

                If (redMin <= red And red <= redMax) AndAlso (greenMin <= green And green <= greenMax) _
                        AndAlso (blueMin <= blue And blue <= blueMax) Then

                    pixels(i + 3) = 0
                    pixels(i + 0) = 0
                    pixels(i + 1) = 0
                    pixels(i + 2) = 0
                End If
            End If
        Next

        ' The edited buffer must be copied back before UnlockBits, because that is what commits
        ' the change to the bitmap.
        Marshal.Copy(pixels, 0, ptr, byteCount)

        zz.UnlockBits(bmpData)

        _isRemovingColor = False
    End Sub

    ''' <summary>
    ''' Replaces ise with a copy in which every pixel whose red, green and blue each lie within
    ''' syajw2 of syajw1 is transparent. It uses a GDI+ color key during a redraw rather than a
    ''' pixel loop, and the bitmap passed in is not disposed here.
    ''' </summary>
    Sub ApplyColorKey(ByRef ise As Bitmap, ByVal syajw1 As Color, ByVal syajw2 As Integer) 'イメージ、色、色の差許容範囲

        Static _isApplyingColorKey As Boolean = False

        ' Uses the same Static re-entry guard as ClearColorRange.
        If _isApplyingColorKey = True Then Exit Sub

        _isApplyingColorKey = True

        syajw2 = Math.Abs(syajw2)


        Dim odm As New Bitmap(ise.Width, ise.Height)

        Dim grp As Graphics = Graphics.FromImage(odm)

        Dim ia As New ImageAttributes()

        Dim rct1 As New Rectangle(0, 0, odm.Width, odm.Height)

        Dim apr As Integer = syajw1.R
        Dim apg As Integer = syajw1.G
        Dim apb As Integer = syajw1.B

        Dim apr4 As Integer = apr
        Dim apg4 As Integer = apg
        Dim apb4 As Integer = apb


        ' The bounds are clamped to 0-255: color (250,10,128) with tolerance 20 gives a low of
        ' (230,0,108) and a high of (255,30,148).
        apr = apr - syajw2
        If apr < 0 Then apr = 0

        apg = apg - syajw2
        If apg < 0 Then apg = 0

        apb = apb - syajw2

        If apb < 0 Then apb = 0


        apr4 = apr4 + syajw2
        If apr4 > 255 Then apr4 = 255


        apg4 = apg4 + syajw2
        If apg4 > 255 Then apg4 = 255


        apb4 = apb4 + syajw2
        If apb4 > 255 Then apb4 = 255


        ' The alpha bounds 0 and 255 span the full range, so alpha never prevents a match.
        Dim ca3 As Color = Color.FromArgb(0, apr, apg, apb)
        Dim ca4 As Color = Color.FromArgb(255, apr4, apg4, apb4)


        ia.SetColorKey(ca3, ca4)
        Dim cm As New ColorMatrix()

        ' odm starts fully transparent, and keyed pixels are not drawn, so they stay transparent
        ' in the result.
        grp.DrawImage(ise, rct1, 0, 0, ise.Width, ise.Height, GraphicsUnit.Pixel, ia)
        grp.Dispose()
        ia.Dispose()

        ' The caller's variable is pointed at a clone so that odm can be disposed.
        ise = odm.Clone
        odm.Dispose()


        _isApplyingColorKey = False
    End Sub

    ''' <summary>
    ''' Looks for fil in a fixed list of folders around the executable and returns the first path
    ''' that exists. The search order is StartupPath\data, StartupPath, parent, parent\data,
    ''' parent\data\data, grandparent, StartupPath\説明書, parent\説明書, StartupPath\Exe, then
    ''' parent\Exe.
    ''' </summary>
    Function FindResourceFile(ByVal fil As String, ByVal ef As Boolean)

        Dim fld As String = Application.StartupPath & "\data"


        Dim fs As String = fld & "\" & fil

        If File.Exists(fs) = True Then

        Else
            fld = Application.StartupPath '環境によって、変わっている
            fs = fld & "\" & fil


            If File.Exists(fs) = True Then
            Else
                ' 親ディレクトリのパス

                fld = IO.Path.GetDirectoryName(fld)
                fs = fld & "\" & fil


                If File.Exists(fs) = True Then
                Else
                    ' fld keeps growing here, so the second "\data" step tests parent\data\data
                    ' rather than repeating an earlier folder.
                    fld = fld & "\data"
                    fs = fld & "\" & fil

                    If File.Exists(fs) = True Then
                    Else

                        fld = fld & "\data"
                        fs = fld & "\" & fil

                        If File.Exists(fs) = True Then
                        Else


                            fld = Application.StartupPath '環境によって、変わっている

                            ' 親ディレクトリのパス
                            fld = System.IO.Path.GetDirectoryName(Application.StartupPath)
                            '２段階上

                            fld = System.IO.Path.GetDirectoryName(fld)
                            fs = fld & "\" & fil
                            If File.Exists(fs) = True Then
                            Else

                                If File.Exists(fs) = True Then
                                Else
                                    fs = Application.StartupPath & "\説明書" & "\" & fil

                                    If File.Exists(fs) = True Then
                                    Else
                                        fs = IO.Path.GetDirectoryName(Application.StartupPath) & "\説明書" & "\" & fil
                                        If File.Exists(fs) = True Then
                                        Else
                                            fs = Application.StartupPath & "\Exe" & "\" & fil

                                            If File.Exists(fs) = True Then
                                            Else
                                                fs = IO.Path.GetDirectoryName(Application.StartupPath) & "\Exe" & "\" & fil
                                                If File.Exists(fs) = True Then
                                                Else

                                                    ' When nothing is found and ef is False, the last
                                                    ' candidate, parent\Exe\fil, is returned even though
                                                    ' it does not exist, so callers must check that the
                                                    ' file exists.
                                                    If ef = False Then
                                                        Return fs
                                                    End If

                                                    ' With ef True, a not-found notice naming the file
                                                    ' is shown and ShutdownApp is called, and the same
                                                    ' missing path is still returned afterwards.
                                                    RefreshTimer.Enabled = True
                                                    ViewerState.GridStep = 30

                                                    ViewerState.NotYetText = "「" & fil & "」 が見つかりません"
                                                    ViewerState.ShowNotice(ViewerState.NotYetText)
                                                    ShutdownApp()
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End If

        Return fs

    End Function

End Class
