' Loads one image into the viewer's shared state and works out which file to open from switch
' arguments or saved list files. LoadImage2 reads the bitmap, or a copy of the large icon if
' reading fails. It then samples the corner alphas, applies any stored rotation and checks whether
' the file lies in the paint-save folder under My Pictures. It copies the result into
' ViewerState.ImageHover and three clones, and can end the app when memory looks too short.
' ResolveDrawingPath turns a switch argument into a file in that folder. LoadFileList fills the
' thumbnail arrays from a Unicode list file, trying ResolveDesktopPath, StripOneDriveFolder and
' RemapToSearchFolder on each missing entry.
Imports System.Runtime.InteropServices
Imports App.Settings

Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 落書きファイルを表示するタスク
    ''' </summary>
    ''' <param name="FN"></param>
    ''' <returns></returns>
    Public Function LoadImage2(ByVal FN As Object) As Object
        Dim P2 As Bitmap
        Dim gr As Graphics


        Try
            ' Any exception from LoadBitmap sends control to the fallback branch, so only a
            ' successful load records FN as the canvas's current file and marks the palette dirty.
            P2 = ViewerState.LoadBitmap(FN)
            ViewerState.CanvasInstance.SetCurrentFile(FN)
            ColorTables.IsPaletteDirty = True
            UsingFallbackImage = False
        Catch ex As Exception
            ' The icon is cloned because P2 is disposed further down; disposing the shared
            ' IconLarge itself would break every later use of it.
            P2 = CType(ViewerState.IconLarge.Clone(), Bitmap)
            ViewerState.FolderPath = ".jpg"
            ViewerState.CanvasInstance.SetCurrentFile("") 'Scaleに使うので
            ViewerState.IsRowSelect = False
            ' UsingFallbackImage later skips LoadImage, the memory-independent settings save and
            ' the usual first-display handling for this icon.
            UsingFallbackImage = True
            ViewerState.IsCursorCustom = False
        End Try

        ' Both values are reset before each load, so the corner test below is the only thing that
        ' can turn the shadow back on, and AlarmMinutes collects the orientation result added at
        ' the end.
        ViewerState.AlarmMinutes = 0
        ViewerState.IsShadowEnabled = False


        Dim edgeAlpha As Integer
        Dim rotationCode As Integer
        Dim lastY As Integer
        Dim lastX As Integer
        Dim pixelColor As New Color

        Dim fileFolder As String
        Dim paintFolder As String
        Dim NOW_ALFA As Integer

        '======================================================================================
        '半透明の設定
        '======================================================================================

        Dim EDGE_CNT As Integer = 0
        ' Each of the four corners with alpha above 240 adds one to EDGE_CNT; a plain JPEG gives
        ' 255 at every corner and reaches 4, while a PNG with even one transparent corner stays
        ' below 4.
        lastX = P2.Width - 1
        lastY = P2.Height - 1
        pixelColor = P2.GetPixel(lastX, lastY)
        NOW_ALFA = pixelColor.A
        If NOW_ALFA > 240 Then
            EDGE_CNT = EDGE_CNT + 1
        End If
        pixelColor = P2.GetPixel(lastX, 0)
        NOW_ALFA = pixelColor.A
        If NOW_ALFA > 240 Then
            EDGE_CNT = EDGE_CNT + 1
        End If
        pixelColor = P2.GetPixel(0, lastY)
        NOW_ALFA = pixelColor.A
        If NOW_ALFA > 240 Then
            EDGE_CNT = EDGE_CNT + 1
        End If
        pixelColor = P2.GetPixel(0, 0)
        NOW_ALFA = pixelColor.A
        If NOW_ALFA > 240 Then
            EDGE_CNT = EDGE_CNT + 1
        End If
        ' edgeAlpha keeps only the alpha of the last corner sampled, (0,0), rather than any
        ' average of the four.
        edgeAlpha = NOW_ALFA

        If EDGE_CNT = 4 Then
            ViewerState.IsShadowEnabled = True
        End If

        ViewerState.AlphaMax = ViewerState.AlphaMax + (ViewerState.WindowY * 0)
        ' A rotation code of 0 means no stored rotation, so the bitmap is left untouched.
        rotationCode = ViewerState.ZoomInstance.GetRotationCode(FN)
        If rotationCode <> 0 Then
            RotateByCode(P2, CStr(rotationCode))
        End If
        'ここで通過済か新規か判別する
        fileFolder = System.IO.Path.GetDirectoryName(FN).ToLower
        paintFolder = (System.Environment.GetFolderPath _
                           (System.Environment.SpecialFolder.MyPictures) & "\Viewer保存\落書き").ToLower
        InPaintFolder = False
        ' During startup display a paint-folder file forces four flags on and syncs two menu
        ' checks; afterwards it counts as a paint-folder file only if IsWebpAllowed and IsEditable
        ' are both already set.
        If ViewerState.IsStartupShown = True Then
            If fileFolder = paintFolder Then
                '落書き保存フォルダ内のファイル再表示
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
        Else
            If fileFolder = paintFolder Then
                If (ViewerState.IsWebpAllowed = True) And (ViewerState.IsEditable = True) Then
                    InPaintFolder = True
                End If
            End If
        End If

        Try
            ' FileLen failing, for example on an unreadable path, leaves a size of 0 for
            ' FormatFileSizeText to show.
            ViewerState.LabelWeight = FileLen(FN)
        Catch ex As Exception
            ViewerState.LabelWeight = 0
        End Try
        FormatFileSizeText()

        '　大きさを調整
        If InPaintFolder = True Then
            Dim rotated As Boolean
            rotated = False
            ' Paint-folder images are turned to match the target shape: with CurrentIndex 800 and
            ' TotalCount 600 a 600x800 portrait is rotated 90, otherwise a landscape image is
            ' rotated 270. The result is then stretched to CurrentIndex by TotalCount.
            If ViewerState.CurrentIndex > ViewerState.TotalCount Then
                If P2.Width < P2.Height Then
                    rotated = True
                    RotateByCode(P2, 90)
                End If
            Else
                If P2.Width > P2.Height Then
                    rotated = True
                    RotateByCode(P2, 270)
                End If
            End If
            ViewerState.ImageHover = New Bitmap(ViewerState.CurrentIndex, ViewerState.TotalCount)
            ViewerState.LayoutColumns = P2.Width
            ViewerState.LayoutRows = P2.Height

            gr = Graphics.FromImage(ViewerState.ImageHover)
            gr.DrawImage(P2, 0, 0, ViewerState.CurrentIndex, ViewerState.TotalCount)

            Dim pixelAlpha As Integer = ViewerState.ImageHover.GetPixel(0, 0).A
            pixelAlpha = edgeAlpha
            ' edgeAlpha is clamped to 10..200 before it becomes MinAlpha, AlphaMax and the canvas
            ' alpha level, so a corner alpha of 255 gives 200 and 0 gives 10.
            If pixelAlpha > 200 Then
                pixelAlpha = 200
            End If
            If pixelAlpha < 10 Then
                pixelAlpha = 10
            End If
            ViewerState.MinAlpha = pixelAlpha
            ViewerState.AlphaMax = pixelAlpha
            DrawingResources.Canvas.AlphaLevel = pixelAlpha

        Else
            ' Other files are copied at native size into a new bitmap, so ImageHover stays valid
            ' after P2 is disposed just below.
            ViewerState.ImageHover = New Bitmap(P2.Width, P2.Height)
            ViewerState.LayoutColumns = P2.Width
            ViewerState.LayoutRows = P2.Height
            gr = Graphics.FromImage(ViewerState.ImageHover)
            gr.DrawImage(P2, 0, 0, P2.Width, P2.Height)
        End If

        ' gr is assigned in both branches above, so it is always set by the time it is disposed
        ' here.
        P2.Dispose()
        gr.Dispose()

        '　初期表示じゃない場合
        If UsingFallbackImage = True Then
        Else
            ' Only a real file goes through LoadImage and clears MainForm2.IsFocused; the fallback
            ' icon skips both.
            LoadImage(FN)
            MainForm2.IsFocused = False
        End If

        With Core.SystemInfo.Screen.Bounds
            ' The memory test runs only when the image is larger than the screen in both
            ' directions. For an 8000x6000 image at PasteScaleX 100 it estimates 48e6 pixels × 1 /
            ' 1e6 × 4 × 3.2 = 614.4, stored as 614 in the Long. That is compared with free
            ' physical memory in the same million-byte units, so with only 500 free the app shows
            ' a message and shuts down.
            If .Width < ViewerState.ImageHover.Width And .Height < ViewerState.ImageHover.Height Then
                Dim memNeeded As Long
                Dim scaleFactor As Single
                Dim memAvail As ULong
                memNeeded = ViewerState.ImageHover.Width * ViewerState.ImageHover.Height
                scaleFactor = ViewerState.PasteScaleX / 100 * ViewerState.PasteScaleX / 100
                memNeeded = memNeeded * scaleFactor / 1000 / 1000 * 4 * 3.2
                memAvail = Core.SystemInfo.Info.AvailablePhysicalMemory / 1000 / 1000
                If memNeeded > memAvail Then
                    _lowMemory = True
                End If
                ' Debug logging of the estimate happens only while IsLoading is set.
                If ViewerState.IsLoading = True Then
                    ViewerState.WriteDebugLog(" xx4/4 = " & CStr(memNeeded / 4) & vbCrLf & " mem4= " & CStr(memAvail) & vbCrLf & "xx4 / 4 - mem4= " & CStr(memNeeded / 4 - memAvail) & vbCrLf & " z残MemOverF= " & CStr(_lowMemory))
                End If
                If _lowMemory = True Then
                    RefreshTimer.Enabled = True
                    ViewerState.NotYetText = "画像サイズが大きく、残りメモリが少ないので実行を強制終了します"
                    ViewerState.ShowMessage(ViewerState.NotYetText)
                    ShutdownApp()
                End If
            End If
        End With

        If UsingFallbackImage = True Then
        Else
            ' Settings are saved only for a real file that differs from EmptyValue, and only when
            ' IsPasteRedone is set or IsPasteSelected holds for an image over 100 pixels in both
            ' directions.
            If (FN <> ViewerState.EmptyValue) Then

                If ViewerState.IsPasteRedone = True Or (ViewerState.IsPasteSelected And 100 < ViewerState.ImageHover.Width And 100 < ViewerState.ImageHover.Height) Then
                    SaveSettings2()
                End If
            End If
        End If

        ViewerState.AlarmMinutes = ViewerState.AlarmMinutes + RotateForOrientation(ViewerState.ImageHover)

        ' Each Clone makes a separate bitmap, so drawing on the disabled, help or pressed image
        ' later does not change ImageHover or the other two.
        ViewerState.ImageDisabled = CType(ViewerState.ImageHover.Clone(), Bitmap)
        ViewerState.IconHelp = CType(ViewerState.ImageHover.Clone(), Bitmap)
        ViewerState.ImagePressed = CType(ViewerState.ImageHover.Clone(), Bitmap)
        SetTitleText(FN)
    End Function

    Private Sub HandleFileOpened(ByVal folder_name As String)

    End Sub

    ''' <summary>
    ''' Returns a file path inside the paint-save folder, picked by a switch argument such as
    ''' "/FMEMO=3" or a quoted name. If nothing is chosen it returns the folder's first file, and if
    ''' the folder had to be created it returns a fixed marker string.
    ''' </summary>
    Private Function ResolveDrawingPath(ByVal open_file As String) As String
        Dim back_file As String = ""
        Dim argText As String   'ファイル名の先頭「/」を除いたファイル名
        Dim quote As String
        Dim fileFound As Boolean
        Dim keyword As String
        Dim fol_name As String
        Dim keywordLen As Integer
        Dim part As String
        Dim NN As Integer

        Dim quotedPath As String

        argText = ""

        ' Only a single trailing space is removed; any further spaces stay in open_file.
        If Microsoft.VisualBasic.Right(open_file, 1) = " " Then
            open_file = Mid(open_file, 1, Len(open_file) - 1)
        End If

        ' The switches are tested longest first, so a form with "=" or a longer word wins over its
        ' shorter prefix. A match leaves argText as the remainder plus a "#" sentinel, so
        ' "/FMEMO=3" gives "3#".
        Do While Mid(open_file, 1, 1) = "/"
            keyword = "/落書き表示=".ToLower
            keywordLen = Len(keyword)
            If Mid(open_file, 1, keywordLen).ToLower = keyword Then
                argText = Mid(open_file & "#", 1 + keywordLen, Len(open_file) - keywordLen + 1)
                Exit Do
            End If
            keyword = "/落書き表示".ToLower
            keywordLen = Len(keyword)
            If Mid(open_file, 1, keywordLen).ToLower = keyword Then
                argText = Mid(open_file & "#", 1 + keywordLen, Len(open_file) - keywordLen + 1)
                Exit Do
            End If
            keyword = "/落書き=".ToLower
            keywordLen = Len(keyword)
            If Mid(open_file, 1, keywordLen).ToLower = keyword Then
                argText = Mid(open_file & "#", 1 + keywordLen, Len(open_file) - keywordLen + 1)
                Exit Do
            End If
            keyword = "/落書き".ToLower
            keywordLen = Len(keyword)
            If Mid(open_file, 1, keywordLen).ToLower = keyword Then
                argText = Mid(open_file & "#", 1 + keywordLen, Len(open_file) - keywordLen + 1)
                Exit Do
            End If
            keyword = "/FMEMO=".ToLower
            keywordLen = Len(keyword)
            If Mid(open_file, 1, keywordLen).ToLower = keyword Then
                argText = Mid(open_file & "#", 1 + keywordLen, Len(open_file) - keywordLen + 1)
                Exit Do
            End If
            keyword = "/FMEMO".ToLower
            keywordLen = Len(keyword)
            If Mid(open_file, 1, keywordLen).ToLower = keyword Then
                argText = Mid(open_file & "#", 1 + keywordLen, Len(open_file) - keywordLen + 1)
                Exit Do
            End If
            keyword = "/DWF=".ToLower
            keywordLen = Len(keyword)
            If Mid(open_file, 1, keywordLen).ToLower = keyword Then
                argText = Mid(open_file & "#", 1 + keywordLen, Len(open_file) - keywordLen + 1)
                Exit Do
            End If
            keyword = "/DWF".ToLower
            keywordLen = Len(keyword)
            If Mid(open_file, 1, keywordLen).ToLower = keyword Then
                argText = Mid(open_file & "#", 1 + keywordLen, Len(open_file) - keywordLen + 1)
            End If

            ' With no switch matched, the first character is dropped and scanning resumes at the
            ' next "/" from position 2 on; without one the loop ends with argText still empty.
            open_file = Microsoft.VisualBasic.Right(open_file, Len(open_file) - 1)
            NN = InStr(open_file, "/", CompareMethod.Text)
            If NN >= 2 Then
                open_file = Mid(open_file, NN, Len(open_file) - NN + 1)
            Else
                Exit Do
            End If
        Loop

        quote = """"

        fol_name = Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures) & "\Viewer保存\落書き"

        ' A name wrapped in quotes or parentheses is unwrapped, for example "(a.png)#" with length
        ' 8 becomes Mid from 2 for 5 characters, "a.png". If that file is missing, NN 0 makes the
        ' folder search return the first file.
        If Len(argText) >= 3 Then
            keyword = Mid(argText, 1, 1)
            part = Microsoft.VisualBasic.Right(argText, 2)
            If (keyword = quote And part = quote & "#") Or (keyword = "(" And part = ")#") Then
                argText = Mid(argText, 2, Len(argText) - 3)
                quotedPath = fol_name & "\" & argText
                If System.IO.File.Exists(quotedPath) Then
                    back_file = quotedPath
                    Return back_file
                Else
                    NN = 0
                End If
                GoTo searchFolder
            End If
        End If

        part = Mid(argText, 1, 1)
        ' Full-width digits are first turned into narrow ones with StrConv, so "３#" is read like
        ' "3#".
        If "０" <= part And part <= "９" Then
            argText = StrConv(argText, vbNarrow)
        End If
        NN = Val(argText)
        ' The value is read again without the trailing "#", so "3#" gives 3; Val stops at the
        ' first non-number, so "abc#" gives 0.
        If argText = "#" Or argText = "" Then
            NN = 0
        Else
            NN = Val(Mid(argText, 1, Len(argText) - 1))
        End If


        ' A missing folder is created, and the method returns at once with the marker string
        ' instead of a path, since a new folder holds no files.
        If System.IO.Directory.Exists(fol_name) Then
        Else
            System.IO.Directory.CreateDirectory(fol_name)
            Return "なし"
        End If

        If NN >= 0 Then
            ' The direct name is built from the number, so NN 3 looks for the file named with 3
            ' and ".png" in the folder.
            part = fol_name & "\落書き" & NN.ToString & ".png"
            fileFound = System.IO.File.Exists(part)
            If fileFound = True Then
                back_file = part
                Return back_file
            End If
        End If
searchFolder:

        Try
            ' If 0 < NN < file count, NN picks that entry, otherwise the first; with 3 files and
            ' NN 5 that is folderFiles(0). An empty folder falls through and returns an empty
            ' string.
            Dim folderFiles() As String = System.IO.Directory.GetFiles(fol_name)
            If folderFiles.Length >= 1 Then
                If NN = 0 Then
                    back_file = folderFiles(0)
                    Return back_file
                ElseIf NN < folderFiles.Length Then
                    back_file = folderFiles(NN)
                    Return back_file
                Else
                    back_file = folderFiles(0)
                    Return back_file
                End If
            Else

            End If
        Catch ex As Exception
            ' A failure while listing the folder shows a notice and ends the app instead of
            ' returning a path.
            RefreshTimer.Enabled = True
            ViewerState.ShowNotice("指定の「落書きファイル」を見つけられませんでした")
            ShutdownApp()
        End Try
        Return back_file
    End Function

    ''' <summary>
    ''' Reads a list file whose first line must equal _listFileName and whose fourth line gives the
    ''' entry count. It fills the thumbnail arrays, keeps missing paths as they are, sets the first
    ''' usable entry as the current file and hands that path back through sl.
    ''' </summary>
    Public Sub LoadFileList(ByRef sl As String)
        Dim NS As Integer
        Dim NO1 As Integer
        Dim NOM As Integer
        Dim drivePrefix As String
        Dim lineText As String
        Dim rating As Integer
        Dim savedPath As String

        Dim reader As System.IO.StreamReader

        Dim open_file As String

        LoadDesktopFolders()

        open_file = sl
        Dim dim_num As Integer
        dim_num = 0
        ' RatingCounts slots 0 to 5 are zeroed so counts from an earlier list do not carry over.
        Do While dim_num <= 5
            ViewerState.ThumbnailInstance.RatingCounts(dim_num) = 0
            dim_num = dim_num + 1
        Loop

        reader = Core.SystemInfo.FileSystem.OpenTextFileReader(open_file, System.Text.Encoding.Unicode)

        ' The list file's first character, normally its drive letter, is used below to rebase
        ' entries written with DefaultCommand.
        drivePrefix = Mid(open_file, 1, 1)

        lineText = ""

        ' NOM is the last filled index; staying at -1 means no entry was stored and the app will
        ' shut down below.
        NOM = -1
        Try
            ' A header mismatch or read error skips straight to closing the reader, which leaves
            ' NOM at -1.
            lineText = reader.ReadLine
            If lineText <> _listFileName Then
                GoTo closeReader
            End If
            lineText = reader.ReadLine
            lineText = reader.ReadLine
            lineText = reader.ReadLine
        Catch ex As Exception
            GoTo closeReader
        End Try

        NO1 = Val(lineText)
        ' Only a count above 1 reads entries, and the arrays are grown to NO1+1 slots so every
        ' index up to NO1 is valid.
        If NO1 > 1 Then
            ViewerState.IsCommandRunning = True
            LastFilePath = sl

            ReDim Preserve ViewerState.ThumbnailInstance.Captions(NO1)
            ReDim Preserve ViewerState.ThumbnailInstance.FilePaths(NO1)
            ReDim Preserve ViewerState.ThumbnailInstance.Ratings(NO1)
            ReDim Preserve ViewerState.ThumbnailInstance.Comments(NO1)
            ReDim Preserve ViewerState.ThumbnailInstance.Tags(NO1)

            NS = 0
            For Y As Integer = 1 To NO1
                Try
                    lineText = reader.ReadLine
                    ' An "END" line stops reading before NO1 entries.
                    If lineText = "END" Then
                        Exit For
                    End If
                    If Len(lineText) >= 3 Then
                        ' The first three characters are replaced by the list's drive character,
                        ' so the entry follows the drive the list now sits on.
                        If Mid(lineText, 1, 3) = ViewerState.DefaultCommand Then
                            lineText = drivePrefix & Mid(lineText, 4, Len(lineText) - 3)
                        End If
                    End If
                    If Len(lineText) > Len(ViewerState.AppDataFolder) Then
                        If Mid(lineText, 1, Len(ViewerState.AppDataFolder)) = ViewerState.AppDataFolder Then
                            ViewerState.IsCropped = True
                        End If
                    End If

checkFile:
                    If System.IO.File.Exists(lineText) = True Then
                        NOM = NOM + 1
                        ViewerState.ThumbnailInstance.FilePaths(NOM) = lineText
                        ViewerState.ThumbnailInstance.Captions(NOM) = ""
                        If ViewerState.IsStartupShown = False And 0 Then
                            rating = ViewerState.ZoomInstance.GetRating(lineText)
                            ViewerState.ThumbnailInstance.Ratings(NO1) = rating
                            If rating >= 0 And rating <= 5 Then
                                ViewerState.ThumbnailInstance.RatingCounts(rating) = ViewerState.ThumbnailInstance.RatingCounts(rating) + 1
                            End If
                        End If
                        GoTo nextLine
                    End If
                    ' For a missing file, first the desktop variant is tried and then the
                    ' stripped, remapped variant of the original; a hit jumps back to checkFile to
                    ' be stored.
                    savedPath = lineText
                    ResolveDesktopPath(lineText)
                    If System.IO.File.Exists(lineText) = True Then
                        GoTo checkFile

                    End If
                    lineText = savedPath
                    StripOneDriveFolder(lineText)
                    RemapToSearchFolder(lineText)
                    If System.IO.File.Exists(lineText) = True Then
                        GoTo checkFile

                    End If
                    lineText = savedPath

                    ' A file that is still missing is kept under its original path, so list
                    ' positions are preserved, and it is counted in NS.
                    NOM = NOM + 1
                    ViewerState.ThumbnailInstance.FilePaths(NOM) = lineText
                    ViewerState.ThumbnailInstance.Captions(NOM) = ""
                    NS = NS + 1 'なかったファイルの数
                    ' The app stops when 100–500 entries are missing from a list of 150–500, or
                    ' when at least half are missing from a list of 500 or more; with NO1 1000,
                    ' the 500th miss triggers it.
                    If 100 <= NS And NS <= 500 And 150 <= NO1 And NO1 <= 500 Or (NS >= NO1 / 2 And NO1 >= 500) Then
                        RefreshTimer.Enabled = True
                        MsgBox("リスト内に存在しないファイルが多いので、強制終了します")
                        ShutdownApp()
                    End If
nextLine:
                Catch ex As Exception
                    ' Any read error ends the loop, keeping the entries stored so far.
                    Exit For
                End Try
            Next
        End If

closeReader:
        Try
            reader.Close()
        Catch ex As Exception

        End Try

        If NOM = -1 Then
            RefreshTimer.Enabled = True
            ViewerState.ShowMessage("リストに対応する画像が見つかりません")
            ShutdownApp()
        End If

        ' The arrays are cut to NOM+1 entries, and the other per-file arrays get the same size, so
        ' FileCount matches every array length.
        ReDim Preserve ViewerState.ThumbnailInstance.Captions(NOM)
        ReDim Preserve ViewerState.ThumbnailInstance.FilePaths(NOM)
        ReDim Preserve ViewerState.ThumbnailInstance.Ratings(NOM)
        ReDim Preserve ViewerState.ThumbnailInstance.Comments(NOM)
        ReDim Preserve ViewerState.ThumbnailInstance.Tags(NOM)
        ReDim Preserve ViewerState.ThumbnailInstance.ColumnIndexes(NOM)
        ReDim Preserve ViewerState.ThumbnailInstance.PageNumbers(NOM)
        ReDim Preserve ViewerState.ThumbnailInstance.RowIndexes(NOM)
        ReDim Preserve ViewerState.ThumbnailInstance.GroupNumbers(NOM)
        ReDim Preserve ViewerState.FrameInfos(NOM)
        ReDim Preserve ViewerState.PictureEntries(NOM)


        ViewerState.ThumbnailInstance.FileCount = NOM + 1

        Try
            ' The first entry becomes the current file and folder and is handed back through sl.
            ' If its size cannot be read, the loop below picks the first entry that exists, or
            ' index 0 if none exist.
            ViewerState.FilePath = ViewerState.ThumbnailInstance.FilePaths(0)
            ViewerState.ThumbnailInstance.FolderName = System.IO.Path.GetDirectoryName(ViewerState.ThumbnailInstance.FilePaths(0))
            ViewerState.ExportFolder = ViewerState.ThumbnailInstance.FilePaths(0)
            ViewerState.LabelWeight = FileLen(ViewerState.ExportFolder)
            FormatFileSizeText()
            sl = ViewerState.ExportFolder
        Catch ex As Exception
            NO1 = 0
            For y As Integer = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
                If System.IO.File.Exists(ViewerState.ThumbnailInstance.FilePaths(y)) Then
                    NO1 = y
                    y = 1000000
                End If
            Next

            ViewerState.ThumbnailInstance.FolderName = System.IO.Path.GetDirectoryName(ViewerState.ThumbnailInstance.FilePaths(NO1))
            ViewerState.ExportFolder = ViewerState.ThumbnailInstance.FilePaths(NO1)
            Try
                ViewerState.LabelWeight = FileLen(ViewerState.ExportFolder)
                FormatFileSizeText()
                sl = ViewerState.ExportFolder
            Catch exx As Exception
                ViewerState.LabelWeight = 0
                FormatFileSizeText()
                sl = ViewerState.ExportFolder
            End Try
        End Try
        Try
            reader.Close()
        Catch ex As Exception

        End Try

        ' _currentIndex is set to the last index of the trimmed list.
        _currentIndex = ViewerState.ThumbnailInstance.FilePaths.Length - 1
    End Sub

    ''' <summary>
    ''' Changes a path under the Desktop's parent folder to its variant with or without the NR2
    ''' segment. With parent "C:\U\a", "C:\U\a\Desktop\x.jpg" becomes
    ''' "C:\U\a\OneDrive\Desktop\x.jpg", and the reverse holds. Paths outside the parent are left
    ''' unchanged.
    ''' </summary>
    Private Sub ResolveDesktopPath(ByRef NR As String)
        Dim NR2 As String
        Dim parentFolder As String
        Dim head As String

        Dim pathLen As Integer
        Dim parentLen As Integer

        NR2 = "OneDrive"

        parentFolder = System.Environment.GetFolderPath _
                                (System.Environment.SpecialFolder.Desktop)
        parentFolder = System.IO.Path.GetDirectoryName(parentFolder)

        pathLen = Len(NR)
        parentLen = Len(parentFolder)

        If pathLen >= parentLen Then
        Else
            Exit Sub
        End If
        head = Mid(NR, 1, Len(parentFolder))
        If head <> parentFolder Then
            Exit Sub
        End If

        Dim NRNR As String
        Dim OW As Boolean

        ' NRNR is the part after the parent folder and its backslash. The removal cut starts at
        ' parentLen+11, just after the segment and its backslash, so for
        ' "C:\U\a\OneDrive\Desktop\x.jpg" it keeps "Desktop\x.jpg".
        NRNR = Mid(NR, parentLen + 2, pathLen - parentLen - 1)
        OW = NR.Contains(NR2)
        If OW = True Then
            NR = parentFolder & "\" & Mid(NR, pathLen - Len(NRNR) + Len(NR2) + 2, Len(NRNR) - Len(NR2) - 1)
        Else
            NR = parentFolder & "\" & NR2 & "\" & NRNR
        End If
    End Sub
    ''' <summary>
    ''' Does the same as ResolveDesktopPath but only removes the NR2 segment and never inserts it,
    ''' so a path without the segment is left unchanged.
    ''' </summary>
    Private Sub StripOneDriveFolder(ByRef NR As String)
        Dim NR2 As String
        Dim parentFolder As String
        Dim head As String

        Dim pathLen As Integer
        Dim parentLen As Integer

        NR2 = "OneDrive"

        parentFolder = System.Environment.GetFolderPath _
                                (System.Environment.SpecialFolder.Desktop)
        parentFolder = System.IO.Path.GetDirectoryName(parentFolder)

        pathLen = Len(NR)
        parentLen = Len(parentFolder)

        If pathLen >= parentLen Then
        Else
            Exit Sub
        End If
        head = Mid(NR, 1, Len(parentFolder))
        If head <> parentFolder Then
            Exit Sub
        End If

        Dim NRNR As String
        Dim OW As Boolean

        NRNR = Mid(NR, parentLen + 2, pathLen - parentLen - 1)
        OW = NR.Contains(NR2)
        If OW = True Then
            NR = parentFolder & "\" & Mid(NR, pathLen - Len(NRNR) + Len(NR2) + 2, Len(NRNR) - Len(NR2) - 1)
        End If
    End Sub

    Private Sub RemapToSearchFolder(ByRef NR As String)
        Dim NPath As String
        Dim folderIndex As Integer
        Dim prefix As String
        Dim ch As String
        Dim foundIndex As Integer


        If Mid(NR, 1, 1) <> "C" Then
            Exit Sub
        End If
        If Len(NR) <= Len(BasePath) Then
            Exit Sub
        End If
        If Mid(NR, 1, Len(BasePath)) <> BasePath Then
            Exit Sub
        End If
        prefix = Mid(NR, 1, Len(BasePath))
        NPath = Mid(NR, Len(BasePath) + 1, Len(NR) - Len(BasePath) + 1 - 1)
        Dim pos As Integer
        ' The scan begins one character after the prefix, so the first backslash found ends the
        ' first folder name; with no backslash NPath stays the whole remainder.
        For pos = Len(prefix) + 2 To Len(NR)
            ch = Mid(NR, pos, 1)
            If ch = "\" Then
                NPath = Mid(NR, pos + 1, Len(NR) - pos)
                pos = 100000
            End If
        Next

        Dim candidate As String
        Dim isListed As Boolean
        Dim lastIndex As Integer
        Dim listIndex As Integer
        Dim listed As String

        ' The first candidate that exists and is not already in FilePaths replaces NR, which
        ' avoids listing the same file twice; with no such candidate NR is left unchanged.
        For folderIndex = 0 To FolderList.Length - 1
            candidate = FolderList(folderIndex) & "\" & NPath
            If System.IO.File.Exists(candidate) = True Then
                isListed = False
                lastIndex = ViewerState.ThumbnailInstance.FilePaths.Length - 1
                For listIndex = 0 To lastIndex
                    listed = ViewerState.ThumbnailInstance.FilePaths(listIndex)
                    If candidate = listed Then
                        isListed = True
                        listIndex = lastIndex
                    End If
                Next
                If isListed = False Then
                    NR = candidate
                    Exit Sub
                End If
            End If
        Next
        foundIndex = 0

    End Sub

End Class
