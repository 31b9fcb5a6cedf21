' Handles startup housekeeping and screen layout for the viewer form. Several small routines work
' on files in ViewerState.AppDataFolder: a timing log written just before shutdown, a flag file
' that is created and later deleted, and a check for Vkinnsi.dat that also shuts the app down.
' RegisterSendToMenu adds SendTo shortcuts that point at the running executable.
' UpdateScreenLayout uses the SelectComboBox item count and the per-display bounds in
' ViewerState.RectPairs to choose between the primary screen and selected display entries, and
' stores the results in ViewerState fields. It calls PositionWindowsAtCurrent to place the second
' command panel and resizes the viewer windows only when their current size matches neither the
' stored bounds nor the working area.
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO
Imports System.Linq

Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Measures the time from 起動日付 to 現在の日付 using only each date's time of day in milliseconds. It
    ''' writes the result to a log file and then shuts the app down, so it must be the last thing a
    ''' caller does.
    ''' </summary>
    Public Sub WriteStartupTimeLog(起動日付 As Date, 現在の日付 As Date)

        Dim 起動所要時間 As Single
        ' Any calendar-day difference adds exactly one day to the end time. For example, a start
        ' at 23:59:59.500 gives 86399500 ms, and an end at 00:00:00.200 the next day gives 200 +
        ' 86400000 = 86400200 ms, a difference of 700. A gap of two or more days is still counted
        ' as one.
        Dim 起動日数 As Long
        起動日数 = DateDiff(DateInterval.Day, 起動日付, 現在の日付)
        Dim 起動時間Milli As Long
        Dim 現在時間Milli As Long

        起動時間Milli = ((起動日付.Hour * 60 + 起動日付.Minute) * 60 + 起動日付.Second) * 1000 + 起動日付.Millisecond
        現在時間Milli = ((現在の日付.Hour * 60 + 現在の日付.Minute) * 60 + 現在の日付.Second) * 1000 + 現在の日付.Millisecond
        If 起動日数 <> 0 Then
            現在時間Milli += 24 * 60 * 60 * 1000
        End If
        起動所要時間 = 現在時間Milli - 起動時間Milli
        Dim viewer起動時間ファイル名 As String
        viewer起動時間ファイル名 = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        viewer起動時間ファイル名 += "\Galrero\DragDrop"
        ' The folder actually used is ViewerState.AppDataFolder, which replaces the string built
        ' on the two lines before. The folder is created if it is missing so that FileOpen below
        ' has a directory to write into.
        viewer起動時間ファイル名 = ViewerState.AppDataFolder
        If Not System.IO.Directory.Exists(viewer起動時間ファイル名) Then
            System.IO.Directory.CreateDirectory(viewer起動時間ファイル名)
        End If

        viewer起動時間ファイル名 += "\Viewer起動時間計測.dat"
        ' Output mode replaces any earlier log, so the file only ever holds the latest
        ' measurement. Any I/O error is swallowed, and shutdown still happens.
        Try
            Dim 保存ファイルNo As Integer
            保存ファイルNo = FreeFile()
            FileOpen(保存ファイルNo, viewer起動時間ファイル名, OpenMode.Output)

            ' The file gets four lines: a caption, the elapsed milliseconds, the end time as text,
            ' and the end time's millisecond part, which the ToString line does not show.
            PrintLine(保存ファイルNo, "Viewer起動時所要時間 ( ms )")
            PrintLine(保存ファイルNo, 起動所要時間)

            PrintLine(保存ファイルNo, 現在の日付.ToString)
            PrintLine(保存ファイルNo, 現在の日付.Millisecond)

            FileClose(保存ファイルNo)
        Catch ex As Exception
        End Try
        ' NotYetText is set before ShutdownApp so that the shutdown path can see why the app is
        ' ending.
        ViewerState.NotYetText = "所要時間計測終了"
        ShutdownApp()

    End Sub


    ''' <summary>
    ''' Puts the flag file path in ViewerState.FileFlagName and creates the file with a single "#"
    ''' if it is missing. If the file is already there, the method only raises IsLoadingFlagSet.
    ''' DeleteViewerDataFile removes the same file.
    ''' </summary>
    Public Sub CreateViewerDataFile()
        Dim 半透明ViewerF As String
        半透明ViewerF = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        半透明ViewerF += "\Galrero\DragDrop"
        半透明ViewerF = ViewerState.AppDataFolder
        If Not System.IO.Directory.Exists(半透明ViewerF) Then
            System.IO.Directory.CreateDirectory(半透明ViewerF)
        End If
        半透明ViewerF += "\半透明ViewerF.dat"
        ' FileFlagName is set before the existence check, so it holds the path in both branches.
        ViewerState.FileFlagName = 半透明ViewerF
        If Not System.IO.File.Exists(半透明ViewerF) Then
            ' A failed open or write waits 300 ms and tries again. The loop leaves only after a
            ' write completes.
            Do
                Try

                    Dim 保存ファイルNo As Integer
                    保存ファイルNo = FreeFile()
                    FileOpen(保存ファイルNo, 半透明ViewerF, OpenMode.Output)

                    Print(保存ファイルNo, "#")
                    FileClose(保存ファイルNo)
                Catch ex As Exception
                    Thread.Sleep(300)
                    Continue Do
                End Try
                Exit Do
            Loop
        Else
            ' A flag file that is present at this point was left by an earlier call, since this
            ' branch never writes it.
            ViewerState.IsLoadingFlagSet = True

        End If
    End Sub

    ''' <summary>
    ''' Removes the flag file created by CreateViewerDataFile, retrying every 300 ms until
    ''' File.Delete stops throwing. If the file is already gone, nothing happens.
    ''' </summary>
    Public Sub DeleteViewerDataFile()
        Dim 半透明ViewerF As String
        半透明ViewerF = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        半透明ViewerF += "\Galrero\DragDrop"
        半透明ViewerF = ViewerState.AppDataFolder
        If Not System.IO.Directory.Exists(半透明ViewerF) Then
            System.IO.Directory.CreateDirectory(半透明ViewerF)
        End If
        半透明ViewerF += "\半透明ViewerF.dat"
        If System.IO.File.Exists(半透明ViewerF) Then
            Do
                Try

                    System.IO.File.Delete(半透明ViewerF)

                Catch ex As Exception
                    Thread.Sleep(300)

                    Continue Do
                End Try
                Exit Do

            Loop

        End If


    End Sub
    ''' <summary>
    ''' If Vkinnsi.dat exists in the app data folder, the app ends at once with an empty NotYetText,
    ''' so no later startup step runs.
    ''' </summary>
    Private Sub ResetStatusIfDataExists()
        Dim kinnsiFileName1 As String

        kinnsiFileName1 = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        kinnsiFileName1 += "\Galrero\DragDrop"
        kinnsiFileName1 = ViewerState.AppDataFolder
        Dim kinnsiF1 As String
        kinnsiF1 = kinnsiFileName1 & "\" & "Vkinnsi.dat"


        If System.IO.File.Exists(kinnsiF1) Then

            ViewerState.NotYetText = ""
            ShutdownApp()


        End If
    End Sub

    ''' <summary>
    ''' Adds three SendTo entries that all launch this executable. They differ only in menu name and
    ''' in the option passed: none, "/透け紙" or "/切り抜き".
    ''' </summary>
    Private Sub RegisterSendToMenu()
        Dim SendTo冊 As String
        SendTo冊 = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)

        Dim app名 As String
        app名 = System.Windows.Forms.Application.ExecutablePath

        Dim メニュー名前 As String
        メニュー名前 = "半透明Viewerで開く"
        Dim オプション As String = ""
        ViewerState.ViewerWindowInstance.CreateShortcutFile(SendTo冊, app名, メニュー名前, オプション, "画像なし")

        メニュー名前 = "画像を透け紙で表示"
        オプション = "/透け紙"
        ViewerState.ViewerWindowInstance.CreateShortcutFile(SendTo冊, app名, メニュー名前, オプション, "画像なし")

        オプション = "/切り抜き"
        メニュー名前 = "画像を切り抜く"
        ViewerState.ViewerWindowInstance.CreateShortcutFile(SendTo冊, app名, メニュー名前, オプション, "画像なし")

    End Sub

    ''' <summary>
    ''' Chooses which screen rectangles drive the layout. A SelectComboBox count of 1 uses the
    ''' primary screen, 2 or more uses entries of ViewerState.RectPairs picked by ClickCount,
    ''' HoverCount, ActionStage and RetryCount, and 0 also ends up on the primary screen. It then
    ''' sets orientation flags, menu captions and GridZoom, and resizes the viewer windows when
    ''' needed.
    ''' </summary>
    Public Sub UpdateScreenLayout()
        Dim 枚数 As Integer
        枚数 = ViewerState.RectPairs.Length - 1
        ' With one entry, every index is reset to 0. With more, each index that is too large is
        ' lowered to the last entry rather than reset.
        If 枚数 = 0 Then
            ViewerState.ClickCount = 0
            ViewerState.ActionStage = 0
            ViewerState.HoverCount = 0
            ViewerState.TickCount = 0
        Else
            If ViewerState.ClickCount > 枚数 Then
                ViewerState.ClickCount = 枚数
            End If
            If ViewerState.ActionStage > 枚数 Then
                ViewerState.ActionStage = 枚数
            End If
            If ViewerState.HoverCount > 枚数 Then
                ViewerState.HoverCount = 枚数
            End If
            If ViewerState.TickCount > 枚数 Then
                ViewerState.TickCount = 枚数
            End If
        End If

        ' CurrentIndex of 0 means no size has been recorded yet, so the primary screen's width and
        ' height are stored before they are copied at HE1.
        If ViewerState.CurrentIndex = 0 Then
            ViewerState.CurrentIndex = Global.App.Settings.Core.SystemInfo.Screen.Bounds.Width
            ViewerState.TotalCount = Global.App.Settings.Core.SystemInfo.Screen.Bounds.Height

        End If

        Dim Max数 As Integer
        Max数 = SelectComboBox.Items.Count

        Dim 現在時間 As String
        ' IsBackupEnabled stays True only when the jump to HE1 is taken. Every other path through
        ' this block ends at the assignment to False.
        If Max数 >= 2 And ViewerState.IsBackupEnabled = True Then
            現在時間 = DateAdd(DateInterval.Day, -1, Now)
            If ViewerState.LastBackup > 現在時間 Then
                ViewerState.IsBackupEnabled = False

            Else
                If _cursorInside = True Then
                    If ViewerState.ClickCount <> 0 Or ViewerState.HoverCount <> 0 Then
                        ViewerState.IsBackupEnabled = False

                    ElseIf ViewerState.IsPasteLocked = False And FileState.SavedPath = "" Then
                        ' This jump runs the single-screen setup even when two or more items are
                        ' listed. It skips the IsLogEnabled assignment, so that flag keeps its
                        ' previous value.
                        GoTo HE1
                    End If


                End If

            End If
            ViewerState.IsBackupEnabled = False
        End If

        ' A count of 0 also jumps to HN2, fails the >= 2 test there and falls through to HN3, so
        ' it gets the primary-screen values without the HE1 resets.
        If Max数 <> 1 Then
            GoTo HN2
        End If
        ViewerState.IsLogEnabled = True
' Both command panels go to the top-left corner, and the Opacity/Brightness and
' FrameIndex/FrameCount pairs take the primary screen size stored in CurrentIndex and TotalCount.
HE1:
        ViewerState.CommandPanelInstanceTwo.Location = New Point(2, 2)
        ViewerState.CommandPanelInstance.Location = New Point(2, 2)
        ViewerState.Gamma = 0
        ViewerState.RedLevel = 0
        ViewerState.FrameIndex = ViewerState.CurrentIndex
        ViewerState.FrameCount = ViewerState.TotalCount
        ViewerState.Opacity = ViewerState.CurrentIndex
        ViewerState.Brightness = ViewerState.TotalCount

        GoTo HN3
HN2:

        ViewerState.IsLogEnabled = False

        If Max数 >= 2 Then
            Dim rectPair As ViewerState.RectPair
            Dim pairError As Exception
            ' HoverCount is used only while ClickCount is 0. Once ClickCount is set, entry 0
            ' supplies these four values.
            If ViewerState.ClickCount = 0 Then
                rectPair = ViewerState.RectPairs(ViewerState.HoverCount)
            Else
                rectPair = ViewerState.RectPairs(0)
            End If

            ViewerState.Opacity = rectPair.ScreenBounds.Width
            ViewerState.Brightness = rectPair.ScreenBounds.Height
            ViewerState.Contrast = rectPair.ScreenBounds.X
            ViewerState.Saturation = rectPair.ScreenBounds.Y

            ' ActionStage, ClickCount and RetryCount each choose their own entry, so the groups of
            ' fields below can describe different displays.
            rectPair = ViewerState.RectPairs(ViewerState.ActionStage)

            ViewerState.FrameIndex = rectPair.ScreenBounds.Width
            ViewerState.FrameCount = rectPair.ScreenBounds.Height
            ViewerState.DelayMs = rectPair.ScreenBounds.X
            ViewerState.LoopCount = rectPair.ScreenBounds.Y

            rectPair = ViewerState.RectPairs(ViewerState.ClickCount)

            ViewerState.SelectedIndex = rectPair.ScreenBounds.Width
            ViewerState.PreviousIndex = rectPair.ScreenBounds.Height
            ViewerState.SearchEnd = rectPair.ScreenWorkingArea.Width
            ViewerState.ReplaceCount = rectPair.ScreenWorkingArea.Height
            ViewerState.UndoDepth = rectPair.ScreenWorkingArea.X
            ViewerState.RedoDepth = rectPair.ScreenWorkingArea.Y

            ViewerState.Gamma = rectPair.ScreenBounds.X
            ViewerState.RedLevel = rectPair.ScreenBounds.Y

            ' These overwrite the values set above with the offset of ScreenWorkingArea's origin from ScreenBounds's. For
            ' example, X values of 1920 and 1960 give 40.
            ViewerState.UndoDepth = rectPair.ScreenWorkingArea.X - rectPair.ScreenBounds.X
            ViewerState.RedoDepth = rectPair.ScreenWorkingArea.Y - rectPair.ScreenBounds.Y

            ' RetryCount is not clamped above, so an out-of-range value throws here, and entry 0
            ' is used instead.
            Try

                rectPair = ViewerState.RectPairs(ViewerState.RetryCount)
            Catch pairError
                rectPair = ViewerState.RectPairs(0)
            End Try
            ViewerState.NextIndex = rectPair.ScreenBounds.Width
            ViewerState.RepeatCount = rectPair.ScreenBounds.Height
            ViewerState.DisplayAreaWidth = rectPair.ScreenWorkingArea.Width
            ViewerState.ExportQuality = rectPair.ScreenWorkingArea.Height
            ViewerState.ExportWidth = rectPair.ScreenWorkingArea.X - rectPair.ScreenBounds.X
            ViewerState.ExportHeight = rectPair.ScreenWorkingArea.Y - rectPair.ScreenBounds.Y

            ViewerState.GreenLevel = rectPair.ScreenBounds.X
            ViewerState.BlueLevel = rectPair.ScreenBounds.Y

            ' CommandPanelInstance is placed 2 pixels inside entry 0's top-left corner.
            ' PositionWindowsAtCurrent then places the second panel on another entry.
            rectPair = ViewerState.RectPairs(0)
            ViewerState.CommandPanelInstance.Location = New Point(rectPair.ScreenBounds.X + 2, rectPair.ScreenBounds.Y + 2)
            PositionWindowsAtCurrent()
            ViewerState.CommandPanelInstance.Show()
            ViewerState.CommandPanelInstanceTwo.Show()

            GoTo HN4
        End If
HN3:
        Dim gamenn As Screen
        gamenn = Global.App.Settings.Core.SystemInfo.Screen
        ViewerState.SelectedIndex = gamenn.Bounds.Width
        ViewerState.PreviousIndex = gamenn.Bounds.Height
        ViewerState.SearchEnd = gamenn.WorkingArea.Width
        ViewerState.ReplaceCount = gamenn.WorkingArea.Height
        ViewerState.UndoDepth = gamenn.WorkingArea.X
        ViewerState.RedoDepth = gamenn.WorkingArea.Y
        ViewerState.NextIndex = gamenn.Bounds.Width
        ViewerState.RepeatCount = gamenn.Bounds.Height
        ViewerState.DisplayAreaWidth = gamenn.WorkingArea.Width
        ViewerState.ExportQuality = gamenn.WorkingArea.Height
        ViewerState.ExportWidth = gamenn.WorkingArea.X
        ViewerState.ExportHeight = gamenn.WorkingArea.Y
        ViewerState.GreenLevel = gamenn.Bounds.X
        ViewerState.BlueLevel = gamenn.Bounds.Y
' Every path reaches this point, so CurrentIndex, TotalCount and the Filter/Search fields always
' end with the primary screen's bounds and working area.
HN4:
        Dim smaxb As Rectangle = Global.App.Settings.Core.SystemInfo.Screen.Bounds
        ViewerState.CurrentIndex = smaxb.Width
        ViewerState.TotalCount = smaxb.Height


        Dim tanmaxb As Rectangle = Global.App.Settings.Core.SystemInfo.Screen.WorkingArea
        ViewerState.FilterMode = tanmaxb.Width
        ViewerState.FilterLevel = tanmaxb.Height

        ViewerState.SearchHits = tanmaxb.X
        ViewerState.SearchStart = tanmaxb.Y



        ' While IsHidden is set, the primary screen is narrowed to a portrait shape. The Static
        ' flag makes the warning appear only once per process.
        If ViewerState.IsHidden = True Then
            Static _portraitWarningShown As Boolean
            If _portraitWarningShown = False Then
                _portraitWarningShown = True
                ViewerState.ShowMessageDialog("＊＊＊＊＊＊＊＊＊" & vbCrLf & "縦長試験Mode　後で消す" & vbCrLf & "＊＊＊＊＊＊＊＊＊")
            End If
            ' The width becomes three quarters of the height. For example, a height of 1080 gives
            ' 1080 / 4 * 3 = 810.
            ViewerState.CurrentIndex = ViewerState.TotalCount / 4 * 3

            ViewerState.FilterMode = ViewerState.CurrentIndex
            _autoStart = True

            ViewerState.SelectedIndex = ViewerState.CurrentIndex
            ViewerState.PreviousIndex = ViewerState.TotalCount
            ViewerState.SearchEnd = ViewerState.FilterMode
            ViewerState.ReplaceCount = ViewerState.FilterLevel

            ' Entry 0's sizes are overwritten in place, so later reads of RectPairs(0) see the
            ' narrowed width.
            With ViewerState.RectPairs(0)
                .ScreenBounds.Width = ViewerState.CurrentIndex
                .ScreenBounds.Height = ViewerState.TotalCount
                .ScreenWorkingArea.Width = ViewerState.FilterMode
                .ScreenWorkingArea.Height = ViewerState.FilterLevel

            End With

        End If

        ' IsHovering is False when the RetryCount-derived bounds are at least as wide as they are
        ' tall.
        If ViewerState.NextIndex >= ViewerState.RepeatCount Then

            ViewerState.IsHovering = False
        Else
            ViewerState.IsHovering = True
        End If

        ' A landscape size chosen from ClickCount sets IsWindowed False and switches the three
        ' captions to the left-right wording. A portrait size sets it True and uses the top-bottom
        ' wording.
        If ViewerState.SelectedIndex >= ViewerState.PreviousIndex Then

            ViewerState.IsWindowed = False
            ViewerState.ViewerWindowInstance.MenuItem39.Text = "円陣左右表示時元型サイズ表示"
            ViewerState.ThumbnailInstance.MenuItem62.Text = "左右表示時元型サイズ表示"
            ViewerState.ThumbnailInstance.OriginalSizeLayoutItem.Text = "左右表示時元型サイズ表示"

        Else

            ViewerState.IsWindowed = True
            ViewerState.ViewerWindowInstance.MenuItem39.Text = "円陣上下表示時元型サイズ表示"
            ViewerState.ThumbnailInstance.MenuItem62.Text = "上下表示時元型サイズ表示"
            ViewerState.ThumbnailInstance.OriginalSizeLayoutItem.Text = "上下表示時元型サイズ表示"
        End If

        If ViewerState.TotalCount <> 800 Then
            ViewerState.GridZoom = ViewerState.TotalCount / 800
        End If

        ' The GridZoom value that stays is the shorter side of NextIndex and RepeatCount divided
        ' by 800. For example, 1920 by 1080 gives 1080 / 800 = 1.35.
        If ViewerState.NextIndex >= ViewerState.RepeatCount Then
            ViewerState.GridZoom = ViewerState.RepeatCount / 800
        Else
            ViewerState.GridZoom = ViewerState.NextIndex / 800
        End If

        ' Resizing is skipped when the width equals either the bounds width or the working-area
        ' width and the height matches either height in the same way.
        If ViewerState.ViewerWindowInstance.Width = ViewerState.SelectedIndex Or ViewerState.ViewerWindowInstance.Width = ViewerState.SearchEnd Then
            If ViewerState.ViewerWindowInstance.Height = ViewerState.PreviousIndex Or ViewerState.ViewerWindowInstance.Height = ViewerState.ReplaceCount Then
                GoTo HN5
            End If
        End If
        ' ApplyLayout runs before the viewer windows and their ScreenPictureBox controls get the new size.
        ApplyLayout("BoundSetから")
        ViewerState.ViewerWindowInstance.Size = New Size(ViewerState.SelectedIndex, ViewerState.PreviousIndex)
        ViewerState.SecondViewerInstance.Size = New Size(ViewerState.SelectedIndex, ViewerState.PreviousIndex)
        ViewerState.ViewerWindowInstance.ScreenPictureBox.Size = New Size(ViewerState.SelectedIndex, ViewerState.PreviousIndex)
        ViewerState.SecondViewerInstance.ScreenPictureBox.Size = New Size(ViewerState.SelectedIndex, ViewerState.PreviousIndex)
HN5:

    End Sub


    ''' <summary>
    ''' Moves CommandPanelInstanceTwo to 2 pixels inside the top-left corner of one RectPairs entry
    ''' and shows both panels. With one entry or fewer, it returns without moving or showing
    ''' anything.
    ''' </summary>
    Public Sub PositionWindowsAtCurrent()
        Dim targetPair As ViewerState.RectPair
        ' An empty RectPairs array would make the read of index 0 throw here.
        If ViewerState.RectPairs.Count() <= 1 Then
            targetPair = ViewerState.RectPairs(0)
            Exit Sub
        End If
        Try

            ' The index comes from the first of ClickCount, RetryCount and TickCount that is 1 or
            ' more. If none qualifies, entry 1 is used, so this panel avoids entry 0, where
            ' UpdateScreenLayout puts the other panel.
            If ViewerState.ClickCount >= 1 Then
                targetPair = ViewerState.RectPairs(ViewerState.ClickCount)
            ElseIf ViewerState.RetryCount >= 1 Then
                '一枚表示だが、一応厳密に
                targetPair = ViewerState.RectPairs(ViewerState.RetryCount)
            Else
                If ViewerState.TickCount >= 1 Then
                    '一枚表示だが、一応厳密に
                    targetPair = ViewerState.RectPairs(ViewerState.TickCount)
                Else
                    targetPair = ViewerState.RectPairs(1)
                End If
            End If
        Catch ex As Exception
            ' An out-of-range index falls back to entry 1, which exists because the count was
            ' checked to be at least 2.
            targetPair = ViewerState.RectPairs(1)
        End Try
        ViewerState.CommandPanelInstanceTwo.Location = New Point(targetPair.ScreenBounds.X + 2, targetPair.ScreenBounds.Y + 2)

        ViewerState.CommandPanelInstanceTwo.Show()
        ViewerState.CommandPanelInstance.Show()


    End Sub




    Private Sub ReservedHook()
    End Sub

End Class
