' Hands viewer commands over through one shared text file in the DragDrop folder and applies them
' to the shared ViewerState. SendCommand copies a given .outope file's text into that shared file
' once it is absent, then calls 消. ApplyCommandFile reads the shared file, skips it when it is
' stale, already seen or already applied, parses its key=value lines, and applies them only when a
' file= line matches the current viewer state. Load makes sure the settings folder and its default
' file exist and shows that file in TextBox1. commandFilePath starts as a bare name, and each
' entry point joins it to dragDropFolder on first use, so any of them may run first.
Imports System.IO

Public Class ExternalOperationForm

    ''' <summary>
    ''' Compared in lower case against the extension of files passed to SendCommand.
    ''' </summary>
    Dim commandExtension As String = ".outope"
    ''' <summary>
    ''' Bare file name; the entry points below prefix it with dragDropFolder while it still starts
    ''' with "V", so the join happens only once.
    ''' </summary>
    Dim commandFilePath As String = "Viewer外部操作" & commandExtension

    Dim startupPath As String = Application.StartupPath
    Dim dragDropFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\DragDrop"

    ''' <summary>
    ''' Negative defaults mean "not given": each later use tests &gt;= 0, so 0 counts as a real
    ''' value. Before each parse posX, posY, cgSize and desktopSize are reset to these defaults,
    ''' while opacityPercent and angle keep the value from the last command that set them.
    ''' </summary>
    Dim posX As Integer = -50
    Dim posY As Integer = -50
    Dim opacityPercent As Integer = -100
    Dim angle As Integer = -360
    Dim cgSize As Integer = -100
    Dim desktopSize As Integer = -70
    ''' <summary>
    ''' Reset to False at the start of each parse; a command is applied only when one of its file=
    ''' lines sets this to True.
    ''' </summary>
    Public _allFilesEnabled As Boolean = False

    ''' <summary>
    ''' Rotation in degrees, kept within 0 to 360 by ApplyCommandFile; values above 360 fall back to
    ''' 0.
    ''' </summary>
    Public _rotation As Integer = 0

    Dim settingsFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\外部操作設定"
    ''' <summary>
    ''' Filled from ViewerState.SearchEnd and ReplaceCount only in the desktopSize branch.
    ''' </summary>
    Dim screenWidth As Integer
    Dim screenHeight As Integer

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The folder must exist before the default settings file can be written into it.
        If Directory.Exists(settingsFolder) = False Then
            Directory.CreateDirectory(settingsFolder)
        End If

        If Mid(commandFilePath, 1, 1) = "V" Then
            commandFilePath = dragDropFolder & "\" & commandFilePath
        End If

        Dim defaultFile As String = settingsFolder & "\初期設定.dat"

        ' On first run the defaults are written to disk but not loaded into TextBox1, which keeps
        ' its designer text.
        If File.Exists(defaultFile) = False Then
            Call CreateDefaultSettings()
        Else
            TextBox1.Text = File.ReadAllText(defaultFile)
        End If
        ' Clearing the selection and then moving its start to the end leaves the caret after the
        ' last character with nothing selected.
        TextBox1.SelectionStart = 0
        TextBox1.SelectionLength = 0
        TextBox1.SelectionStart = TextBox1.TextLength

    End Sub

    ''' <summary>
    ''' Builds the default command text with CRLF line breaks, in the format ApplyCommandFile
    ''' parses: file=AllFile always passes its gate, and the closing END stops parsing.
    ''' </summary>
    Private Sub CreateDefaultSettings()

        Dim batx As String = "file=AllFile"
        batx = batx & vbCrLf & "X=50"
        batx = batx & vbCrLf & "Y=50"
        batx = batx & vbCrLf & "Opacity=100"
        batx = batx & vbCrLf & "Kakudo=30"
        batx = batx & vbCrLf & "CGsize=100"
        batx = batx & vbCrLf & "DesktopSize=50"
        batx = batx & vbCrLf & "END"

        Dim defaultFile As String = settingsFolder & "\初期設定.dat"
        File.WriteAllText(defaultFile, batx)

    End Sub

    ''' <summary>
    ''' Two Static locals carry state between calls: applied blocks reapplying a file until it
    ''' disappears or goes stale, and lastSeen holds the write time of the last file that was read.
    ''' </summary>
    Public Sub ApplyCommandFile()

        If Mid(commandFilePath, 1, 1) = "V" Then
            commandFilePath = dragDropFolder & "\" & commandFilePath
        End If

        Static applied As Boolean = False

        ' A missing file rearms applied, so the next file written is processed.
        If File.Exists(commandFilePath) = False Then
            applied = False
            Exit Sub
        End If

        ' A file whose write time is 5 seconds or more from now, in either direction, is deleted
        ' unread. This is also how an applied file is removed, which is what SendCommand waits
        ' for.
        Dim lastWrite As DateTime = File.GetLastWriteTime(commandFilePath)
        Dim age As Long = DateDiff(DateInterval.Second, lastWrite, Now)
        If Math.Abs(age) >= 5 Then
            File.Delete(commandFilePath)
            _allFilesEnabled = False
            applied = False
            Exit Sub
        End If

        ' Initialised once, 60 seconds in the past, so the first file found differs from it.
        Static lastSeen As DateTime = DateAdd(DateInterval.Second, -60, Now)

        If lastSeen = lastWrite Then Exit Sub

        ' Recorded before the file= gate, so a command that fails the gate is not read again until
        ' the file is rewritten.
        lastSeen = lastWrite

        If applied = True Then Exit Sub

        _allFilesEnabled = False
        Dim closeRequested As Boolean = False
        Dim toukaSet As Boolean = False
        Dim opacitySet As Boolean = False
        Dim clockSetting As String = ""
        Dim colorSetting As String = ""
        Dim topMostSetting As String = ""
        Dim sendToBack As Boolean = False

        TextBox1.Text = File.ReadAllText(commandFilePath)

        ' Centre of the rectangle with ZoomX/ZoomY as origin and PanX/PanY as size, turned into a
        ' percentage of SearchEnd/ReplaceCount. Example: ZoomX 100, PanX 400 and SearchEnd 1200
        ' give centerX 300 and xPercent 25. These keep the centre when only the size changes.
        Dim centerX As Integer = ViewerState.ZoomX + ViewerState.PanX / 2
        Dim centerY As Integer = ViewerState.ZoomY + ViewerState.PanY / 2

        If centerX < 0 Then centerX = 0
        If centerX > ViewerState.SearchEnd Then centerX = ViewerState.SearchEnd

        If centerY > ViewerState.ReplaceCount Then centerY = ViewerState.ReplaceCount

        Dim xPercent As Integer = centerX / ViewerState.SearchEnd * 100
        Dim yPercent As Integer = centerY / ViewerState.ReplaceCount * 100

        ' Reset so that position and size change only when this command names them.
        posX = -50
        posY = -50
        cgSize = -100
        desktopSize = -70

        For lineIndex As Integer = 0 To TextBox1.Lines.Length - 1

            Dim line As String = TextBox1.Lines(lineIndex)

            ' Lines are lowercased once, so keys and values below match without regard to case;
            ' "end" stops parsing, and lines starting with ' or // are skipped.
            If line <> "" Then line = line.ToLower()

            If line = "" Then Continue For

            If line = "end" Then Exit For

            If Mid(line, 1, 1) = "'" Then Continue For
            If Len(line) >= 2 Then
                If Mid(line, 1, 2) = "//" Then Continue For
            End If

            ' Bare words without "=" act as flags; sendtoback is also accepted as a key with any
            ' value.
            If line = "sendtoback" Then
                sendToBack = True

            ElseIf line = "close" Then
                closeRequested = True
            Else

                Dim eqPos As Integer
                Dim paramName, paramValue As String

                ' Splits at the first "=" only, so a value may itself contain "=". A line without
                ' "=" that is not a known flag, or one with an empty value, is ignored.
                eqPos = InStr(line, "=", CompareMethod.Text)

                If eqPos > 0 Then

                    paramName = Mid(line, 1, eqPos - 1)
                    paramValue = Mid(line, eqPos + 1, Len(line) - eqPos)

                    If paramValue <> "" Then

                        ' Val reads the leading number of the value, so "x=75px" gives 75 and a
                        ' non-numeric value gives 0, which counts as given. Unknown keys are
                        ' ignored, and a repeated key keeps its last value.
                        Select Case paramName

                            Case "x"
                                posX = Val(paramValue)

                            Case "y"
                                posY = Val(paramValue)

                            ' opacity and touka write the same value, so the later line wins, but
                            ' each sets its own flag for the mode switch further down.
                            Case "opacity"
                                opacityPercent = Val(paramValue)
                                opacitySet = True

                            Case "touka"
                                opacityPercent = Val(paramValue)
                                toukaSet = True

                            Case "kakudo"

                                angle = Val(paramValue)

                            Case "cgsize"
                                cgSize = Val(paramValue)

                            Case "desktopsize"
                                desktopSize = Val(paramValue)

                            Case "clock"

                                If paramValue = "" Then Continue For

                                If paramValue.ToLower = "on" Then
                                    clockSetting = "on"
                                ElseIf paramValue.ToLower = "off" Then
                                    clockSetting = "off"
                                End If

                            ' The label chosen here becomes ViewerState.ColumnWidth 1, 2 or 3
                            ' after parsing.
                            Case "color"

                                If paramValue = "normal" Then
                                    colorSetting = "通常"
                                ElseIf paramValue = "gray" Then
                                    colorSetting = "白黒"
                                ElseIf paramValue = "sepia" Then
                                    colorSetting = "セピア"
                                End If

                            Case "topmost"

                                If paramValue = "" Then Continue For

                                If paramValue.ToLower = "on" Then
                                    topMostSetting = "on"
                                ElseIf paramValue.ToLower = "off" Then
                                    topMostSetting = "off"
                                End If

                            Case "sendtoback"
                                sendToBack = True

                            ' Gate for the whole command: allfile always passes, move needs
                            ' PasteDepth >= 0, clock needs IsLegacyMode, touka needs
                            ' IsLoopingEnabled False, and any other value must equal, ignoring
                            ' case, the last path part of ExportFolder. Several file= lines may
                            ' appear, and any one that passes is enough.
                            Case "file"

                                If paramValue = "allfile" Then
                                    _allFilesEnabled = True
                                ElseIf paramValue = "move" Then
                                    If ViewerState.PasteDepth >= 0 Then
                                        _allFilesEnabled = True
                                    End If

                                ElseIf paramValue = "clock" Then
                                    If ViewerState.IsLegacyMode = True Then
                                        _allFilesEnabled = True
                                    End If

                                ElseIf paramValue = "touka" Then
                                    If ViewerState.IsLoopingEnabled = False Then
                                        _allFilesEnabled = True
                                    End If

                                ElseIf ViewerState.ExportFolder <> "" Then

                                    Dim currentName As String = System.IO.Path.GetFileName(ViewerState.ExportFolder)
                                    If currentName <> "" Then
                                        If paramValue <> "" Then
                                            If paramValue.ToLower = currentName.ToLower Then
                                                _allFilesEnabled = True
                                            End If
                                        End If
                                    End If

                                End If

                        End Select

                    End If
                End If

            End If
        Next

        ' Nothing from the command is applied unless a file= line passed, and applied stays False.
        If _allFilesEnabled = False Then
            Exit Sub
        End If

        ' Shutdown is called before the rest of the command is processed.
        If closeRequested = True Then
            App.Settings.Core.Imaging2.CanvasController.Shutdown()

        End If

        Dim summary As String = ""
        If posX >= 0 Then
            summary = summary & "X座標　" & posX & vbCrLf
        End If
        If posY >= 0 Then
            summary = summary & "Y座標　" & posY & vbCrLf
        End If
        If opacityPercent >= 0 Then
            summary = summary & "透明度　" & opacityPercent & vbCrLf
        End If
        If angle >= 0 Then
            summary = summary & "角度　" & angle & vbCrLf
        End If
        If cgSize >= 0 Then
            summary = summary & "ＣＧサイズ　" & cgSize & vbCrLf
        End If
        If desktopSize >= 0 Then
            summary = summary & "デスクトップサイズ　" & desktopSize & vbCrLf
        End If

        ' cgSize takes precedence over desktopSize, and both clear the same six input flags before
        ' resizing. With cgSize the size is a percentage of ImageHover: an 800x600 image at cgSize
        ' 50 gives PanX 400 and PanY 300.
        If cgSize >= 0 Then

            ViewerState.IsPointerMoved = False
            ViewerState.IsMouseDown = False
            ViewerState.IsKeyDown = False
            ViewerState.IsModifierDown = False
            ViewerState.IsCursorWrapped = False
            ViewerState.IsCursorFrozen = False

            ViewerState.PanX = ViewerState.ImageHover.Width * cgSize / 100
            ViewerState.PanY = ViewerState.ImageHover.Height * cgSize / 100

        ElseIf desktopSize >= 0 Then

            ViewerState.IsPointerMoved = False
            ViewerState.IsMouseDown = False
            ViewerState.IsKeyDown = False
            ViewerState.IsModifierDown = False
            ViewerState.IsCursorWrapped = False
            ViewerState.IsCursorFrozen = False

            ' desktopSize is a percentage of SearchEnd minus 24, and the height follows the
            ' image's aspect ratio: SearchEnd 1224 and desktopSize 50 give PanX 600, and an
            ' 800x600 image then gives PanY 450.
            screenWidth = ViewerState.SearchEnd
            screenHeight = ViewerState.ReplaceCount

            ViewerState.PanX = (screenWidth - 16 - 8) * desktopSize / 100
            ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.PanX

        End If

        ' Clamps the size to between 100 and SearchEnd by ReplaceCount, recomputing the other side
        ' each time to keep the aspect ratio. The checks run in this order, so the 100 minimums,
        ' applied last, win over the upper bounds.
        If cgSize >= 0 Or desktopSize >= 0 Then

            If ViewerState.PanX >= ViewerState.SearchEnd * 1.0 Then
                ViewerState.PanX = ViewerState.SearchEnd * 1.0
                ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.PanX
            End If

            If ViewerState.PanY >= ViewerState.ReplaceCount * 1.0 Then
                ViewerState.PanY = ViewerState.ReplaceCount * 1.0
                ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.PanY
            End If

            If ViewerState.PanX <= 100 Then
                ViewerState.PanX = 100
                ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.PanX
            End If

            If ViewerState.PanY <= 100 Then
                ViewerState.PanY = 100
                ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.PanY
            End If

        End If

        ' posX and posY are percentages where 50 centres the rectangle: SearchEnd 1200, PanX 400
        ' and posX 75 give 600 - 200 + 300 = 700. With a new size but no position, the saved
        ' xPercent and yPercent keep the old centre.
        Dim halfWidth As Integer = ViewerState.SearchEnd / 2
        Dim halfHeight As Integer = ViewerState.ReplaceCount / 2

        If posX >= 0 Then
            ViewerState.ZoomX = halfWidth - ViewerState.PanX / 2 + ViewerState.SearchEnd * (posX - 50) / 100
        ElseIf cgSize >= 0 Or desktopSize >= 0 Then
            ViewerState.ZoomX = halfWidth - ViewerState.PanX / 2 + ViewerState.SearchEnd * (xPercent - 50) / 100
        End If

        If posY >= 0 Then
            ViewerState.ZoomY = halfHeight - ViewerState.PanY / 2 + ViewerState.ReplaceCount * (posY - 50) / 100
        ElseIf cgSize >= 0 Or desktopSize >= 0 Then
            ViewerState.ZoomY = halfHeight - ViewerState.PanY / 2 + ViewerState.ReplaceCount * (yPercent - 50) / 100
        End If

        ' Keeps the rectangle inside 0..SearchEnd and 0..ReplaceCount; in the example above ZoomX
        ' may range from 0 to 800, so 700 stands.
        If cgSize >= 0 Or desktopSize >= 0 Or posX >= 0 Or posY >= 0 Then

            If ViewerState.ZoomX < 0 Then
                ViewerState.ZoomX = 0
            End If
            If ViewerState.ZoomX + ViewerState.PanX > ViewerState.SearchEnd Then
                ViewerState.ZoomX = ViewerState.SearchEnd - ViewerState.PanX
            End If

            If ViewerState.ZoomY < 0 Then
                ViewerState.ZoomY = 0
            End If
            If ViewerState.ZoomY + ViewerState.PanY > ViewerState.ReplaceCount Then
                ViewerState.ZoomY = ViewerState.ReplaceCount - ViewerState.PanY
            End If

        End If

        If _rotation < 0 Then _rotation = 0

        ' angle is copied to both HistoryCursor and _rotation.
        If angle >= 0 Then
            ViewerState.HistoryCursor = angle
            _rotation = angle
        End If
        ' The percentage maps onto 0..255, so 100 gives 255 and 40 gives 102.
        If opacityPercent >= 0 Then
            ViewerState.AlphaMax = opacityPercent / 100 * 255
        End If

        If _rotation < 0 Then _rotation = 0
        If _rotation > 360 Then _rotation = 0

        ' The 5..255 range is enforced even when this command gave no opacity.
        If ViewerState.AlphaMax < 5 Then ViewerState.AlphaMax = 5
        If ViewerState.AlphaMax > 255 Then ViewerState.AlphaMax = 255

        ' Each key switches mode only from the other state: opacity when IsLoopingEnabled is
        ' False, touka when it is True.
        If opacitySet = True Then
            If ViewerState.IsLoopingEnabled = False Then
                ViewerState.CanvasInstance.SwitchToOpacityMode()
            End If
        End If

        If toukaSet = True Then
            If ViewerState.IsLoopingEnabled = True Then
                ViewerState.CanvasInstance.SwitchToTransparencyMode()
            End If
        End If

        ' clock=on sets four flags; clock=off clears only IsLegacyMode.
        If clockSetting = "on" Then

            ViewerState.IsLegacyMode = True
            ViewerState.IsPrecise = True
            ViewerState.IsAnchored = True
            ViewerState.IsPinned = True

        ElseIf clockSetting = "off" Then

            ViewerState.IsLegacyMode = False

        End If

        If colorSetting = "通常" Then
            ViewerState.ColumnWidth = 1
        ElseIf colorSetting = "白黒" Then
            ViewerState.ColumnWidth = 2
        ElseIf colorSetting = "セピア" Then
            ViewerState.ColumnWidth = 3
        End If

        ' Tested on ColumnWidth rather than on colorSetting, so the current colour mode (grayscale
        ' or sepia applied to ImageHover, or colours restored) is reapplied with every accepted
        ' command, even one without a color line. The three menu items are kept mutually
        ' exclusive.
        If ViewerState.ColumnWidth = 2 Then
            App.Settings.Core.Imaging2.CanvasController.ToGrayscale(ViewerState.ImageHover)

            ViewerState.ViewerWindowInstance.NormalColorMenuItem.Checked = False
            ViewerState.ViewerWindowInstance.SepiaMenuItem.Checked = False
            ViewerState.ViewerWindowInstance.GrayscaleMenuItem.Checked = True

        ElseIf ViewerState.ColumnWidth = 3 Then
            App.Settings.Core.Imaging2.CanvasController.ToSepia(ViewerState.ImageHover)

            ViewerState.ViewerWindowInstance.NormalColorMenuItem.Checked = False
            ViewerState.ViewerWindowInstance.GrayscaleMenuItem.Checked = False
            ViewerState.ViewerWindowInstance.SepiaMenuItem.Checked = True

        ElseIf ViewerState.ColumnWidth = 1 Then

            ViewerState.ViewerWindowInstance.GrayscaleMenuItem.Checked = False
            ViewerState.ViewerWindowInstance.SepiaMenuItem.Checked = False
            ViewerState.ViewerWindowInstance.NormalColorMenuItem.Checked = True

            ViewerState.WatcherInstance.RestoreColors()
        End If

        ' IsLoopingEnabled picks which window is acted on: ViewerWindowInstance when True,
        ' SecondViewerInstance otherwise; the topmost handling and the final redraw make the same
        ' choice.
        If sendToBack = True Then

            ViewerState.IsTopMost = False
            ViewerState.ViewerWindowInstance.TopMostMenuItem.Checked = False

            If ViewerState.IsLoopingEnabled = True Then
                Me.Activate()
                ViewerState.ViewerWindowInstance.Activate()
                Me.Focus()
                ViewerState.ViewerWindowInstance.Focus()
                Me.TopMost = False
                Me.SendToBack()
                ViewerState.ViewerWindowInstance.TopMost = False
                ViewerState.ViewerWindowInstance.SendToBack()
                ViewerState.ViewerWindowInstance.Redraw()
                ViewerState.ViewerWindowInstance.Refresh()
                ViewerState.ViewerWindowInstance.ApplyWindowState()
            Else
                ViewerState.SecondViewerInstance.SendToBack()
            End If

        End If

        If topMostSetting = "" Then

        ElseIf topMostSetting = "on" Then

            Me.Activate()
            ViewerState.ViewerWindowInstance.Activate()
            ViewerState.IsTopMost = True
            If ViewerState.IsLoopingEnabled = True Then

                ' Repeated three times, with Application.DoEvents in between so pending window
                ' messages are processed between attempts.
                For i As Integer = 1 To 3
                    ViewerState.ViewerWindowInstance.Focus()
                    ViewerState.ViewerWindowInstance.TopMostMenuItem.Checked = True
                    ViewerState.ViewerWindowInstance.TopMost = True
                    ViewerState.ViewerWindowInstance.BringToFront()
                    ViewerState.ViewerWindowInstance.Redraw()
                    Application.DoEvents()
                    ViewerState.ViewerWindowInstance.Refresh()
                    ViewerState.ViewerWindowInstance.ApplyWindowState()
                Next

            Else
                ViewerState.SecondViewerInstance.BringToFront()
                ViewerState.SecondViewerInstance.Redraw()

            End If

        ElseIf topMostSetting = "off" Then

            Me.Activate()
            ViewerState.ViewerWindowInstance.Activate()
            ViewerState.IsTopMost = False

            If ViewerState.IsLoopingEnabled = True Then
                ViewerState.ViewerWindowInstance.Focus()
                ViewerState.ViewerWindowInstance.TopMostMenuItem.Checked = False
                ViewerState.ViewerWindowInstance.TopMost = False
                ViewerState.ViewerWindowInstance.SendToBack()
                ViewerState.ViewerWindowInstance.Redraw()
                ViewerState.ViewerWindowInstance.Refresh()
                ViewerState.ViewerWindowInstance.ApplyWindowState()

            Else
                ViewerState.SecondViewerInstance.SendToBack()
                ViewerState.SecondViewerInstance.Redraw()
            End If

        End If

        ' Blocks further application until the file is deleted or becomes stale.
        applied = True

        If ViewerState.IsLoopingEnabled = True Then
            ViewerState.ViewerWindowInstance.Redraw()
        Else
            ViewerState.SecondViewerInstance.Redraw()
        End If

    End Sub

    ''' <summary>
    ''' Calls CanvasController.Shutdown; SendCommand uses it after every outcome and on a wrong
    ''' extension.
    ''' </summary>
    Private Sub 消()
        App.Settings.Core.Imaging2.CanvasController.Shutdown()

    End Sub

    ''' <summary>
    ''' Takes a command file path, possibly wrapped in double quotes, and copies its text into the
    ''' shared command file for ApplyCommandFile to pick up.
    ''' </summary>
    Public Sub SendCommand(commandFile As String)

        Dim sourcePath As String = commandFile

        ' One quote is stripped from each end independently, so a path written as "a.outope" with
        ' quotes loses both.
        If Mid(sourcePath, Len(sourcePath), 1) = Chr(34) Then
            sourcePath = Mid(sourcePath, 1, Len(sourcePath) - 1)
        End If

        If Mid(sourcePath, 1, 1) = Chr(34) Then
            sourcePath = Mid(sourcePath, 2, Len(sourcePath) - 1)
        End If

        ' An empty extension, or any extension other than .outope compared without case, leads to
        ' 消.
        Dim extension As String = System.IO.Path.GetExtension(sourcePath)
        If extension = "" Then 消()
        If extension.ToLower <> commandExtension Then 消()

        If Mid(commandFilePath, 1, 1) = "V" Then
            commandFilePath = dragDropFolder & "\" & commandFilePath
        End If

        ' The text is read before waiting, so the wait below concerns only the shared file.
        Dim commandText As String = File.ReadAllText(sourcePath)

        If File.Exists(commandFilePath) = False Then
            GoTo WriteCommand
        End If

        Application.DoEvents()

        ' While an earlier command file is still present, this polls every 100 ms; the loop tests
        ' 6000 down to 0, about 61 checks over 6.1 seconds. That outlasts the 5-second age after
        ' which ApplyCommandFile deletes the file, so the wait can end once the receiver has
        ' cleared it.
        Dim waitMs As Integer = 6000

        Do While waitMs >= 0
            waitMs = waitMs - 100

            System.Threading.Thread.Sleep(100)

            If File.Exists(commandFilePath) = False Then
                GoTo WriteCommand
            End If

        Loop

        ' Reached only when the shared file never disappeared during the wait.
        MsgBox("実行依頼失敗")
        消()

WriteCommand:
        ' Overwriting gives the shared file a fresh write time, which ApplyCommandFile treats as a
        ' new command.
        File.WriteAllText(commandFilePath, commandText)
        消()


    End Sub

End Class
