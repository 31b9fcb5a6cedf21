' Holds the ViewerForm helpers used around opening an image: an outline helper that edits a
' bitmap's pixels, Windows version detection and a cache limit chosen from it, finding and
' counting image files, reading the settings and command files, and the open-file dialog.
' DetectWindowsVersion and CheckOperatingSystem both write a version label into
' ViewerState.LabelText. GetCacheSizeLimit reads that label, so one of them must run first.
' OpenImageDialog reads the two-value settings file, builds the start folder and shows the dialog;
' on success it calls LoadSettings before returning the chosen path. The XP check and a failed
' settings read enable RefreshTimer, whose Tick handler calls ShutdownApp, then show a message and
' call ShutdownApp directly.
Imports System.IO
Imports App.Settings

Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Draws the text in white onto a transparent overlay the same size as target, once per offset
    ''' inside a diamond of radius outlineWidth. It then clears each target pixel whose overlay
    ''' pixel was drawn but is not pure white. Only target's pixel bytes change; the text itself is
    ''' never painted onto target. The byte arithmetic assumes 4 bytes per pixel with no row
    ''' padding, so target should use a 32-bit format.
    ''' </summary>
    Public Sub DrawOutlinedText(ByVal drawText As String, ByVal x As Integer, ByVal y As Integer, ByVal outlineWidth As Integer, ByVal textFont As Font, ByRef target As Bitmap)
        '指定したフォントで、指定ビットマップに色付きで矩形枠つき文字描画するプロシージャ
        '文字描画位置、矩形枠の幅（例：2なら2ピクセル）を指定して描画

        Dim canvas As Graphics
        Dim offsetY As Integer
        Dim offsetX As Integer
        Dim startX As Integer
        Dim rangeY As Integer
        Dim overlay As Bitmap
        Dim targetData As System.Drawing.Imaging.BitmapData
        Dim blue As Integer
        Dim targetLength As Integer
        Dim overlayLength As Integer
        Dim overlayData As System.Drawing.Imaging.BitmapData
        Dim alpha As Integer
        Dim green As Integer
        Dim red As Integer
        Dim targetPtr As System.IntPtr
        Dim overlayPtr As IntPtr
        Dim targetRect As Rectangle
        Dim overlayRect As Rectangle
        Dim targetBytes() As Byte
        Dim overlayBytes() As Byte
        Dim index As Integer

        Dim brushColor As Color = Color.Red
        Dim redBrush As New SolidBrush(brushColor)

        ' A new Bitmap starts fully transparent, so an overlay alpha of 0 later marks a pixel the
        ' text never touched.
        overlay = New Bitmap(target.Width, target.Height)

        canvas = Graphics.FromImage(overlay)

        startX = -outlineWidth

        ' The offsets form a diamond. With outlineWidth 2, offsetX -2..2 gives rangeY 0,1,2,1,0,
        ' so 1+3+5+3+1 = 13 copies are drawn. An outlineWidth of 0 draws the text once, and a
        ' negative one leaves the loop empty.
        For offsetX = startX To outlineWidth

            rangeY = outlineWidth - Math.Abs(offsetX)
            For offsetY = -rangeY To rangeY
                canvas.DrawString(drawText, textFont, Brushes.White, x + offsetX, y + offsetY)
            Next
        Next

        canvas.Dispose()
        redBrush.Dispose()

        '------------------------------------------------
        targetRect = New Rectangle(0, 0, target.Width, target.Height)
        targetData = target.LockBits(targetRect, System.Drawing.Imaging.ImageLockMode.ReadWrite, target.PixelFormat)

        '元画像RGB配列取り出し
        targetPtr = targetData.Scan0
        ' The length is width × height × 4, which matches the locked data only when each row holds
        ' exactly 4 bytes per pixel with no padding.
        targetLength = target.Width * target.Height * 4
        targetBytes = New Byte(targetLength - 1) {}
        System.Runtime.InteropServices.Marshal.Copy(targetPtr, targetBytes, 0, targetLength)

        overlayRect = New Rectangle(0, 0, overlay.Width, overlay.Height)
        overlayData = overlay.LockBits(overlayRect, System.Drawing.Imaging.ImageLockMode.ReadWrite, overlay.PixelFormat)
        overlayPtr = overlayData.Scan0
        overlayLength = overlay.Width * overlay.Height * 4
        overlayBytes = New Byte(overlayLength - 1) {}
        System.Runtime.InteropServices.Marshal.Copy(overlayPtr, overlayBytes, 0, overlayLength)

        ' Walks both arrays in step, one BGRA pixel (4 bytes) per pass; the indexes line up
        ' because both bitmaps share width and height.
        For index = 0 To targetBytes.Length - 1 Step 4
            alpha = overlayBytes(index + 3) ' 透明色登録をぬいて、取り込み
            If alpha <> 0 Then
                blue = overlayBytes(index + 0) ' blue
                green = overlayBytes(index + 1) ' green
                red = overlayBytes(index + 2) ' red
                ' Pure white pixels are left alone. Any other drawn pixel, such as a partly
                ' blended edge, sets all four target bytes to 0, which is transparent black.
                If red = 255 And green = 255 And blue = 255 Then
                Else
                    targetBytes(index + 3) = 0 ' alfa
                    targetBytes(index + 0) = 0 ' blue
                    targetBytes(index + 1) = 0 ' green
                    targetBytes(index + 2) = 0 ' red


                End If
            End If
        Next
        System.Runtime.InteropServices.Marshal.Copy(overlayBytes, 0, targetPtr, targetLength)
        overlay.UnlockBits(overlayData)
        overlay.Dispose()

        ' This final copy writes targetBytes back, so the cleared pixels are what target keeps
        ' once UnlockBits commits them.
        System.Runtime.InteropServices.Marshal.Copy(targetBytes, 0, targetPtr, targetLength)
        target.UnlockBits(targetData)
    End Sub

    Private Function IsInstalledUnderAppData() As Boolean
        Dim appDataFolder As String

        appDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        appDataFolder = Path.GetDirectoryName(appDataFolder)

        Dim startupFolder As String
        startupFolder = Application.StartupPath

        ' The length test keeps Mid from taking a prefix longer than the startup path before the
        ' plain prefix comparison.
        If Len(appDataFolder) <= Len(startupFolder) Then
            If Mid(startupFolder, 1, Len(appDataFolder)) = appDataFolder Then
                Return True

            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns the first entry of folder whose extension IsSupportedExtension accepts, following
    ''' .lnk shortcuts to their target, or "×" when nothing qualifies. Directory.GetFiles gives no
    ''' guaranteed order, so which match counts as first depends on the file system.
    ''' </summary>
    Private Function FindFirstImageFile(ByVal folder As String) As String
        Dim found As Boolean
        Dim result As String
        Dim files() As String
        Dim i As Integer
        Dim filePath As String
        Dim shortcutFlag As Boolean
        Dim linkTarget As String
        Dim viewerTarget As String
        Dim linkArgs As String
        Dim ext As String

        files = Directory.GetFiles(folder)

        found = False

        For i = 0 To files.Length - 1

            filePath = files(i)

            ext = Path.GetExtension(filePath)

            ' For a shortcut, the path and extension tested below become those of the target
            ' ReadShortcut fills in. That target is replaced by TryGetViewerTarget's value when
            ' that call returns True.
            If ext.ToLower = ".lnk" Then
                linkTarget = ""
                viewerTarget = ""
                linkArgs = ""
                ReadShortcut(filePath, linkTarget, linkArgs, shortcutFlag)
                If TryGetViewerTarget(linkTarget, viewerTarget) Then
                    linkTarget = viewerTarget
                End If

                filePath = linkTarget

                ext = Path.GetExtension(filePath)

            End If

            If IsSupportedExtension(ext) Then
                found = True
            End If

            ' The first accepted file ends the search at once, so later entries are never
            ' examined.
            If found Then
                result = filePath
                Return result
            End If


        Next

        ' Reaching here means no entry matched; "×" is the only value this function returns that
        ' is not a path.
        If found = False Then
            Return "×"
        End If

        Return "×"
    End Function

    ''' <summary>
    ''' Runs on every RefreshTimer tick, so any code that sets RefreshTimer.Enabled = True has
    ''' ShutdownApp called from here as well.
    ''' </summary>
    Private Sub HandleCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        ShutdownApp()
    End Sub

    Private Sub HandleCloseWithMessage(ByVal sender As Object, ByVal e As EventArgs) Handles CloseMenuItem.Click
        ' NotYetText is set before ShutdownApp runs, so it holds the close text while shutdown
        ' proceeds.
        ViewerState.NotYetText = " 閉じる" : ShutdownApp()
    End Sub

    ''' <summary>
    ''' Maps the major.minor OS version to a label in ViewerState.LabelText and shuts the app down
    ''' on XP. Any version not listed, such as 10.0, gets 不明.
    ''' </summary>
    Private Sub CheckOperatingSystem()

        Dim major As Integer
        Dim minor As Integer
        Dim osName As String
        Dim osVersion As String

        osVersion = Core.SystemInfo.Info.OSVersion

        ' The parts before and after the first dot are read. "6.1.7601" gives major 6 and minor 1.
        major = CInt(osVersion.Split("."c)(0))
        ' A version string without a dot leaves Split with one element, so this index throws and
        ' the exception leaves the method.
        minor = CInt(osVersion.Split("."c)(1))
        osName = "不明"
        ' The tests run in turn without Else, and at most one can match because each names a
        ' different major and minor pair.
        If major = 5 Then osName = "XP"
        If major = 6 And minor = 0 Then osName = "Vista"
        If major = 6 And minor = 1 Then osName = "Windows7"
        If major = 6 And minor = 2 Then osName = "Windows8"
        ViewerState.LabelText = osName

        ' RefreshTimer is enabled before the message, so its Tick handler also calls ShutdownApp.
        If osName = "XP" Then
            RefreshTimer.Enabled = True
            ViewerState.NotYetText = "このソフトはＸＰでは動きません"
            ViewerState.ShowMessage(ViewerState.NotYetText)
            ShutdownApp()
        End If

    End Sub

    ''' <summary>
    ''' Returns a label parsed from the OS full name and stores it in ViewerState.LabelText. It
    ''' shuts down on XP and sets IsChanged for Vista and Windows7. The label comes from the word
    ''' after "Windows", so "Microsoft Windows 10 Pro" yields "Windows10"; names it cannot parse
    ''' give 不明.
    ''' </summary>
    Function DetectWindowsVersion() As String
        Dim major As Integer
        Dim minor As Integer
        Dim osName As String
        Dim fullName As String
        Dim versionText As String
        Dim osVersion As String

        osVersion = Core.SystemInfo.Info.OSVersion

        major = CInt(osVersion.Split("."c)(0))
        minor = CInt(osVersion.Split("."c)(1))

        osName = "不明"
        If major = 5 Then osName = "XP"
        If major = 6 And minor = 0 Then osName = "Vista"
        If major = 6 And minor = 1 Then osName = "Windows7"
        If major = 6 And minor = 2 Then osName = "Windows8"

        versionText = ""
        fullName = Core.SystemInfo.Info.OSFullName

        osName = "不明"

        Dim startPos As Integer = -1
        Dim endPos As Integer = -1
        Dim pos As Integer
        Dim ch As String
        Dim spaceFound As Boolean
        Dim index As Integer
        Dim current As String
        Dim previous As String
        Dim firstChar As String

        ' Finds the first "Windows". Stopping at Len - 6 keeps the 7-character Mid inside the
        ' string, and setting pos to 10000 ends the loop. startPos is left on the final "s".
        For pos = 1 To Len(fullName) - 6
            ch = Mid(fullName, pos, 1)
            If ch = "W" Then
                ch = Mid(fullName, pos, 7)
                If ch = "Windows" Then
                    startPos = pos + 6
                    pos = 10000
                End If

            End If
        Next

        If startPos <> -1 Then
            spaceFound = False
            ' Trace for "Microsoft Windows 10 Pro": startPos 17 is the "s", and index 18 is a
            ' space, so startPos becomes 19. The next space, at 21, sets endPos to 20. If the
            ' character after "s" is not a space, startPos moves onto it instead, which covers
            ' names like "Windows10 Pro".
            For index = startPos To Len(fullName)
                current = Mid(fullName, index, 1)
                If spaceFound = False Then
                    If current = " " Then
                        spaceFound = True
                        startPos = index + 1
                    Else
                        previous = Mid(fullName, index - 1, 1)
                        If previous = "s" Then
                            spaceFound = True
                            startPos = index + 1 - 1
                        End If
                    End If
                Else
                    ' With no space after the version word, endPos stays -1, so a name ending in
                    ' the version, such as "Microsoft Windows 7", leaves the label 不明.
                    If endPos = -1 Then
                        If current = " " Then
                            endPos = index - 1
                            index = 10000
                        End If
                    End If
                End If
            Next

            If startPos <> -1 And endPos <> -1 Then
                ' Two spaces are appended so that short words pass the length tests: "10" becomes
                ' "10  " (length 4) and "7" becomes "7  " (length 3).
                versionText = Mid(fullName, startPos, endPos - startPos + 1) + "  "
                firstChar = Mid(fullName, startPos, 1)

                ' Words of five or more characters that don't start with 8 or 1 are checked
                ' against the older names. "8.1  " and "10  " fall through to the second branch,
                ' and so does "XP  " because it is only 4 long.
                If Len(versionText) >= 5 And firstChar <> "8" And firstChar <> "1" Then

                    If Mid(versionText, 1, 5).ToLower = "vista" Then
                        versionText = "Vista"
                    ElseIf Mid(versionText, 1, 2).ToLower = "98" Then
                        versionText = "Windows98"
                    ElseIf Mid(versionText, 1, 2).ToLower = "95" Then
                        versionText = "Windows95"
                    ElseIf Mid(versionText, 1, 4).ToLower = "2000" Then
                        versionText = "Windows2000"
                    ElseIf Mid(versionText, 1, 2).ToLower = "me" Then
                        versionText = "WindowsMe"
                    Else
                        versionText = "不明"
                    End If

                ElseIf Len(versionText) >= 3 Then

                    If Mid(versionText, 1, 2).ToLower = "xp" Then
                        versionText = "XP"
                    ElseIf Mid(versionText, 1, 2).ToLower = "12" Then
                        versionText = "Windows12"
                    ElseIf Mid(versionText, 1, 2).ToLower = "11" Then
                        versionText = "Windows11"
                    ElseIf Mid(versionText, 1, 2).ToLower = "10" Then
                        versionText = "Windows10"
                    ElseIf Mid(versionText, 1, 3).ToLower = "8.1" Then
                        versionText = "Windows8.1"
                    ElseIf Mid(versionText, 1, 1).ToLower = "8" Then
                        versionText = "Windows8.0"
                    ElseIf Mid(versionText, 1, 1).ToLower = "7" Then
                        versionText = "Windows7"
                    Else
                        versionText = "不明"
                    End If


                End If
                osName = versionText

            End If
        End If

        ViewerState.LabelText = osName

        If osName = "XP" Then
            RefreshTimer.Enabled = True
            ViewerState.NotYetText = "このソフトはＸＰでは動きません"
            ViewerState.ShowMessage(ViewerState.NotYetText)
            ShutdownApp()
        End If

        ' Only Vista and Windows7 set IsChanged; every other label leaves it untouched.
        If osName = "Vista" Then
            ViewerState.IsChanged = True
        ElseIf osName = "Windows7" Then
            ViewerState.IsChanged = True
        End If

        Return osName

    End Function

    ''' <summary>
    ''' Picks a number from ViewerState.LabelText and from whether drive C: reports Removable, so a
    ''' version detection method must have set the label first. Removable drives get 60 to 200, and
    ''' other drives get 30 or 50. Any exception while reading the drive gives 40.
    ''' </summary>
    Public Function GetCacheSizeLimit() As Integer
        Dim limit As Integer
        Dim driveKind As IO.DriveType

        Try
            driveKind = Core.SystemInfo.FileSystem.GetDriveInfo("C:\").DriveType
            ' DriveType.ToString returns the enum member name, so this matches
            ' DriveType.Removable.
            If driveKind.ToString = "Removable" Then 'DriveTypeのToStringの結果がRemovable?

                Select Case ViewerState.LabelText
                    Case "Vista" : Return 60    'Vistaは60
                    Case "Windows7" : Return 100 'Windows7は100
                    ' The removable table has no "Windows8" case, so that label takes Case Else
                    ' and gives 200, while the other table gives it 50.
                    Case "Windows8.0" : Return 100
                    Case "Windows8.1" : Return 100
                    Case "Windows10" : Return 150
                    Case "Windows11" : Return 200
                    Case Else : Return 200
                End Select
            Else
                Select Case ViewerState.LabelText
                    Case "Vista" : Return 30    'Vistaは30
                    Case "Windows7" : Return 50  'Windows7は50
                    Case "Windows8" : Return 50
                    Case "Windows8.0" : Return 30
                    Case "Windows8.1" : Return 30
                    Case "Windows10" : Return 50
                    Case "Windows11" : Return 50
                    Case Else : Return 50
                End Select
            End If

        Catch ex As Exception
            ' limit is assigned only here; every path through the Try returns from inside a
            ' Select.
            limit = 40
        End Try

        Return limit

    End Function

    ''' <summary>
    ''' Counts the names whose lowercase extension is one of the ten listed image types, capped at
    ''' 300. With 450 matches, the loop returns 300 when it reaches the 300th. Names without an
    ''' extension are skipped, and the array is only read.
    ''' </summary>
    Public Function CountImageFiles(ByRef files() As String) As Integer

        Dim count As Integer = 0
        Dim i As Integer
        Dim isImage As Boolean
        Dim ext As String

        For i = 0 To files.Length - 1

            isImage = False

            ext = Path.GetExtension(files(i))

            If ext <> "" Then

                Select Case ext.ToLower
                    Case ".png" : isImage = True
                    Case ".jpg" : isImage = True
                    Case ".jpeg" : isImage = True
                    Case ".bmp" : isImage = True
                    Case ".tif" : isImage = True
                    Case ".tiff" : isImage = True
                    Case ".gif" : isImage = True
                    Case ".dib" : isImage = True
                    Case ".jpe" : isImage = True
                    Case ".jfif" : isImage = True
                End Select

                If isImage = True Then
                    count = count + 1
                    If count >= 300 Then Return 300

                End If
            End If

        Next
        Return count
    End Function

    ''' <summary>
    ''' Starts Windows Media Player from its fixed default path with _commandLine as the argument,
    ''' then shuts the viewer down. Process.Start throws if that file is absent, and ShutdownApp is
    ''' then not reached.
    ''' </summary>
    Private Sub OpenInMediaPlayer()
        Dim playerPath As String

        playerPath = "C:\Program Files\Windows Media Player\wmplayer.exe"

        Diagnostics.Process.Start(playerPath, CStr(_commandLine))

        ViewerState.NotYetText = "画像Viewer開く"
        ShutdownApp()

    End Sub

    ''' <summary>
    ''' Opens a ScreenForm two thirds as wide as ViewerState.CurrentIndex, in a 4:3 shape, showing
    ''' ImageHover. It then disposes both viewer windows and hides the canvas. With CurrentIndex
    ''' 1200, the width is 800 and the height is 800 / 4 × 3 = 600.
    ''' </summary>
    Private Sub ShowPreviewWindow()
        Dim ratio As Single = 0.6666667F
        Dim preview As ScreenForm

        preview = New ScreenForm()
        preview.Width = CInt(ViewerState.CurrentIndex * ratio)
        preview.Height = CInt(ViewerState.CurrentIndex * ratio / 4 * 3)
        preview.PictureBox1.Image = ViewerState.ImageHover
        preview.Show()
        ViewerState.ViewerWindowInstance.Dispose()
        ViewerState.SecondViewerInstance.Dispose()
        ViewerState.CanvasInstance.Hide()

    End Sub

    ''' <summary>
    ''' Shows the open dialog in the folder named by the settings file and returns the chosen path.
    ''' It returns "" when the settings file or folder is missing or the user cancels. handled is
    ''' always set to False. On success it may show the viewer window and ask about large images,
    ''' then calls LoadSettings.
    ''' </summary>
    Private Function OpenImageDialog(ByRef handled As Boolean, ByVal windowMode As String) As String
        Dim settingsPath As String
        Dim folderPath As String
        Dim basePath As String
        Dim panelState As Integer
        Dim retryCount As Integer
        Dim fileNumber As Integer
        Dim folderKind As String
        Dim subFolder As String
        Dim locationSum As Integer
        Dim checkedFile As String
        Dim selectedFile As String
        Dim parentFolder As String
        Dim folderName As String
        Dim imageWidth As Integer
        Dim imageHeight As Integer
        Dim isLarge As Boolean
        Dim loadedImage As Bitmap

        settingsPath = CStr(FindResourceFile(ViewerState.SettingsFileName, True))

        ' The cursor counts as inside when it lies in the box from 0,0 to CurrentIndex,TotalCount,
        ' edges included. Inside, ClickCount becomes 0. Outside, ClickCount takes the export
        ' dialog state, and a nonzero value later restores the cursor and the second panel.
        If ViewerState.LastCursorPosition.X >= 0 And ViewerState.LastCursorPosition.X <= ViewerState.CurrentIndex And ViewerState.LastCursorPosition.Y >= 0 And ViewerState.LastCursorPosition.Y <= ViewerState.TotalCount Then
            _cursorInside = True
            panelState = ViewerState.ExportDialogStateInstance.GetState()
            ViewerState.ClickCount = 0

        Else
            _cursorInside = False
            ViewerState.ClickCount = ViewerState.ExportDialogStateInstance.GetState()
            UpdateScreenLayout()
            ViewerState.ShowSecondPanel()


        End If

        handled = False

        ' A missing settings file marks the settings as loaded and returns "" before any dialog
        ' appears.
        If File.Exists(settingsPath) = False Then
            ViewerState.IsSettingsLoaded = True
            Return ""
        End If

        retryCount = 0
        ' Retries the two-value read up to 10 times, 500 ms apart, so a locked file can stall this
        ' for about 5 seconds. After the 10th failure the app is shut down, and folderKind and
        ' subFolder stay Nothing, sending the Select below to Case Else.
        While True
            Try

                fileNumber = FreeFile()

                FileOpen(fileNumber, settingsPath, OpenMode.Input)

                Input(fileNumber, folderKind)
                Input(fileNumber, subFolder)

                FileClose(fileNumber)

                Exit While

            Catch ex As Exception

                FileClose(fileNumber)
                Threading.Thread.Sleep(500)
                retryCount += 1

                If retryCount >= 10 Then
                    RefreshTimer.Enabled = True
                    ViewerState.NotYetText = "設定ファイルが読み込めません"
                    ViewerState.ShowMessage(ViewerState.NotYetText)
                    ShutdownApp()
                    Exit While
                End If
            End Try

        End While

        ' Unknown kinds fall back to "c:", so with subFolder "Pics" the folder becomes c:\Pics.
        Select Case folderKind
            Case "MyPicture" : basePath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
            Case "MyDocument" : basePath = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
            Case "MyMusic" : basePath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyMusic)
            Case "Desktop" : basePath = Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
            Case "StartupPath" : basePath = Application.StartupPath
            Case Else : basePath = "c:"

        End Select

        ' A leading backslash is dropped so that "\Photos" and "Photos" both join as base\Photos.
        If Mid(subFolder, 1, 1) = "\" Then
            subFolder = Mid(subFolder, 2, Len(subFolder) - 1)
        End If

        folderPath = basePath + "\" + subFolder

        ' When IsLayerLocked is set, the piclist folder under My Pictures replaces the configured
        ' folder, but only if it exists.
        If ViewerState.IsLayerLocked = True Then

            basePath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures) + "\piclist"

            If Directory.Exists(basePath) Then
                folderPath = basePath
            End If
        End If

        If Directory.Exists(folderPath) = False Then
            ViewerState.IsSettingsLoaded = True
            Return ""
        End If

        OpenFileDialog.FileName = "画像"

        ' The first entry's pattern is built from LastFolder and the PicList and GifList
        ' extensions. The later entries list fixed extensions per format, and Webp is added only
        ' when IsProgramFilesFolderFound is True.
        OpenFileDialog.Filter = "イメージ|" + ViewerState.LastFolder + "*" + ViewerState.PicListExtension + ";*" + ViewerState.GifListExtension + ";|JPEG形式|*.jpg;*.jpeg;*.jpe;*.jfif;|PNG形式|*.png;|BMP形式|*.bmp;*.dib;|TIFF形式|*.tiff;*.tif;|GIF形式|*.gif;|PicList形式|*" + ViewerState.PicListExtension + ";|GifList形式|*" + ViewerState.GifListExtension
        If ViewerState.IsProgramFilesFolderFound = True Then
            OpenFileDialog.Filter = OpenFileDialog.Filter + ";|Webp形式|*.webp"
        End If

        OpenFileDialog.InitialDirectory = folderPath
        ' GridStep 120 and IsGridLocked stay set while the dialog is open. Cancel clears both, and
        ' GridStep is cleared right after a file is chosen.
        ViewerState.GridStep = 120
        DialogOpen = True
        If ViewerState.ClickCount = 0 Then
            ViewerState.ShowFirstPanel()
        Else

            Cursor.Position = ViewerState.LastCursorPosition
            UpdateScreenLayout()
            ViewerState.ShowSecondPanel()

            locationSum = ViewerState.CommandPanelInstanceTwo.Location.X + ViewerState.CommandPanelInstanceTwo.Location.Y + ViewerState.CommandPanelInstance.Location.X + ViewerState.CommandPanelInstance.Location.Y
        End If

        ViewerState.IsGridLocked = True
        If OpenFileDialog.ShowDialog() = DialogResult.Cancel Then
            ViewerState.IsGridLocked = False
            ViewerState.GridStep = 0
            Return ""
        End If
        ViewerState.GridStep = 0


        ' When IsStartupShown is set, a PicList or GifList file sets IsCommandRunning and jumps
        ' past the extension check, which also skips the size prompt below.
        If ViewerState.IsStartupShown Then


            If ViewerState.PicListExtension.ToLower = Path.GetExtension(OpenFileDialog.FileName).ToLower Then
                ViewerState.IsCommandRunning = True
                GoTo SkipExtensionCheck
            End If

            If ViewerState.GifListExtension.ToLower = Path.GetExtension(OpenFileDialog.FileName).ToLower Then
                ViewerState.IsCommandRunning = True
                GoTo SkipExtensionCheck
            End If

        End If

        checkedFile = OpenFileDialog.FileName
        ' Any other unsupported file shows a message, and End stops the whole process at once.
        If IsSupportedExtension(checkedFile) = False Then
            RefreshTimer.Enabled = True
            ViewerState.ShowMessage("この拡張子は画像として使えません")
            End
            Return ""
        End If


        selectedFile = OpenFileDialog.FileName
        parentFolder = Path.GetDirectoryName(selectedFile)
        folderName = Path.GetFileName(parentFolder)
        ' A file directly inside Viewer保存\落書き jumps straight to LoadAndFinish, skipping the viewer
        ' window and the size prompt.
        If folderName = "落書き" Then
            parentFolder = Path.GetDirectoryName(parentFolder)
            folderName = Path.GetFileName(parentFolder)
            If folderName = "Viewer保存" Then
                GoTo LoadAndFinish
            End If
        End If


SkipExtensionCheck:
        ViewerState.GridStep = 0
        ViewerState.IsGridLocked = False

        ' In 最大化禁止 mode the viewer window is not shown and no size check runs.
        If windowMode = "最大化禁止" Then

        Else
            ViewerState.ViewerWindowInstance.Show()

            If ViewerState.IsCommandRunning = False Then

                ViewerState.GridStep = 30
                isLarge = False
                Try
                    ' The image is loaded only to read its size. If loading fails, 10 × 10 is
                    ' used, so the prompt is skipped unless the thresholds are that small.
                    loadedImage = ViewerState.LoadBitmap(OpenFileDialog.FileName)
                    imageWidth = loadedImage.Width
                    imageHeight = loadedImage.Height
                    loadedImage.Dispose()
                Catch ex As Exception
                    imageWidth = 10
                    imageHeight = 10
                End Try

                ' An image counts as large when its width is at or above FilterMode or its height
                ' is above FilterLevel; a start from the tray always cancels this.
                If imageWidth >= ViewerState.FilterMode Or imageHeight > ViewerState.FilterLevel Then
                    isLarge = True
                End If

                If ViewerState.IsStartupFromTray Then
                    isLarge = False
                End If

                If isLarge Then
                    If isLarge Then
                        ' Yes sets ResetLayout and IsEditable, and No clears IsEditable. GridStep
                        ' is cleared either way.
                        If ViewerState.ShowMessage("画像サイズが大きいですが　画面全体に元型サイズで表示しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                            ResetLayout = True
                            ViewerState.IsEditable = True
                        Else
                            ViewerState.IsEditable = False
                        End If

                        ViewerState.GridStep = 0
                    End If

                End If

            End If
        End If
LoadAndFinish:

        ' Every path that reaches this label runs LoadSettings and marks the settings dirty,
        ' whatever windowMode was.
        LoadSettings()

        ViewerState.IsSettingsDirty = True
        Return OpenFileDialog.FileName
    End Function

    ''' <summary>
    ''' Runs only when no file name is set yet. It reads the initial command file in the system
    ''' default encoding. If the content is one line whose first non-space character is "/", the
    ''' whole content becomes _currentFileName; a "/normal" option in any letter case cancels this.
    ''' </summary>
    Private Sub LoadSettings()
        Dim commandPath As String
        Dim content As String = ""

        If _currentFileName = "" Then


            commandPath = CStr(FindResourceFile(ViewerState.InitialCommandFileName, False))

            If File.Exists(commandPath) = True Then

                Dim slashPos As Integer

                Dim isCommand As Boolean
                Dim i As Integer
                Dim ch As String
                Dim j As Integer
                Dim lineChar As String
                Dim optionText As String

                content = File.ReadAllText(commandPath, System.Text.Encoding.Default)

                slashPos = 0
                isCommand = False

                ' Skips half-width and full-width spaces. The first other character ends the scan,
                ' and only a "/" records its position; for example, "  /Slide" gives slashPos 3.
                For i = 1 To Len(content)
                    ch = Mid(content, i, 1)
                    If ch = " " Or ch = "　" Then
                        Continue For
                    End If

                    If "/" = ch Then
                        slashPos = i
                        isCommand = True
                        i = Len(content)
                    Else
                        i = Len(content)
                    End If

                Next

                ' Any CR or LF anywhere cancels the command, so content spanning more than one
                ' line is never used.
                For j = 1 To Len(content)
                    lineChar = Mid(content, j, 1)
                    If lineChar = vbCr Then
                        isCommand = False
                        j = Len(content)
                    ElseIf lineChar = vbLf Then
                        isCommand = False
                        j = Len(content)
                    End If
                Next

                If slashPos Then
                    ' Ten dots pad the text so that Mid always yields 7 characters near the end.
                    ' "/NORMAL" becomes "/normal" and is rejected, while "  /Slide" gives
                    ' "/slide." and is kept.
                    optionText = content.ToLower + ".........."
                    optionText = Mid(optionText, slashPos, 7)

                    If optionText = "/normal" Then
                        isCommand = False
                    End If
                End If

                ' The content is stored as it is, leading spaces included.
                If isCommand = True Then
                    _currentFileName = content
                End If

            End If

        End If

    End Sub

End Class
