' Loads the selected list entry into the large image window, and handles two menu actions for the
' current entry. RequestImageRefresh lets only one load run at a time through IsBusy2 and calls
' LoadCurrentImage. For still images, LoadCurrentImage prepares a working copy and decodes it
' through LoadBitmapFile into AppState.ViewerBitmap. It then applies rotation and resolution
' correction and fills and shows BigImageWindow. DetectOsName runs once from the animated path;
' its result is kept in SearchText and can end the program or turn on AutoPlay, which later
' changes how rotated images are sized. The menu handlers open the current file in an external
' viewer, or copy it to the desktop after checking for a file with the same content.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works out a short Windows name from OSFullName the first time it is called. Later calls skip
    ''' all detection and return SearchText, which the first call sets to the result.
    ''' </summary>
    Public Function DetectOsName() As String
        ' The Static flag keeps its value across calls for the life of the form, so the detection,
        ' the message boxes and the exit below happen at most once.
        Static StaticFlagFour As Boolean = True
        If StaticFlagFour = False Then
            Return SearchText
        End If
        StaticFlagFour = False
        Dim ss As String
        ss = UserSettings.DisplayHelper.ComputerHost.Info.OSVersion
        Dim 左 As Integer
        左 = CInt(Mid(ss, 1, 1))
        Dim 右 As Integer
        右 = CInt(Mid(ss, 3, 1))
        Dim s1 As String
        s1 = "不明"
        If 左 = 5 Then
            s1 = "XP"
        End If
        If 左 = 6 And 右 = 0 Then
            s1 = "Vista"
        End If
        If 左 = 6 And 右 = 1 Then
            s1 = "Windows7"
        End If
        If 左 = 6 And 右 = 2 Then
            s1 = "Windows8"
        End If
        Dim 文字列 As String
        文字列 = ""
        Dim s4 As String
        s4 = UserSettings.DisplayHelper.ComputerHost.Info.OSFullName
        s1 = "不明"
        Dim 開始 As Integer
        開始 = -1
        Dim 終了 As Integer
        終了 = -1
        ' Finds the first "Windows" in the full name and leaves 開始 on its final "s". Setting i3 to
        ' 10000 ends the loop after the first match, and the bound of Len - 6 keeps the
        ' seven-character Mid inside the string.
        For i3 As Integer = 1 To Len(s4) - 6
            Dim ss2 As String
            ss2 = Mid(s4, i3, 1)
            If ss2 = "W" Then
                ss2 = Mid(s4, i3, 7)
                If ss2 = "Windows" Then
                    開始 = i3 + 6
                    i3 = 10000
                End If
            End If
        Next
        If 開始 <> -1 Then
            Dim bコマ As Boolean = False
            ' Picks out the word after "Windows". A space right after the "s" moves the start past
            ' it; otherwise the word starts directly after the "s". The end is the character
            ' before the next space. For "Microsoft Windows 10 Pro" the start becomes 19 and the
            ' end 20, giving "10". If no space follows the word, 終了 stays -1 and the result stays
            ' "不明".
            For i3 As Integer = 開始 To Len(s4)
                Dim ss2 As String
                ss2 = Mid(s4, i3, 1)
                If bコマ = False Then
                    If ss2 = " " Then
                        bコマ = True
                        開始 = i3 + 1
                    Else
                        Dim ss3 As String
                        ss3 = Mid(s4, i3 - 1, 1)
                        If ss3 = "s" Then
                            bコマ = True
                            開始 = i3 + 1 - 1
                        End If
                    End If
                Else
                    If 終了 = -1 Then
                        If ss2 = " " Then
                            終了 = i3 - 1
                            i3 = 10000
                        End If
                    End If
                End If
            Next
            If 開始 <> -1 And 終了 <> -1 Then
                文字列 = Mid(s4, 開始, 終了 - 開始 + 1) + "  "
                Dim ss3 As String
                ss3 = Mid(s4, 開始, 1)
                If (Len(文字列) >= 5) And (ss3 <> "8") And (ss3 <> "1") Then
                    If Mid(文字列, 1, 5).ToLower = "vista" Then
                        文字列 = "Vista"
                    ElseIf Mid(文字列, 1, 2).ToLower = "98" Then
                        文字列 = "Windows98"
                    ElseIf Mid(文字列, 1, 2).ToLower = "95" Then
                        文字列 = "Windows95"
                    ElseIf Mid(文字列, 1, 4).ToLower = "2000" Then
                        文字列 = "Windows2000"
                    ElseIf Mid(文字列, 1, 2).ToLower = "me" Then
                        文字列 = "WindowsMe"
                    Else
                        文字列 = "不明"
                    End If
                ElseIf Len(文字列) >= 3 Then
                    ' Continuing the example, "10  " starts with "1", so it skips the first group
                    ' and matches here as "Windows10". "8.1" is tested before "8" so that it is
                    ' not taken as "Windows8.0".
                    If Mid(文字列, 1, 2).ToLower = "xp" Then
                        文字列 = "XP"
                    ElseIf Mid(文字列, 1, 2).ToLower = "11" Then
                        文字列 = "Windows11"
                    ElseIf Mid(文字列, 1, 2).ToLower = "10" Then
                        文字列 = "Windows10"
                    ElseIf Mid(文字列, 1, 3).ToLower = "8.1" Then
                        文字列 = "Windows8.1"
                    ElseIf Mid(文字列, 1, 1).ToLower = "8" Then
                        文字列 = "Windows8.0"
                    ElseIf Mid(文字列, 1, 1).ToLower = "7" Then
                        文字列 = "Windows7"
                    Else
                        文字列 = "不明"
                    End If
                End If
                s1 = 文字列
            End If
        End If
        ' The result is stored in SearchText, which is what every later call returns.
        SearchText = s1
        ' On XP the user is told the program does not run there, and ExitApplication is called.
        If s1 = "XP" Then '' XPは消しました 5.5.7からXPは消します
            DeleteButton.Enabled = True
            AppState.StatusText = "このソフトはＸＰでは動きません"
            MsgBox(AppState.StatusText)
            ExitApplication()
        End If
        If s1 = "Vista" Then
            Dim bTopMost As Boolean
            Dim ソフトに被せるメッセージ As String
            Dim i As Integer
            i = 0
            Me.Focus()
            Me.Refresh()
            Application.DoEvents()
            ソフトに被せるメッセージ = "Windows VistaではGifアニメを表示させようとすると" & vbCrLf & "Errorを吐いて動作停止する画像が少なからず存在します" & vbCrLf & "ご了承ください"
            ' TopMost of the big window is turned off while the message box is up, so the box is
            ' not hidden behind it. It is then restored to its previous value.
            bTopMost = AppState.BigImageWindow.TopMost
            AppState.BigImageWindow.TopMost = False
            AppState.BigImageWindow.Refresh()
            AppState.DotWindow.Focus()
            MsgBox(ソフトに被せるメッセージ)
            AppState.BigImageWindow.TopMost = bTopMost
            AppState.BigImageWindow.Refresh()
        End If
        ' AutoPlay is turned on only for Vista and Windows7; other names leave it unchanged.
        ' LoadCurrentImage reads it to decide whether to swap width and height for 90 and 270
        ' degree rotations.
        If s1 = "Vista" Then
            AppState.AutoPlay = True
        ElseIf s1 = "Windows7" Then
            AppState.AutoPlay = True
        End If
        Return s1
    End Function


    ''' <summary>
    ''' The Static flag drops any call made while an earlier call has not yet returned.
    ''' </summary>
    Public Sub RequestImageRefresh()
        Static StaticVisible As Boolean = False
        If StaticVisible = True Then Exit Sub
        StaticVisible = True
        ' Waits in 10 ms steps on the calling thread until no other load holds IsBusy2 and the big
        ' window has finished loading. The window does not respond during the wait. OnWindowReady
        ' clears IsBusy2 before calling here when the window has not been shown yet.
        While IsBusy2 = True Or AppState.BigImageWindow._isLoading = True
            System.Threading.Thread.Sleep(10)
        End While
        ' IsBusy2 is held only around LoadCurrentImage, so other code that checks it waits for the
        ' load to finish.
        IsBusy2 = True
        LoadCurrentImage()
        AppState.BigImageWindow.BringToFront()
        IsBusy2 = False
        StaticVisible = False
    End Sub

    ''' <summary>
    ''' Rebuilds the big window for the entry at _currentIndex. It returns early while ContentPanel
    ''' sits above -20, while VerticalLabel is disabled, when the index is 0, or when there are no
    ''' entries.
    ''' </summary>
    Private Sub LoadCurrentImage()
        If ContentPanel.Top > -20 Then Exit Sub
        If VerticalLabel.Enabled = False Then Exit Sub
        If _currentIndex = 0 Then Exit Sub
        If AppState.EntryCount <= 0 Then Exit Sub
        Dim sFileName As String
        sFileName = AppState.Entries(_currentIndex).FileName
        Dim ss As String
        ss = IO.Path.GetExtension(sFileName)
        ss = ss.ToLower
        Dim b As Boolean
        b = AppState.Entries(_currentIndex).IsAnimated
        ' For animated entries the file is loaded straight from its own path. All other entries are
        ' loaded from a fixed working copy under ApplicationData.
        If b = True Then
            ' Through DetectOsName's Static flag, OS detection runs only on the first animated
            ' entry. On XP it ends the program before the load continues.
            DetectOsName()
        End If
        ' The three Static names keep the current file and the two files loaded before it across
        ' calls.
        Static StaticNameA As String = ""
        Static StaticNameB As String = ""
        Static StaticNameC As String = ""
        StaticNameC = sFileName
        Dim ファイルのある場所 As String
        Dim ファイル名と場所 As String
        ファイルのある場所 = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ファイルのある場所 = ファイルのある場所 + "\Galrero\DragDrop"
        If IO.Directory.Exists(ファイルのある場所) = False Then
            IO.Directory.CreateDirectory(ファイルのある場所)
        End If
        ファイル名と場所 = ファイルのある場所 + "\Read画像123.gif"
        ' For still images the animation timer is stopped and the old working copy and bitmaps are
        ' released. The source is then copied to the fixed working path, so every still image is
        ' decoded from the same file name.
        If AppState.Entries(_currentIndex).IsAnimated = False Then
            AppState.BigImageWindow.BigTimer.Enabled = False
            ' The previous working copy is released before it is deleted and overwritten. The
            ' picture box gets a clone of UnreadableBitmap, so it no longer holds the old image.
            If IO.File.Exists(ファイル名と場所) = True Then
                Try
                    _frameDimension = New Imaging.FrameDimension(ImageResources.ResourceAccessor.UntitledImage.FrameDimensionsList(0))
                    CurrentImage2.Dispose()
                Catch ex As Exception
                End Try
                AppState.ViewerBitmap.Dispose()
                Try
                    ' This first delete can fail while the file is still held. It is tried again
                    ' after the picture box image has been swapped.
                    IO.File.Delete(ファイル名と場所)
                Catch ex As Exception

                End Try
                Try
                    AppState.BigImageWindow.BigPictureBox.Image = CType(AppState.UnreadableBitmap.Clone, Image)
                Catch ex As Exception
                    ' If UnreadableBitmap cannot be cloned, a blank 16x16 bitmap is shown instead.
                    AppState.BigImageWindow.BigPictureBox.Image = New Bitmap(16, 16)
                    Dim i As Integer
                    i = 0
                End Try
                Try
                    File.Delete(ファイル名と場所)
                Catch ex As Exception

                End Try
            End If
            Dim 追加文字列 As String
            追加文字列 = StaticNameC & vbCrLf & StaticNameB & vbCrLf & StaticNameA
            ' A missing source file leaves ViewerBitmap as a clone of UnreadableBitmap and jumps
            ' past loading and rotation straight to the display step.
            If IO.File.Exists(sFileName) = True Then
                Try
                    FileCopy(sFileName, ファイル名と場所)
                Catch ex As Exception

                End Try
            Else
                AppState.ViewerBitmap = CType(AppState.UnreadableBitmap.Clone, System.Drawing.Bitmap)
                GoTo skp
            End If
            AppState.ViewerBitmap.Dispose()
        End If
        If AppState.Entries(_currentIndex).IsAnimated = True Then
            IsExcluded = False
            LoadImage(AppState.Entries(_currentIndex).FileName)
        Else
            AppState.IsAnimated = False
            ' WebP files are marked excluded and their original path is kept in ExcludedText.
            ' LoadBitmapFile then decodes them with AppState.LoadImage instead of Bitmap.FromFile.
            If ss.ToLower = ".webp" Then
                IsExcluded = True
                ExcludedText = sFileName
            Else
                IsExcluded = False
            End If
            LoadBitmapFile(ファイル名と場所)
        End If
        If AppState.Entries(_currentIndex).IsAnimated = True Then
        Else
            Dim bx, by As Integer
            Dim 角度 As Integer
            ' The rotation angle comes from the working copy's metadata; any read error counts as
            ' 0, meaning no rotation.
            Try
                角度 = AppState.Metadata.ReadAngle(ファイル名と場所)
            Catch ex As Exception
                角度 = 0
            End Try
            bx = AppState.Metadata.HorizontalResolution
            by = AppState.Metadata.VerticalResolution
            ' When horizontal and vertical resolution differ, the image is rotated and then
            ' rescaled by the resolution ratio. Example: 400x300 pixels at resolutions 200 and 100
            ' gives 200*400 > 100*300, so the width becomes 400*100/200 = 200 and the height stays
            ' 300.
            If bx <> by Then
                If (角度 <> 0) Then
                    AppState.TrayWindow.RotateBitmap(AppState.ViewerBitmap, CStr(角度))
                End If
                Dim ww, www As Integer
                Dim hh, hhh As Integer
                ww = AppState.ViewerBitmap.Width
                www = AppState.ViewerBitmap.Height
                hh = ww
                hhh = www
                ' Otherwise the width stays and the height is scaled by bx/by. For example,
                ' 100x400 at 100 and 200 gives 100*100 < 200*400, so the height becomes
                ' 400*100/200 = 200.
                If bx * hh > by * hhh Then
                    ww = CInt((hh * by) / bx)
                    www = hhh
                Else
                    ww = hh
                    www = CInt((hhh * bx) / by)
                End If
                ' With AutoPlay on, the computed width and height are swapped for a 90 or 270
                ' degree angle.
                If AppState.AutoPlay = True And (角度 = 90 Or 角度 = 270) Then
                    Dim i3 As Integer
                    i3 = ww
                    ww = www
                    www = i3
                End If
                Dim bitER As New Bitmap(ww, www)
                Dim grphER As Graphics = Graphics.FromImage(bitER)
                grphER.DrawImage(AppState.ViewerBitmap, 0, 0, ww, www)
                AppState.ViewerBitmap.Dispose()
                ' The result is redrawn into a fresh bitmap of the same size, so ViewerBitmap
                ' never shares an object with bitER.
                AppState.ViewerBitmap = New Bitmap(bitER.Width, bitER.Height)
                grphER = Graphics.FromImage(AppState.ViewerBitmap)
                grphER.DrawImage(bitER, 0, 0, bitER.Width, bitER.Height)
                bitER.Dispose()
            End If
            ' With equal resolutions only the rotation is applied, with no resize.
            If bx = by Then
                If (角度 <> 0) Then
                    AppState.TrayWindow.RotateBitmap(AppState.ViewerBitmap, CStr(角度))
                End If
            End If
        End If
skp:
        ' Still images are put into the picture box here. For animated ones only the refresh timer
        ' interval and FrameDelay are set, and StartAnimation further down begins playback.
        If AppState.IsAnimated = False Then
            Try
                AppState.BigImageWindow.BigPictureBox.Image = AppState.ViewerBitmap
            Catch ex As Exception
                Dim i As Integer
                i = 0
                AppState.BigImageWindow.BigPictureBox.Image = CType((New Bitmap(10, 10)).Clone, Image)
            End Try
        Else
            RefreshTimer.Interval = 30
            FrameDelay = 1
        End If
        ' The names shift after the load, so on the next call StaticNameB holds this file and
        ' StaticNameA the one before it.
        StaticNameA = StaticNameB
        StaticNameB = sFileName
        AppState.BigImageWindow.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        AppState.BigImageWindow.Text = "画像" + CStr(_currentIndex) + "番 : " + AppState.Entries(_currentIndex).Name
        AppState.BigImageWindow.BaseText = "画像" + CStr(_currentIndex) + "番 : " + AppState.Entries(_currentIndex).Name
        ' For still images the size is read after rotation and resizing, so it is the size of the
        ' bitmap actually shown.
        AppState.BigImageWindow.OriginalWidth = AppState.ViewerBitmap.Width
        AppState.BigImageWindow.OriginalHeight = AppState.ViewerBitmap.Height
        AppState.BigImageWindow.CreatedAt = CStr(AppState.Entries(_currentIndex).CreatedAt)
        AppState.BigImageWindow.ModifiedAt = CStr(AppState.Entries(_currentIndex).ModifiedAt)
        ' The entry's Rating is used as an index into RatingLabels, so it must lie within that
        ' array.
        AppState.BigImageWindow.Rating = CStr(AppState.RatingLabels(AppState.Entries(_currentIndex).Rating))
        AppState.BigImageWindow.FileSize = AppState.Entries(_currentIndex).FileSize
        AppState.BigImageWindow.FileSizeLabel = AppState.Entries(_currentIndex).FileSizeText
        AppState.BigImageWindow.FolderName = IO.Path.GetDirectoryName(AppState.Entries(_currentIndex).FileName)
        If AppState.IsAnimated = True Then StartAnimation(AppState.Entries(_currentIndex).FileName)
        If IsEnabled = False Then '縮小再拡大で描画が乱れる場合があるので
            If AppState.IsLoading = True Then
                If IsCompactLayout = True Then
                    ' While loading in the compact layout, the window is forced to normal state.
                    ' In the other layout a maximized window is first restored and moved to
                    ' WindowWidth, WindowHeight before it is maximized again.
                    AppState.BigImageWindow.WindowState = FormWindowState.Normal
                Else
                    If AppState.BigImageWindow.WindowState = FormWindowState.Maximized Then
                        AppState.BigImageWindow.WindowState = FormWindowState.Normal
                        AppState.BigImageWindow.Location = New Point(AppState.WindowWidth, AppState.WindowHeight)
                    End If
                    AppState.BigImageWindow.WindowState = FormWindowState.Maximized
                End If
            Else
                If IsCompactLayout = True Then
                Else
                    ' When not loading, a window in the non-compact layout is only moved to
                    ' ItemWidth, ItemHeight, and its state is left as it is.
                    AppState.BigImageWindow.Location = New Point(AppState.ItemWidth, AppState.ItemHeight)
                End If
            End If
        End If
        If IsCompactLayout = True Then
            ' In the compact layout the window is fitted to the image after its state has been
            ' set.
            AppState.BigImageWindow.FitWindowToImage()
        End If
        ' Shown is set before Show, so OnWindowReady stops treating the window as not yet shown.
        AppState.BigImageWindow.Shown = True
        AppState.BigImageWindow.Show()
        AppState.BigImageWindow.FadeIn()
    End Sub

    ''' <summary>
    ''' The decoded image is copied into a new bitmap and then disposed. This frees the file opened
    ''' by Bitmap.FromFile, so the working copy can be deleted on the next load. On any failure a
    ''' clone of UnreadableBitmap is used.
    ''' </summary>
    Private Sub LoadBitmapFile(ByVal sFileName As String)
        ' With AppState.IsEnabled off, the image is copied at its own size, and an excluded file
        ' is read from the path passed in, which is the working copy.
        If AppState.IsEnabled = False Then
            Dim bit As New Bitmap(10, 10)
            Try
                If IsExcluded = True Then
                    bit = AppState.LoadImage(sFileName)
                Else
                    bit = CType(Bitmap.FromFile(sFileName), Bitmap)
                End If
                AppState.ViewerBitmap = New Bitmap(bit.Width, bit.Height)
                Dim grphgraph As Graphics = Graphics.FromImage(AppState.ViewerBitmap)
                grphgraph.DrawImage(bit, 0, 0, bit.Width, bit.Height)
                bit.Dispose()
            Catch ex As Exception
                bit.Dispose()
                AppState.ViewerBitmap = CType(AppState.UnreadableBitmap.Clone, System.Drawing.Bitmap)
            End Try
        Else
            ' With it on, an excluded file is read from ExcludedText, the original path, and small
            ' images are enlarged afterwards.
            Try
                Dim bit2 As New Bitmap(10, 10)
                Try
                    If IsExcluded = True Then
                        bit2 = AppState.LoadImage(ExcludedText)
                    Else
                        bit2 = CType(Bitmap.FromFile(sFileName), Bitmap)
                    End If
                    AppState.ViewerBitmap = New Bitmap(bit2.Width, bit2.Height)
                    Dim grphgraph2 As Graphics = Graphics.FromImage(AppState.ViewerBitmap)
                    grphgraph2.DrawImage(bit2, 0, 0, bit2.Width, bit2.Height)
                    bit2.Dispose()
                Catch ex As Exception
                    bit2.Dispose()
                    AppState.ViewerBitmap = CType(AppState.UnreadableBitmap.Clone, System.Drawing.Bitmap)
                    ' A load failure returns here, so the UnreadableBitmap clone is never
                    ' enlarged.
                    Return
                End Try
                ' Images under 96 pixels on either side are scaled up with nearest-neighbour
                ' sampling. The side used as the base becomes 96 and the aspect ratio is kept:
                ' 20x40 becomes 96x192, and 50x30 becomes 160x96.
                If AppState.ViewerBitmap.Width < 96 Or AppState.ViewerBitmap.Height < 96 Then
                    Dim bitER As New Bitmap(AppState.ViewerBitmap.Width, AppState.ViewerBitmap.Height)
                    Dim grphER As Graphics = Graphics.FromImage(bitER)
                    grphER.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                    grphER.DrawImage(AppState.ViewerBitmap, 0, 0, AppState.ViewerBitmap.Width, AppState.ViewerBitmap.Height)
                    Dim ww, hh As Integer
                    ww = AppState.ViewerBitmap.Width
                    hh = AppState.ViewerBitmap.Height
                    Dim bEr As Boolean
                    bEr = False
                    If AppState.ViewerBitmap.Width < 96 Or AppState.ViewerBitmap.Height < 96 Then
                        ' When the width is not the smaller side, the height is the base, so a
                        ' 200x50 image becomes 384x96.
                        If AppState.ViewerBitmap.Width < AppState.ViewerBitmap.Height Then
                            ww = CInt(AppState.ViewerBitmap.Width / AppState.ViewerBitmap.Width * 96)
                            hh = CInt(AppState.ViewerBitmap.Height / AppState.ViewerBitmap.Width * 96)
                        Else
                            ww = CInt(AppState.ViewerBitmap.Width / AppState.ViewerBitmap.Height * 96)
                            hh = CInt(AppState.ViewerBitmap.Height / AppState.ViewerBitmap.Height * 96)
                        End If
                        bEr = True
                    End If
                    ' The original pixels are already held in bitER, so ViewerBitmap can be
                    ' disposed before the enlarged copy is drawn from bitER.
                    AppState.ViewerBitmap.Dispose()
                    Dim bitER2 As New Bitmap(ww, hh)
                    grphER = Graphics.FromImage(bitER2)
                    If bEr = True Then
                        grphER.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                        grphER.DrawImage(bitER, 0, 0, ww, hh)
                    End If
                    ' ViewerBitmap receives a clone, so disposing bitER2 right after does not
                    ' affect it.
                    AppState.ViewerBitmap = CType(bitER2.Clone, Bitmap)
                    bitER.Dispose()
                    bitER2.Dispose()
                End If
            Catch ex As Exception
                AppState.ViewerBitmap = CType(AppState.UnreadableBitmap.Clone, System.Drawing.Bitmap)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs when the big window becomes ready. If the window has not been shown yet, it sets a
    ''' 10x10 placeholder, makes the window almost fully transparent and clears IsBusy2, so the wait
    ''' in RequestImageRefresh cannot hang on a leftover flag. It then loads the current entry.
    ''' </summary>
    Private Sub OnWindowReady(ByVal sender As Object, ByVal e As EventArgs)
        If AppState.BigImageWindow.Shown = False Then
            AppState.BigImageWindow.BigPictureBox.Image = New Bitmap(10, 10)
            AppState.BigImageWindow.Opacity = 0.001
            IsBusy2 = False
        End If
        RequestImageRefresh()
    End Sub

    Private Sub OpenInViewer(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewInViewerMenuItem.Click
        ' AllPictureBox stays disabled during the launch and the 4-second pause, so repeated clicks cannot
        ' start more viewers.
        AllPictureBox.Enabled = False
        ' If no viewer executable is found, the file is opened with whatever program the shell
        ' associates with it.
        Dim s, 実行ファイル As String
        s = AppState.Entries(_currentIndex).FileName
        If IO.File.Exists(s) = True Then
            実行ファイル = Application.StartupPath + "\半透明Viewer2.exe"
            If IO.File.Exists(実行ファイル) = False Then
                実行ファイル = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\Galrero\半透明Viewer2.exe"
                If IO.File.Exists(実行ファイル) = False Then
                    実行ファイル = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + " (86)\Galrero\半透明Viewer2.exe"
                    If IO.File.Exists(実行ファイル) = False Then
                        実行ファイル = "C:\Program Files(86)\Galrero\半透明Viewer2.exe"
                        If IO.File.Exists(実行ファイル) = False Then
                            実行ファイル = "C:\Program Files(x86)" + "\Galrero\半透明Viewer2.exe"
                            If IO.File.Exists(実行ファイル) = False Then
                                実行ファイル = "C:\Program Files (x86)" + "\Galrero\半透明Viewer2.exe"
                                If IO.File.Exists(実行ファイル) = False Then
                                    実行ファイル = ""
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            If 実行ファイル = "" Then
                Process.Start(s)
            Else
                ' The path is wrapped in double quotes, so a file name with spaces arrives as one
                ' argument.
                Process.Start(実行ファイル, """" & s & """")
            End If
            ' The sleep runs on the UI thread, so the form does not respond during the pause.
            System.Threading.Thread.Sleep(4000)
        End If
        AllPictureBox.Enabled = True
    End Sub


    ''' <summary>
    ''' Copies the current file to the desktop unless a file with the same content is already there.
    ''' </summary>
    Private Sub CopyImageToDesktop(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyImageToDesktopMenuItem.Click
        Dim s, sCopy, sOjad As String
        Dim so As String
        Dim sDesktop, kc As String
        Dim iSize As Integer
        Dim i As Integer
        Dim sKey As String = Nothing
        Dim sWork As String = Nothing
        s = AppState.Entries(_currentIndex).FileName
        kc = IO.Path.GetFileNameWithoutExtension(s)
        sOjad = System.IO.Path.GetExtension(s)
        sDesktop = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        sCopy = ""
        i = 1
        iSize = FileLen(s)
        ' The size text uses "#,#", so 1234567 bytes shows as "1,234,567".
        so = "ファイルサイズ " & Format(iSize, "#,#") & " Bytes"
        AppState.IsFullScreen = False
        Dim 画像理解辞書 As New FileFingerprint
        Dim sOjadと場所 As String
        Dim sModoru As String
        sModoru = ""
        ' The source signature is computed once. sKey is handed to this first call and then passed
        ' as the key for every desktop file that is compared with the source.
        sOjadと場所 = 画像理解辞書.ComputeSignature(s, "", sKey)
        ' Only desktop files with exactly the same length get a signature. A match reports both
        ' paths and stops without copying.
        For Each st As String In System.IO.Directory.GetFiles(sDesktop)
            sOjad = CStr(FileLen(st))
            If iSize = CDbl(sOjad) Then
                sModoru = 画像理解辞書.ComputeSignature(st, sKey, sWork)
                If sOjadと場所 = sModoru Then
                    MsgBox("コピー元" + vbCrLf + s + vbCrLf + "コピー先" + vbCrLf + st + vbCrLf + so + vbCrLf + "ファイル内容の同じファイルがすでに存在します")
                    画像理解辞書.Close()
                    Exit Sub
                End If
            End If
        Next
' Looks for a free name: the plain name first, then name(2), name(3) and so on, since i starts at
' 1. A taken name whose content matches the source also stops the copy.
hantei:
        sOjad = sDesktop + "\" + kc + sCopy + (IO.Path.GetExtension(s))
        If IO.File.Exists(sOjad) = True Then
            sModoru = 画像理解辞書.ComputeSignature(sOjad, sKey, sWork)
            If sOjadと場所 = sModoru Then
                MsgBox("コピー元" + vbCrLf + s + vbCrLf + "コピー先" + vbCrLf + sOjad + vbCrLf + so + vbCrLf + "ファイル内容の同じファイルがすでに存在します")
                画像理解辞書.Close()
                Exit Sub
            Else
                i = i + 1
                sCopy = "(" + CStr(i) + ")"
            End If
        Else
            GoTo skp
        End If
        GoTo hantei
skp:
        画像理解辞書.Close()
        If MsgBox(s + vbCrLf + so + vbCrLf + "この画像をデスクトップにコピーしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        FileCopy(s, sOjad)
        ' After the copy, CopyFileTimestamps is called with the same source and target paths
        ' before the result is reported.
        CopyFileTimestamps(s, sOjad)
        MsgBox(sOjad + vbCrLf + "にコピーしました")
    End Sub

End Class
