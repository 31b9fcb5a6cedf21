' Menu, mouse and text handlers of the curve editor form that tie the editing canvas to the Host
' preview form, to a LoadSaveForm dialog and to an external viewer program. An image the user
' picks is loaded into AppState, whose StopIcon, ResetIcon and size fields feed the Host preview
' and the viewer launch. The timing-copy handlers rebuild one of ScaleKeys, RotateKeys or
' AlphaKeys from another. Each then calls RefreshData and repaints the canvas and the matching
' Host picture box. Launching the viewer writes the current data through PrepareTrailFile, runs
' the executable found beside the application, and blocks until it exits. The search box holds the
' viewer option string, split into a TrajectoryFolder prefix chosen by hovering menu items and an
' editable ShapeFolder tail.
Imports System.IO

Partial Public Class CurveEditorForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills one RotateKeys entry from loosely typed values. Each value goes through CInt, so 2.5
    ''' becomes 2 and 3.5 becomes 4 (round half to even), and a non-numeric value throws. The index
    ''' must lie within the current array.
    ''' </summary>
    Private Sub SetRotateKey(ByVal index As Object, ByVal keyEnd As Object, ByVal x As Object, ByVal y As Object)
        With MotionData.RotateKeys(CInt(index))
            .KeyEnd = CInt(keyEnd)
            .ValueX = CInt(x)
            .ValueY = CInt(y)
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as SetRotateKey for AlphaKeys, writing Step where the rotation key gets KeyEnd.
    ''' </summary>
    Private Sub SetAlphaKey(ByVal index As Object, ByVal stepValue As Object, ByVal x As Object, ByVal y As Object)
        With MotionData.AlphaKeys(CInt(index))
            .Step = CInt(stepValue)
            .ValueX = CInt(x)
            .ValueY = CInt(y)
        End With
    End Sub

    ''' <summary>
    ''' x and y mark where the text is drawn, and the halo reaches two pixels beyond them on every
    ''' side, so text placed against an edge loses part of its outline.
    ''' </summary>
    Private Sub DrawOutlinedText(ByRef gr As Graphics, ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal x As Integer, ByVal y As Integer)
        ' White copies are drawn 1 and 2 pixels out in four directions, and the given brush is drawn
        ' last so it sits on top of that halo.
        For offset As Integer = 1 To 2
            gr.DrawString(text, font, Brushes.White, x + offset, y + 0)
            gr.DrawString(text, font, Brushes.White, x - offset, y + 0)
            gr.DrawString(text, font, Brushes.White, x + 0, y + offset)
            gr.DrawString(text, font, Brushes.White, x + 0, y - offset)
        Next
        gr.DrawString(text, font, brush, x, y)
    End Sub

    ''' <summary>
    ''' Shows the Host preview even if it was hidden or minimized and brings it forward. Its four
    ''' picture boxes are then forced to repaint so they draw the current key data.
    ''' </summary>
    Private Sub ShowPreviewForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem122.Click
        Host.Show() : Host.WindowState = FormWindowState.Normal : Host.BringToFront()
        With Host
            .PositionPictureBox.Refresh()
            .ScalePictureBox.Refresh()
            .RotationPictureBox.Refresh() : .TransparencyPictureBox.Refresh()
        End With

    End Sub


    ''' <summary>
    ''' Sets ActiveGroup to 0 and turns on looping before calling the parameterless StartPlayback
    ''' overload. The tracker offsets and client size are written only after that call returns.
    ''' </summary>
    Public Sub StartPlayback(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem132.Click
        ActiveGroup = 0
        EnlargedView.Show() : IsLoop = True
        Call StartPlayback()
        With MotionData.Tracker
            ' These values are percentages scaled down: a ScreenWidth of 250 gives 2.5.
            .AwX = 0.0# : .AwY = 0.0# : .ClientSzX = AppState.ScreenWidth / 100.0# : .CliensSzY = AppState.ScreenHeight / 100.0#
        End With
    End Sub
    ''' <summary>
    ''' Opens the dialog in My Pictures with image filters. On Cancel the current image and LastPath
    ''' stay as they are; any other result sends the chosen file to LoadImageFile.
    ''' </summary>
    Public Sub BrowseImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem142.Click

        FileOpenDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        FileOpenDialog.Filter = "イメージ|*.png;*.jpg;*.jpeg;*.bmp;*.tif;*.tiff;*.gif;|JPEG形式|*.jpg;*.jpeg;|PNG形式|*.png;|BMP形式|*.bmp;|TIFF形式|*.tiff;*.tif;|GIF形式|*.gif"
        If FileOpenDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Call LoadImageFile(FileOpenDialog.FileName)


    End Sub
    ''' <summary>
    ''' Replaces AppState.StopIcon with the picture in the given file. Whether or not the load
    ''' succeeds, RotateIndex and AlphaIndex end up holding the width and height of whatever
    ''' StopIcon now is. ResetIcon also gets a clone, and the Host thumbnail and size label are
    ''' updated; a 640 by 480 file gives the label "640 × 480Pixel".
    ''' </summary>
    Private Sub LoadImageFile(ByVal 画像指定ファイル名 As String)
        Dim ex As Exception

        Try
            ' On any failure the image falls back to PositionIcon, and LastPath is cleared.
            Dim 読込画像 As Image = Bitmap.FromFile(画像指定ファイル名)
            ' The old image is disposed only after the new file has decoded. It is never disposed
            ' when it is the shared PositionIcon, because that object is also the fallback the
            ' Catch below puts back.
            If AppState.StopIcon IsNot Nothing AndAlso AppState.StopIcon IsNot AppState.PositionIcon Then
                AppState.StopIcon.Dispose()
            End If
            AppState.StopIcon = 読込画像


            ' LastPath is what LaunchViewerExe checks and passes to the viewer, so it is set only
            ' on a successful load.
            LastPath = 画像指定ファイル名

        Catch ex
            AppState.StopIcon = AppState.PositionIcon
            LastPath = ""


        End Try
        AppState.RotateIndex = AppState.StopIcon.Width
        AppState.AlphaIndex = AppState.StopIcon.Height
        ' Clones keep ResetIcon and the thumbnail apart from StopIcon, so disposing StopIcon on a
        ' later load leaves them intact.
        AppState.ResetIcon = AppState.StopIcon.Clone
        With Host
            .SmallImagePictureBox.Image = AppState.StopIcon.Clone
            .ImageSizeLabel.Text = AppState.RotateIndex & " × " & AppState.AlphaIndex & "Pixel"
        End With

    End Sub


    ''' <summary>
    ''' After a Yes answer, copies ValueX and ValueY of each rotation key into ScaleKeys, resizing
    ''' ScaleKeys to the same count.
    ''' </summary>
    Private Sub CopyRotationToZoomTiming(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem222.Click
        If MsgBox("拡大位置タイミング情報を回転項目からコピーしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Preserve keeps the existing ScaleKeys entries, so their KeyStart survives. Only entries
        ' whose KeyStart is 0, including slots added by growing the array, get the default of 50.
        ' With 3 scale keys and 5 rotation keys, indexes 3 and 4 are new and get 50.
        ReDim Preserve MotionData.ScaleKeys(MotionData.RotateKeys.Length - 1)
        For i = 0 To MotionData.RotateKeys.Length - 1
            With MotionData.ScaleKeys(i)
                .ValueX = MotionData.RotateKeys(i).ValueX
                .ValueY = MotionData.RotateKeys(i).ValueY
                If .KeyStart = 0 Then
                    .KeyStart = 50
                End If
            End With
        Next


        ' RefreshData runs before the repaints so the canvas and the Host box draw from the
        ' rebuilt keys.
        Call RefreshData()
        CanvasBox.Refresh()
        Host.ScalePictureBox.Refresh()

    End Sub

    Private Sub CopyTranslucentToZoomTiming(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem232.Click

        If MsgBox("拡大位置タイミング情報を半透明項目からコピーしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' This replaces ScaleKeys with a new array, so no earlier KeyStart is kept, and the zero
        ' check below supplies 50.
        MotionData.ScaleKeys = New MotionData.AnimationKeyframe(MotionData.AlphaKeys.Length - 1) {}
        For i = 0 To MotionData.AlphaKeys.Length - 1
            With MotionData.ScaleKeys(i)
                .ValueX = MotionData.AlphaKeys(i).ValueX
                .ValueY = MotionData.AlphaKeys(i).ValueY
                If .KeyStart = 0 Then
                    .KeyStart = 50
                End If
            End With
        Next

        Call RefreshData()
        CanvasBox.Refresh()
        Host.ScalePictureBox.Refresh()
    End Sub

    Private Sub CopyZoomToRotationTiming(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem252.Click

        If MsgBox("回転位置タイミング情報を拡大項目からコピーしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' ReDim without Preserve discards the old RotateKeys, so each entry holds only the copied
        ' X and Y. KeyEnd is not written here.
        ReDim MotionData.RotateKeys(MotionData.ScaleKeys.Length - 1)
        For i = 0 To MotionData.ScaleKeys.Length - 1
            With MotionData.RotateKeys(i)
                .ValueX = MotionData.ScaleKeys(i).ValueX
                .ValueY = MotionData.ScaleKeys(i).ValueY
            End With

        Next

        Call RefreshData()
        CanvasBox.Refresh()
        Host.RotationPictureBox.Refresh()

    End Sub


    Private Sub CopyTranslucentToRotationTiming(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem262.Click
        If MsgBox("回転位置タイミング情報を半透明項目からコピーしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Same rebuild as CopyZoomToRotationTiming, taking the count and X/Y values from
        ' AlphaKeys.
        ReDim MotionData.RotateKeys(MotionData.AlphaKeys.Length - 1)

        For i = 0 To MotionData.AlphaKeys.Length - 1
            With MotionData.RotateKeys(i)
                .ValueX = MotionData.AlphaKeys(i).ValueX
                .ValueY = MotionData.AlphaKeys(i).ValueY
            End With

        Next

        Call RefreshData()
        CanvasBox.Refresh()
        Host.RotationPictureBox.Refresh()
    End Sub


    Private Sub CopyZoomToTranslucentTiming(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem282.Click

        If MsgBox("半透明位置タイミング情報を拡大項目からコピーしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' AlphaKeys is rebuilt to the ScaleKeys count, and the check below turns a zero Step into
        ' 100.
        ReDim MotionData.AlphaKeys(MotionData.ScaleKeys.Length - 1)

        For i = 0 To MotionData.ScaleKeys.Length - 1
            With MotionData.AlphaKeys(i)
                .ValueX = MotionData.ScaleKeys(i).ValueX
                .ValueY = MotionData.ScaleKeys(i).ValueY
                If .Step = 0 Then
                    .Step = 100
                End If
            End With
        Next
        Call RefreshData()
        CanvasBox.Refresh()
        Host.TransparencyPictureBox.Refresh()

    End Sub

    Private Sub CopyRotationToTranslucentTiming(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem292.Click
        If MsgBox("半透明位置タイミング情報を回転項目からコピーしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Same as CopyZoomToTranslucentTiming, with RotateKeys as the source.
        ReDim MotionData.AlphaKeys(MotionData.RotateKeys.Length - 1)
        For i = 0 To MotionData.RotateKeys.Length - 1
            With MotionData.AlphaKeys(i)
                .ValueX = MotionData.RotateKeys(i).ValueX
                .ValueY = MotionData.RotateKeys(i).ValueY
                If .Step = 0 Then
                    .Step = 100
                End If
            End With
        Next
        Call RefreshData()
        CanvasBox.Refresh()
        Host.TransparencyPictureBox.Refresh()
    End Sub
    ''' <summary>
    ''' Shows a new, modeless RatioForm on each click; nothing here waits for it or reads a result
    ''' from it.
    ''' </summary>
    Private Sub OpenToolForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem302.Click


        Dim dlg As New RatioForm
        dlg.Show()
    End Sub

    ''' <summary>
    ''' Finds the viewer executable, makes sure an image is loaded, saves the current data and runs
    ''' the viewer with the image path and options. Host and the main menu stay disabled until the
    ''' viewer exits. The first argument is used only to pass on to BrowseImage.
    ''' </summary>
    Public Sub LaunchViewerExe(ByVal 何も使わない As System.Object, ByVal e As System.EventArgs) Handles MenuItem312.Click
        Dim 半透明Viewer取得不可能 As Boolean = False
        Dim Org半透明Viewer As String

        ' Only the last folder name of the startup path is kept; a path ending in "\bin\Debug"
        ' yields "Debug". This name decides below whether a shortcut may be used.
        Dim アプリ終端名 As String = System.Windows.Forms.Application.StartupPath
        アプリ終端名 = System.IO.Path.GetFileName(アプリ終端名)
        Org半透明Viewer = System.Windows.Forms.Application.StartupPath & "\半透明Viewer2.exe"

        Dim htmViewerファイルヌ As Integer
        ' Candidates are tried in order: 半透明Viewer2.exe, then 半透明Viewer2_.exe, both in the startup
        ' folder.
        If System.IO.File.Exists(Org半透明Viewer) = True Then
            htmViewerファイルヌ = 0
        Else
            Org半透明Viewer = System.Windows.Forms.Application.StartupPath & "\半透明Viewer2_.exe"
            If System.IO.File.Exists(Org半透明Viewer) = True Then
                htmViewerファイルヌ = 0
            Else
                Org半透明Viewer = System.Windows.Forms.Application.StartupPath & "\半透明Viewer2.exe - ショートカット.lnk"

                ' The shortcut is used only when the program runs from a folder named debug, in
                ' any letter case. Anywhere else, reaching this branch marks the viewer as
                ' missing.
                If System.IO.File.Exists(Org半透明Viewer) = True And アプリ終端名.ToLower = "debug" Then

                    Dim b1 As Boolean
                    Dim 対象s As String
                    Dim 左s As String
                    Dim shortcutfilename As String
                    shortcutfilename = Org半透明Viewer
                    Dim iconLocation As String = ""
                    ResolveShortcutTarget(shortcutfilename, Org半透明Viewer, iconLocation, b1)
                    If System.IO.File.Exists(Org半透明Viewer) = True Then
                        対象s = System.IO.Path.GetExtension(Org半透明Viewer).ToLower
                        左s = System.IO.Path.GetFileNameWithoutExtension(Org半透明Viewer).ToLower
                        左s = Mid(左s & "                 ", 1, 9)
                        If 対象s = ".exe" And 左s = "半透明viewer" Then
                            htmViewerファイルヌ = 0
                        Else
                            半透明Viewer取得不可能 = True
                        End If
                    Else
                        半透明Viewer取得不可能 = True
                    End If
                Else
                    半透明Viewer取得不可能 = True
                End If
            End If

        End If

        ' The image check runs before the missing-viewer message, so the user can be asked to pick
        ' an image even when no viewer will start. If the pick is cancelled or fails to load,
        ' LastPath is still not an existing file and the launch stops.
        If System.IO.File.Exists(LastPath) = False Then
            Call BrowseImage(何も使わない, e)
            If System.IO.File.Exists(LastPath) = False Then
                Exit Sub
            End If
            ' Both size fields must be zero or less to stop here; an image with a positive width
            ' or height goes on.
            If AppState.RotateIndex <= 0 And AppState.AlphaIndex <= 0 Then
                Exit Sub
            End If
        End If

        If 半透明Viewer取得不可能 = True Then
            MsgBox("半透明Viewer.exe が見つかりません")
            Exit Sub
        End If
        ' Writes the current data to the session work file before the viewer starts.
        Call PrepareTrailFile()
        ' Host and the menu stay disabled for the whole wait, because the Shell call below does
        ' not return until the viewer closes.
        Host.Enabled = False
        MainMenuStrip.Enabled = False

        ' The arguments look like this: with ImageDesktopRatio 30 and TimeRatio 120.7 the result is "
        ' /軌跡0/S30/軌跡時間比120". Int drops the fraction.
        Dim パスmsg As String = " /軌跡0/S" & DisplaySettings.ImageDesktopRatio & "/軌跡時間比" & Int(AppState.TimeRatio)
        If AppState.IsViewerLoop = True Then
            パスmsg = パスmsg & "/軌跡繰返"
        End If
        ' Through LaunchWithArguments, the search-box value replaces the whole option string
        ' instead of being appended. The ratio, time and loop options above are then dropped
        ' unless that text contains them.
        If IsFileLoaded = True Then
            パスmsg = " " & TrajectoryFolder & ShapeFolder
        End If

        Dim Kome As String = Chr(34)
        ' Both paths are wrapped in Chr(34) so spaces in them survive. Wait True with timeout -1
        ' blocks this thread until the viewer exits, which is why the timer start and re-enabling
        ' come after this call.
        Shell(Kome & Org半透明Viewer & Kome & " " & Kome & LastPath & Kome & パスmsg, AppWinStyle.MinimizedFocus, True, -1)
        RefreshTimer.Enabled = True
        DisplaySettings.IsPlaybackDone = True

        Host.Enabled = True
        MainMenuStrip.Enabled = True

    End Sub
    ''' <summary>
    ''' Runs the same three-step search as LaunchViewerExe and stores the result in FileName. When
    ''' nothing qualifies it shows the message and calls ExitApplication.
    ''' </summary>
    Public Sub FindViewerExecutable()
        Dim 半透明Viewer取得不可能 As Boolean = False
        Dim Org半透明Viewer As String
        Dim アプリ終端名 As String = System.Windows.Forms.Application.StartupPath
        アプリ終端名 = System.IO.Path.GetFileName(アプリ終端名)
        Org半透明Viewer = System.Windows.Forms.Application.StartupPath & "\半透明Viewer2.exe"
        Dim htmViewerファイルヌ As Integer
        If System.IO.File.Exists(Org半透明Viewer) = True Then
            htmViewerファイルヌ = 0
        Else
            Org半透明Viewer = System.Windows.Forms.Application.StartupPath & "\半透明Viewer2_.exe"
            If System.IO.File.Exists(Org半透明Viewer) = True Then
                htmViewerファイルヌ = 0
            Else
                Org半透明Viewer = System.Windows.Forms.Application.StartupPath & "\半透明Viewer2.exe - ショートカット.lnk"
                If System.IO.File.Exists(Org半透明Viewer) = True And アプリ終端名.ToLower = "debug" Then
                    Dim リンク先存在 As Boolean
                    Dim iconLocation As String
                    Dim shortcutfilename As String = Org半透明Viewer
                    iconLocation = ""
                    ResolveShortcutTarget(shortcutfilename, Org半透明Viewer, iconLocation, リンク先存在)
                    If System.IO.File.Exists(Org半透明Viewer) = True Then
                        Dim 対象s, 左s As String
                        対象s = System.IO.Path.GetExtension(Org半透明Viewer).ToLower
                        左s = System.IO.Path.GetFileNameWithoutExtension(Org半透明Viewer).ToLower
                        左s = Mid(左s & "                 ", 1, 9)
                        If 対象s = ".exe" And 左s = "半透明viewer" Then
                            Dim 確認済 As Integer = 0
                        Else
                            半透明Viewer取得不可能 = True
                        End If
                    Else
                        半透明Viewer取得不可能 = True
                    End If
                Else
                    半透明Viewer取得不可能 = True
                End If
            End If
        End If
        ' FileName takes the last candidate tried even on failure, such as the shortcut path or
        ' its resolved target.
        FileName = Org半透明Viewer
        If 半透明Viewer取得不可能 = True Then
            MsgBox("半透明Viewer.exe が見つかりません")
            Call ExitApplication()
        End If

    End Sub

    ''' <summary>
    ''' Sets IsViewerLoop just before launching, so the option string gains the loop switch. The
    ''' plain launch item clears the flag on its own MouseDown.
    ''' </summary>
    Private Sub LaunchWithTrail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem352.Click


        AppState.IsViewerLoop = True

        LaunchViewerExe(sender, e)
    End Sub
    ''' <summary>
    ''' Sets PosSaveFilePath to 軌跡作成中.dat in TranslucentSessionPath and then calls WriteSaveFile.
    ''' FindTrailFile looks for this same file first.
    ''' </summary>
    Private Sub PrepareTrailFile()

        AppState.PosSaveFilePath = AppState.TranslucentSessionPath + "\軌跡作成中.dat"
        WriteSaveFile()
    End Sub

    ''' <summary>
    ''' Reads a shortcut through the late-bound WScript.Shell COM object. It returns the target
    ''' path, whether that target exists as a file or as a folder, and the icon location without its
    ''' index. The shortcut's arguments go into the form's Arguments field, not a parameter.
    ''' </summary>
    Public Sub ResolveShortcutTarget(ByVal shortcutfilename As String, ByRef targetfilename As String, ByRef iconLocation As String, ByRef fileExists As Boolean)
        Dim ico As String
        Dim NamePos As Integer
        Dim ftell As Integer
        Dim wshShell = CreateObject("WScript.Shell")
        Dim shortcut = wshShell.createshortcut(shortcutfilename)
        Dim target As Object
        target = shortcut.targetpath
        targetfilename = target
        Arguments = shortcut.arguments
        fileExists = False
        If System.IO.File.Exists(targetfilename) Then
            fileExists = True
        ElseIf System.IO.Directory.Exists(targetfilename) Then
            fileExists = True
        End If
        iconLocation = shortcut.Iconlocation.ToString
        ico = shortcut.Iconlocation.ToString
        NamePos = Len(ico)
        ' Scans backward for the last comma, and setting ftell to 1 ends the loop after this pass.
        ' "app.exe,0" gives NamePos 7 and so "app.exe"; a location with no comma is kept whole.
        For ftell = Len(ico) To 1 Step -1
            If Mid(ico, ftell, 1) = "," Then
                NamePos = ftell - 1
                ftell = 1
            End If
        Next ftell
        ico = Mid(ico, 1, NamePos)
        iconLocation = ico
    End Sub


    ''' <summary>
    ''' Opens LoadSaveForm modally on its USB tab. After it closes, SelectedIndex resets to 0 and a
    ''' blank bitmap sized to CanvasBox replaces Canvas before the repaint.
    ''' </summary>
    Private Sub OpenUsbCopyDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsbCopyMenuItem.Click
        Dim dlg As New LoadSaveForm
        dlg.Text = "ＵＳＢコピー"
        dlg.MainTabControl.SelectedTab = dlg.UsbTab
        dlg.ShowDialog()
        dlg.Dispose()
        SelectedIndex = 0
        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        CanvasBox.Refresh()


    End Sub


    ''' <summary>
    ''' Same modal pattern on the file-edit tab. At guided-tour step 16 the order text box is
    ''' enabled.
    ''' </summary>
    Public Sub OpenFileOrderEditor(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem322.Click
        Dim dlg As New LoadSaveForm()
        If AppState.IsTourOn And AppState.TourStep = 16 Then
            dlg.OrderTextBox.Enabled = True
        End If
        dlg.Text = "ファイル順番編集"

        dlg.MainTabControl.SelectedTab = dlg.FileEditTab
        dlg.ShowDialog()
        dlg.Dispose()

        SelectedIndex = 0
        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        CanvasBox.Refresh()
    End Sub
    ''' <summary>
    ''' Opens LoadSaveForm with its edit tab, save panel and delete and save entries disabled. After
    ''' it closes, the tracker takes OffsetX, OffsetY, ScaleX and ScaleY, so those values must be
    ''' current by the time the dialog returns.
    ''' </summary>
    Public Sub OpenFileLoadDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        SelectedIndex = 0

        Dim dlg As New LoadSaveForm()
        dlg.CloseAfterOpen = True
        dlg.Text = "ファイル読み込み"

        dlg.FileEditTab.Visible = False
        dlg.FileEditTab.Enabled = False
        dlg.SavePanel.Enabled = False
        With dlg
            .DeleteMenuItem.Enabled = False
            .NewSaveMenuItem.Enabled = False
            .OverwriteMenuItem.Enabled = False
            .DeleteFileButton.Enabled = False
        End With
        dlg.ShowDialog()
        dlg.Dispose()

        With MotionData.Tracker
            .AwX = OffsetX : .AwY = OffsetY : .ClientSzX = ScaleX : .CliensSzY = ScaleY
        End With

        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        CanvasBox.Refresh()


    End Sub

    ''' <summary>
    ''' Opens LoadSaveForm for saving, with read, reset and delete controls disabled. At guided-tour
    ''' step 15 the new-save button is painted yellow. Unlike the other dialogs, nothing on this
    ''' form is reset afterward.
    ''' </summary>
    Public Sub OpenFileSaveDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem342.Click
        Dim dlg As New LoadSaveForm()
        dlg.NoFileSelected = True
        dlg.FileEditTab.Visible = False
        dlg.FileEditTab.Enabled = False
        dlg.ReadButton.Enabled = False
        dlg.ResetButton.Enabled = False
        dlg.DeleteFileButton.Enabled = False

        dlg.Text = "ファイル保存"
        If AppState.IsTourOn And AppState.TourStep = 15 Then
            dlg.NewSaveButton.BackColor = Color.Yellow
        End If

        With dlg
            .ReadMenuItem.Enabled = False
            .DeleteMenuItem.Enabled = False
            .DeleteFileButton.Enabled = False
        End With


        dlg.ShowDialog()
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Picks a startup image and loads it with IsFirstRun set. It takes the first file in My
    ''' Pictures\Viewer保存\Sample that decodes with a nonzero size, and failing that, the first such
    ''' file directly in My Pictures.
    ''' </summary>
    Private Sub FindSampleImage()
        Dim uSex As String = ""
        Dim bGet As Boolean = False
        Dim pClass_DATcsv_Path As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\Sample"
        ' The GoTo further down jumps back into this block for the second pass, and bGet tells the
        ' two passes apart.
        If System.IO.Directory.Exists(pClass_DATcsv_Path) = True Then
Bkyosei:
            Dim uFiles() As String = System.IO.Directory.GetFiles(pClass_DATcsv_Path)
            ' An empty folder jumps straight to the load with no file chosen.
            If uFiles.Length < 1 Then
                GoTo exit_funtion
            End If
            For Each uFile As String In uFiles
                ' A file that is not an image throws in FromFile; the Catch ignores it and the
                ' loop moves on.
                Try

                    Dim 読み込み用Bmp1 As System.Drawing.Bitmap
                    読み込み用Bmp1 = Bitmap.FromFile(uFile)

                    If 読み込み用Bmp1.Width >= 1 And 読み込み用Bmp1.Height >= 1 Then
                        uSex = uFile
                        読み込み用Bmp1.Dispose()

                        GoTo exit_funtion
                    End If

                Catch err As Exception
                    Dim Ac As Integer = 0

                End Try

            Next
            ' If the Sample pass finds nothing, control falls through to the second pass in My
            ' Pictures. If the second pass also finds nothing, the method ends without loading
            ' anything.
            If uSex = "" And bGet = False Then

            Else
                GoTo Break_Funtion
            End If
        End If

        ' Also reached directly when the Sample folder does not exist.
        bGet = True
        pClass_DATcsv_Path = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        GoTo Bkyosei
exit_funtion:
        IsFirstRun = True
        Call LoadImageFile(uSex)

Break_Funtion:

    End Sub
    ''' <summary>
    ''' Sets PosSaveFilePath to a trail data file, tried in this order: the session's 軌跡作成中.dat, a
    ''' file named #3三角.dat in TrailDataPath, any .dat in TrailDataPath, then any .dat in the 軌跡Data
    ''' folder beside the program. If none exists, the path is cleared.
    ''' </summary>
    Private Sub FindTrailFile()
        Dim ファイル名応急 As String = AppState.TranslucentSessionPath + "\軌跡作成中.dat"
        ' The empty Then branch keeps the session file name and drops through to Found.
        If System.IO.File.Exists(ファイル名応急) = True Then

        Else
            ファイル名応急 = AppState.TrailDataPath
            If System.IO.Directory.Exists(ファイル名応急) = True Then
                Dim ファイルネ1応急() As String
                ファイルネ1応急 = System.IO.Directory.GetFiles(ファイル名応急)
                For i = 0 To ファイルネ1応急.Length - 1
                    Dim 対象データファイル応急 As String = System.IO.Path.GetFileName(ファイルネ1応急(i))

                    If 対象データファイル応急 <> "" _
                AndAlso 対象データファイル応急.ToLower = "#3三角.dat" Then

                        ファイル名応急 = ファイルネ1応急(i)
                        GoTo Found

                    End If
                Next
                ' Directory.GetFiles promises no order, so which .dat wins when several exist is
                ' not fixed.
                For i = 0 To ファイルネ1応急.Length - 1
                    Dim ファイル種応急 As String = System.IO.Path.GetExtension(ファイルネ1応急(i))

                    If ファイル種応急 <> "" _
                AndAlso ファイル種応急.ToLower = ".dat" Then

                        ファイル名応急 = ファイルネ1応急(i)
                        GoTo Found

                    End If
                Next

            End If
            ファイル名応急 = System.Windows.Forms.Application.StartupPath & "\軌跡Data"
            If System.IO.Directory.Exists(ファイル名応急) = True Then
                Dim ファイルネ1応急() As String

                ファイルネ1応急 = System.IO.Directory.GetFiles(ファイル名応急)

                For i = 0 To ファイルネ1応急.Length - 1
                    Dim ファイル種応急 As String = System.IO.Path.GetExtension(ファイルネ1応急(i))

                    If ファイル種応急 <> "" _
                          AndAlso ファイル種応急.ToLower = ".dat" Then
                        ファイル名応急 = ファイルネ1応急(i)
                        GoTo Found

                    End If

                Next

            End If

            ' Reached only when neither folder held a candidate.
            AppState.PosSaveFilePath = ""
            Exit Sub

        End If

Found:
        AppState.PosSaveFilePath = ファイル名応急

    End Sub

    Private Sub OnTabIconMouseDownNoop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

    End Sub

    ''' <summary>
    ''' The flag is set before SelectedTab changes, because the tab-change event fires during that
    ''' assignment.
    ''' </summary>
    Private Sub SelectPositionTab(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Host._skipNextTabChange = True

        Host.MainTabControl.SelectedTab = Host.PositionTab
    End Sub

    Private Sub SelectScaleTab(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        Host._skipNextTabChange = True

        Host.MainTabControl.SelectedTab = Host.ScaleTab
    End Sub

    Private Sub SelectRotationTab(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
        Host._skipNextTabChange = True

        Host.MainTabControl.SelectedTab = Host.RotationTab
    End Sub

    Private Sub SelectTransparencyTab(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseUp
        Host._skipNextTabChange = True

        Host.MainTabControl.SelectedTab = Host.TransparencyTab
    End Sub

    ''' <summary>
    ''' Unlike the other four icons, this one leaves _skipNextTabChange unset.
    ''' </summary>
    Private Sub SelectExecuteTab(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseUp

        Host.MainTabControl.SelectedTab = Host.ExecuteTab
    End Sub

    ''' <summary>
    ''' MouseDown comes before Click, so a mouse click on the plain viewer item launches with
    ''' IsViewerLoop False.
    ''' </summary>
    Private Sub ClearTrailFlag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuItem312.MouseDown
        AppState.IsViewerLoop = False
    End Sub


    Private Sub OnPaintNoop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim A = 0
    End Sub

    Private Sub OnShownNoop(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Dim A = 0
    End Sub


    ''' <summary>
    ''' IsFileLoaded is raised only for this call, so LaunchViewerExe uses the search-box text as
    ''' its option string; it is lowered again afterward.
    ''' </summary>
    Private Sub LaunchWithArguments(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem372.Click, MenuItem382.Click, MenuItem392.Click, MenuItem402.Click, MenuItem412.Click, MenuItem422.Click

        IsFileLoaded = True
        LaunchViewerExe(sender, e)
        IsFileLoaded = False

    End Sub

    Private Sub OnSearchTextBoxClickNoop(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchTextBox.Click

    End Sub

    ''' <summary>
    ''' Hovering sets the symmetry mode and prefix before a click reaches LaunchWithArguments.
    ''' Writing Text triggers EditTrailText, which keeps ShapeFolder after the new prefix.
    ''' </summary>
    Private Sub SetTrailModeX(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem382.MouseEnter
        SymmetryMode = 1
        TrajectoryFolder = "/軌跡X0"
        SearchTextBox.Text = TrajectoryFolder + ShapeFolder

    End Sub

    ''' <summary>
    ''' Same as SetTrailModeX, with mode 2 and the Y prefix.
    ''' </summary>
    Private Sub SetTrailModeY(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem392.MouseEnter
        SymmetryMode = 2
        TrajectoryFolder = "/軌跡Y0"
        SearchTextBox.Text = TrajectoryFolder + ShapeFolder

    End Sub

    ''' <summary>
    ''' Same as SetTrailModeX, with mode 3 and the XY prefix.
    ''' </summary>
    Private Sub SetTrailModeXY(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem402.MouseEnter
        SymmetryMode = 3
        TrajectoryFolder = "/軌跡XY0"
        SearchTextBox.Text = TrajectoryFolder + ShapeFolder
    End Sub

    ''' <summary>
    ''' Same as SetTrailModeX, with mode 4 and the P prefix.
    ''' </summary>
    Private Sub SetTrailModeP(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem412.MouseEnter

        SymmetryMode = 4
        TrajectoryFolder = "/軌跡P0"
        SearchTextBox.Text = TrajectoryFolder + ShapeFolder

    End Sub

    ''' <summary>
    ''' Mode 0 restores the plain prefix that InitTrailText also uses.
    ''' </summary>
    Private Sub SetTrailModeNone(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem422.MouseEnter
        SymmetryMode = 0
        TrajectoryFolder = "/軌跡0"
        SearchTextBox.Text = TrajectoryFolder + ShapeFolder


    End Sub

    Private Sub OnSearchTextBoxOwnerChangedNoop(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchTextBox.OwnerChanged

    End Sub

    ''' <summary>
    ''' Text is set inside Paint, so TextChanged runs EditTrailText on the new default before
    ''' painting continues.
    ''' </summary>
    Private Sub InitTrailText(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SearchTextBox.Paint
        If SearchTextBox.Text = "" Then

            ' This refills the default whenever the box is painted empty. With ImageDesktopRatio 30 and
            ' TimeRatio 120 the box shows "/軌跡0/型=0/S30/軌跡時間比120/軌跡繰返".
            Me.ShapeFolder = "/型=0/S" & DisplaySettings.ImageDesktopRatio & "/軌跡時間比" & Int(AppState.TimeRatio) & "/軌跡繰返"
            TrajectoryFolder = "/軌跡0"
            SearchTextBox.Text = TrajectoryFolder + ShapeFolder
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Keeps the TrajectoryFolder prefix fixed while the rest of the box is edited. It takes the
    ''' tail into ShapeFolder and writes the text back as prefix plus tail whenever the two differ.
    ''' Each write re-enters this handler, and the rerun ends because the text then matches.
    ''' </summary>
    Private Sub EditTrailText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchTextBox.TextChanged

        Dim st As String
        Dim stバッファa As String = SearchTextBox.Text
        Dim s0 As String = Mid(stバッファa, 1, Len(TrajectoryFolder))
        Dim s1 As String = ""
        Dim ch As String = Mid(stバッファa, 1, 1)
        ' A leading half-width or full-width space is removed and the handler exits. The Text
        ' assignment re-enters this handler with the trimmed value.
        If (ch = " " Or ch = "　") AndAlso Len(stバッファa) > Len(TrajectoryFolder) Then

            stバッファa = Mid(stバッファa, 2, Len(stバッファa) - 1)
            SearchTextBox.Text = stバッファa

            Exit Sub

        End If
        Dim i As Integer
        ' Finds the first "/" after the first character, and setting i to 10000 ends the loop.
        ' With prefix "/軌跡0" and text "/軌跡0/型=0", s1 is "/型=0".
        For i = 2 To Len(stバッファa)
            ch = Mid(stバッファa, i, 1)
            If ch = "/" Then
                s1 = Mid(stバッファa, i, Len(stバッファa) - i + 1)
                i = 10000

            Else
            End If
        Next
        ' Without a later slash, the tail is taken by position. It is whatever follows an intact
        ' prefix, empty when the text is shorter than the prefix, and otherwise everything from
        ' the prefix's last character on.
        If s1 = "" Then


            If s0 = TrajectoryFolder Then

                ShapeFolder = Mid(stバッファa, Len(TrajectoryFolder) + 1, Len(stバッファa) - Len(TrajectoryFolder))
            ElseIf Len(s0) < Len(TrajectoryFolder) Then


                ShapeFolder = ""

            Else
                ShapeFolder = Mid(stバッファa, Len(TrajectoryFolder), Len(stバッファa) - Len(TrajectoryFolder) + 1)
            End If

            GoTo U

        End If

        ' An intact prefix followed by "/" takes s1 as the tail. An intact prefix followed by
        ' anything else keeps the old ShapeFolder, so the text is rewritten back. A damaged prefix
        ' also takes s1: "/軌0/型=0" gives s1 "/型=0" and is restored to "/軌跡0/型=0".
        If s0 = TrajectoryFolder Then
            If Mid(stバッファa, Len(TrajectoryFolder) + 1, 1) = "/" Then

                ShapeFolder = s1


            Else
                GoTo U
            End If

        Else
            ShapeFolder = s1

        End If
' Comparing first skips a needless write and another pass through TextChanged.
U:      st = TrajectoryFolder + ShapeFolder
        If st = stバッファa Then
        Else
            SearchTextBox.Text = st
        End If


    End Sub

End Class
