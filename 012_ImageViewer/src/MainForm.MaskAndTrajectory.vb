' Handles the main form's mask, opacity, default-selection, trajectory, gaze-angle and guide
' controls, and holds helpers for finding data files, sizing fonts and applying layout settings.
' The settings handlers copy a control's value into AppSettings, enable or disable the controls
' that depend on it, and end by calling BuildOptionString so the option string follows each
' change. Several checkboxes act as push buttons: their handler does its work only on a check or
' click and clears the box at the end. The mask handlers regenerate masks with MaskImageGenerator,
' refresh TrayMaskForm's sheet and rebuild the grid image. Layout settings go through
' ApplyLayoutSettings and CreateFontFromSettings, which scale by AppSettings.DpiScale and, for
' fonts, by the AppSettings.FontScale that CalculateScaleFactor computes.
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class MainForm
    Inherits Form

    Private Sub LoadMaskImageClick(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox08.CheckedChanged

        ' CheckBox08 works as a button. Unchecking it at the end raises CheckedChanged again, and
        ' this early exit makes that second call do nothing.
        If Not CheckBox08.Checked Then Exit Sub

        Dim message As String = "マスク画像を読み込みますか"
        If MsgBox(message, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            CheckBox08.Checked = False
            Exit Sub
        End If

        ' The main form stays hidden while the modal TrayMaskForm is open and is shown again after
        ' it closes.
        Hide()
        Dim maskForm As New TrayMaskForm
        maskForm.ShowDialog()

        Show()

        ' Deleting the combined MaskAllPos.png and replacing _gridBitmap with a 1x1 placeholder
        ' makes BuildGridImage start from the edited masks instead of the old cached image.
        ' File.Delete does not raise an error when the file is already gone.
        Dim maskPath As String = AppSettings.DataFolder & "\MaskAllPos.png"
        File.Delete(maskPath)
        _gridBitmap = New Bitmap(1, 1)

        BuildGridImage()
        CheckBox08.Checked = False
    End Sub

    Private Sub EnableMaskOnMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles CheckBox45.MouseMove
        CheckBox45.Enabled = True
    End Sub
    Private Sub ApplyMaskSettingClick(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox45.Click
        ' Click is raised after the box has toggled, so CheckBox45.Checked already holds the new
        ' state here, and that state chooses the GenerateAll argument below.
        If MsgBox("マスク画像を球技に設定しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            CheckBox45.Checked = False
            Exit Sub
        End If

        Dim generator As New MaskImageGenerator
        If Not CheckBox45.Checked Then
            generator.GenerateAll(False)
        Else
            generator.GenerateAll(True)
        End If

        Dim maskForm As New TrayMaskForm
        maskForm.RefreshMaskSheet()

        ' This is the same cache reset as in LoadMaskImageClick, so the grid is rebuilt from the
        ' regenerated masks.
        Dim maskPath As String = AppSettings.DataFolder & "\MaskAllPos.png"
        File.Delete(maskPath)
        _gridBitmap = New Bitmap(1, 1)

        BuildGridImage()
        CheckBox45.Checked = False
    End Sub
    Private Sub RevertToUserMask(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox54.Click
        Dim message As String = "現在の型マスクを削除してユーザーマスクに戻しますか"
        If MsgBox(message, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            CheckBox54.Checked = False
            Exit Sub
        End If

        ' This regenerates with True and then runs ProcessMaskFolder. Unlike the two handlers
        ' above, it does not delete MaskAllPos.png before BuildGridImage.
        Dim generator As New MaskImageGenerator
        generator.GenerateAll(True)
        generator.ProcessMaskFolder()
        Dim maskForm As New TrayMaskForm
        maskForm.RefreshMaskSheet()
        BuildGridImage()

        CheckBox54.Checked = False
    End Sub
    Private Sub RevertToDefaultMask(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox55.Click
        Dim message As String = "現在の型マスクを削除して初期マスクに戻しますか"
        If MsgBox(message, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            CheckBox55.Checked = False
            Exit Sub
        End If

        Dim generator As New MaskImageGenerator
        ' This differs from RevertToUserMask only by passing False and skipping ProcessMaskFolder.
        generator.GenerateAll(False)
        Dim maskForm As New TrayMaskForm
        maskForm.RefreshMaskSheet()
        BuildGridImage()
        CheckBox55.Checked = False
    End Sub
    ''' <summary>
    ''' Inverts the image in place through a locked copy of its pixel bytes. The length assumes four
    ''' bytes per pixel and rows with no padding, as in 32-bit formats. LockBits is given the
    ''' bitmap's own pixel format.
    ''' </summary>
    Public Sub InvertBitmap(ByRef source As Bitmap)
        Dim bounds As New Rectangle(0, 0, source.Width, source.Height)
        Dim data As Drawing.Imaging.BitmapData = source.LockBits(bounds, Drawing.Imaging.ImageLockMode.ReadWrite, source.PixelFormat)
        Dim scan0 As IntPtr = data.Scan0
        Dim length As Integer = source.Width * source.Height * 4
        Dim bytes((length - 1)) As Byte
        Marshal.Copy(scan0, bytes, 0, length)
        Dim startIndex As Integer = 0
        ' Only the first byte of each pixel is read. Its inverse is written to all three colour
        ' bytes, so the output is grey, and the fourth byte is left alone. Example: a first byte
        ' of 200 gives 55 in all three colour bytes.
        For index As Integer = startIndex To bytes.Length - 1 Step 4
            Dim inverted As Integer = 255 - bytes(index)
            bytes(index) = CByte(inverted)
            bytes(index + 1) = CByte(inverted)
            bytes(index + 2) = CByte(inverted)
        Next
        ' The changed bytes must be copied back before UnlockBits, or the bitmap keeps its old
        ' pixels.
        Marshal.Copy(bytes, 0, scan0, length)
        source.UnlockBits(data)
    End Sub
    Private Sub OnLowOpacityScroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HScrollBar12.Scroll
        ' Setting NumericUpDown11.Value below raises its ValueChanged handler, which also updates
        ' Label13 and calls BuildOptionString. One scroll can therefore rebuild the option string
        ' twice.
        AppSettings.LowOpacity = HScrollBar12.Value
        NumericUpDown11.Value = AppSettings.LowOpacity
        BuildOptionString()
    End Sub
    Private Sub OnLowOpacityValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown11.ValueChanged
        AppSettings.LowOpacity = CInt(NumericUpDown11.Value)
        ' Setting the scroll bar's Value from code does not raise Scroll, so the two handlers do
        ' not call each other in a loop.
        HScrollBar12.Value = AppSettings.LowOpacity
        Label13.Text = "低透 " & AppSettings.LowOpacity & "%"
        BuildOptionString()
    End Sub
    Private Sub UpdateOpacityControls(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox09.CheckedChanged
        AppSettings.LowOpacityEnabled = CheckBox09.Checked
        ' The low-opacity controls are usable only when both the general switch and the
        ' low-opacity switch are on. When they are off, the label's text takes the background
        ' colour.
        If AppSettings.OpacityEnabled And AppSettings.LowOpacityEnabled Then
            Label13.ForeColor = Color.Black
            HScrollBar12.Enabled = True
            NumericUpDown11.Enabled = True
        Else
            Label13.ForeColor = Control.DefaultBackColor
            HScrollBar12.Enabled = False
            NumericUpDown11.Enabled = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnTextChangedHighlight(ByVal sender As Object, ByVal e As EventArgs) Handles PathTextBox.TextChanged

        ' Static locals keep their values between calls. The starting length of 1 means an empty
        ' box at the first call still counts as a change.
        Static _lastTextLength As Integer = 1
        If _lastTextLength <> Len(PathTextBox.Text) Then
            _lastTextLength = Len(PathTextBox.Text)
            Static _isLongText As Boolean = False

            Dim isLong As Boolean = False
            ' The threshold is strict: 100 characters keeps the normal look and 101 turns the box
            ' pink. The work below runs only when the length crosses the threshold, not on every
            ' edit.
            If _lastTextLength > 100 Then isLong = True
            If _isLongText <> isLong Then
                _isLongText = isLong
                If Not _isLongText Then
                    PathTextBox.BackColor = Control.DefaultBackColor
                    PathTextBox.Refresh()
                    Label15.Visible = False
                Else
                    PathTextBox.BackColor = Color.LightPink
                    PathTextBox.Refresh()
                    Label15.Visible = True
                    Label15.Refresh()
                    ' The blink is skipped while _isLoading is set or in quiet mode. The
                    ' pink colour and Label15 still change.
                    If Not _isLoading AndAlso Not AppSettings.QuietMode Then
                        ' The blink runs on the UI thread. It lasts up to 40 cycles of two 150 ms
                        ' sleeps, about 12 seconds in all.
                        Dim startPosition As Point = Windows.Forms.Cursor.Position
                        Label14.Visible = True
                        For blinkCount As Integer = 1 To 40
                            Label14.ForeColor = Color.Red
                            Label14.Refresh()
                            Threading.Thread.Sleep(150)
                            Label14.ForeColor = Color.Green
                            Label14.Refresh()
                            Threading.Thread.Sleep(150)
                            ' Moving the mouse after at least four cycles ends the loop by pushing
                            ' the counter past 40. Because 10000 Mod 10 is 0, DoEvents still runs
                            ' once on the way out. Otherwise it runs at cycles 10, 20, 30 and 40,
                            ' so the window can repaint and take input.
                            If Windows.Forms.Cursor.Position <> startPosition AndAlso blinkCount >= 4 Then blinkCount = 10000
                            If blinkCount Mod 10 = 0 Then Application.DoEvents()
                        Next
                        Label14.Visible = False
                    End If
                End If
                ' Label16 copies the box's colour in both branches, so it is updated only when the
                ' length crosses the threshold.
                Label16.BackColor = PathTextBox.BackColor
            End If
        End If
    End Sub
    Private Function IsViewerFolder() As Boolean
        ' Returns True only for a startup folder named 半透明viewer or 半透明画像viewer, compared after
        ' lowering case, or for a folder named debug that holds a matching executable. Every other
        ' branch returns False.
        Dim result As Boolean = False
        Dim folderPath As String = Application.StartupPath
        Dim folderName As String = Path.GetFileName(folderPath).ToLower
        If folderName = "半透明viewer" Then
            result = True
        ElseIf folderName = "半透明画像viewer" Then
            result = True
        ElseIf folderName = "debug" Then
            Dim basePath As String = folderPath & "\半透明Viewer"
            Dim exePath As String = basePath & ".exe"
            If File.Exists(exePath) Then
                result = True
            Else
                exePath = basePath & "_" & ".exe"
                If File.Exists(exePath) Then
                    result = True
                Else
                    ' Tries the suffixes 1 to 99, each with and without a trailing underscore, and
                    ' returns at the first file found. For example, 半透明Viewer7_.exe is checked
                    ' right after 半透明Viewer7.exe.
                    For index As Integer = 1 To 99
                        exePath = basePath & index & ".exe"
                        If File.Exists(exePath) Then
                            result = True
                            Return result
                        End If
                        exePath = basePath & index & "_" & ".exe"
                        If File.Exists(exePath) Then
                            result = True
                            Return result
                        End If
                    Next
                    result = False
                End If
            End If
        ElseIf folderName = "exe色々" Then
            result = False
        Else
            folderPath = Path.GetDirectoryName(folderPath)
            folderName = Path.GetFileName(folderPath).ToLower
            If folderName = "起動時刻管理" Then
                result = False
            ElseIf folderName = "起動時刻管理_" Then
                result = False
            Else
                result = False
            End If
        End If
        Return result
    End Function
    Private Sub RefreshCheckBoxLabel(ByVal sender As Object, ByVal e As EventArgs) Handles AlwaysCheckBox.MouseEnter
        ' On hover, the short label grows to the full text with the ComboBox19 item appended and
        ' is raised above neighbouring controls. ResetCheckBoxLabel undoes this when the mouse
        ' leaves.
        Dim currentFont As Font = AlwaysCheckBox.Font
        AlwaysCheckBox.Text = "無指定時常に"
        If AlwaysCheckBox.Checked Then
            ' SelectedItem is concatenated as it is, so with no selection nothing follows the
            ' prefix.
            AlwaysCheckBox.Text &= ComboBox19.SelectedItem
            AlwaysCheckBox.Font = New Font(currentFont, FontStyle.Underline)
        Else
            AlwaysCheckBox.Text &= " ??"
            AlwaysCheckBox.Font = New Font(currentFont, FontStyle.Regular)
        End If
        AlwaysCheckBox.BringToFront()
    End Sub
    Private Sub ResetCheckBoxLabel(ByVal sender As Object, ByVal e As EventArgs) Handles AlwaysCheckBox.MouseLeave
        AlwaysCheckBox.Text = "常"
        Dim currentFont As Font = AlwaysCheckBox.Font
        AlwaysCheckBox.Font = New Font(currentFont, FontStyle.Regular)
        AlwaysCheckBox.SendToBack()
    End Sub
    Private Sub OnCheckBoxStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AlwaysCheckBox.CheckedChanged
        IsLaunched = False
        AppSettings.AlwaysApply = AlwaysCheckBox.Checked
        ' The label is built the same way as in RefreshCheckBoxLabel, so a change made while
        ' hovering shows at once.
        AlwaysCheckBox.Text = "無指定時常に"
        Dim currentFont As Font = AlwaysCheckBox.Font
        If AlwaysCheckBox.Checked Then
            AlwaysCheckBox.Text &= ComboBox19.SelectedItem
            AlwaysCheckBox.Font = New Font(currentFont, FontStyle.Underline)
        Else
            AlwaysCheckBox.Text &= " ??"
            AlwaysCheckBox.Font = New Font(currentFont, FontStyle.Regular)
        End If
        BuildOptionString()
    End Sub
    Private Sub OnEnableSettingChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox17.CheckedChanged
        IsLaunched = False
        AppSettings.DefaultSelectionEnabled = CheckBox17.Checked
        ' Both the combo box and the 常 checkbox depend on this switch.
        ComboBox19.Enabled = AppSettings.DefaultSelectionEnabled
        AlwaysCheckBox.Enabled = AppSettings.DefaultSelectionEnabled
        BuildOptionString()
    End Sub
    Private Sub OnDefaultSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox19.SelectedIndexChanged
        ' Selection changes are ignored while _isLoading is set.
        If _isLoading Then Exit Sub
        ' The index is stored, not the item text.
        AppSettings.DefaultSelectionIndex = ComboBox19.SelectedIndex
        BuildOptionString()
    End Sub
    Private Sub OnFeatureCheckChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox21.CheckedChanged
        AppSettings.TrajectoryEnabled = CheckBox21.Checked
        ' Panel42 is enabled exactly when the trajectory controls are disabled, so only one of the
        ' two groups is usable at a time.
        If AppSettings.TrajectoryEnabled Then
            Panel22.Enabled = True
            NumericUpDown20.Enabled = True
            Label46.Enabled = True
            Panel42.Enabled = False
            ComboBox47.Enabled = True
        Else
            Panel22.Enabled = False
            NumericUpDown20.Enabled = False
            Label46.Enabled = False
            Panel42.Enabled = True
            ComboBox47.Enabled = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnSymmetryChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox47.SelectedIndexChanged
        ' Maps the item text to a mode number from 0 to 4. An empty or unlisted text leaves
        ' SymmetryMode as it was, but the option string is still rebuilt.
        Select Case CStr(ComboBox47.SelectedItem)
            Case ""

            Case "対称なし" : AppSettings.SymmetryMode = 0
            Case "X対称" : AppSettings.SymmetryMode = 1
            Case "Y対称" : AppSettings.SymmetryMode = 2
            Case "XY対称" : AppSettings.SymmetryMode = 3
            Case "点対称" : AppSettings.SymmetryMode = 4
        End Select

        BuildOptionString()
    End Sub
    Private Sub OnAxisValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown20.ValueChanged
        ' LoadTrajectoryName can set NumericUpDown20 to 1. That raises this handler again for
        ' number 1 before the outer call goes on to the button text and the option string.
        AppSettings.TrajectoryNumber = CInt(NumericUpDown20.Value)
        LoadTrajectoryName()
        UpdateRepeatButtonText()
        BuildOptionString()
    End Sub
    Private Sub OnRepeatCheckChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox26.CheckedChanged
        ' Panel41 holds the repeat limits. The button text is recomputed because it shows 無限 only
        ' when repeat is on.
        AppSettings.RepeatEnabled = CheckBox26.Checked
        Panel41.Enabled = AppSettings.RepeatEnabled
        UpdateRepeatButtonText()
        BuildOptionString()
    End Sub
    Private Sub OnTimeRatioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown23.ValueChanged
        AppSettings.LineTimeRatio = CInt(NumericUpDown23.Value)
        BuildOptionString()
    End Sub
    Private Sub OnLoopCountCheckChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox35.CheckedChanged
        AppSettings.LineLoopCountEnabled = CheckBox35.Checked
        Panel39.Enabled = AppSettings.LineLoopCountEnabled
        If AppSettings.LineLoopCountEnabled Then
            ' The count and seconds limits exclude each other. Clearing the other box runs its own
            ' handler, which updates its panel and the button text.
            CheckBox34.Checked = False
        End If
        UpdateRepeatButtonText()
        BuildOptionString()
    End Sub
    Private Sub OnLoopSecondsCheckChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox34.CheckedChanged
        ' This mirrors OnLoopCountCheckChanged: checking this box clears CheckBox35.
        AppSettings.LineLoopSecondsEnabled = CheckBox34.Checked
        Panel40.Enabled = AppSettings.LineLoopSecondsEnabled
        If AppSettings.LineLoopSecondsEnabled Then
            CheckBox35.Checked = False
        End If
        UpdateRepeatButtonText()
        BuildOptionString()
    End Sub
    Private Sub OnLoopCountChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown33.ValueChanged
        AppSettings.LineLoopCount = CInt(NumericUpDown33.Value)
        BuildOptionString()
    End Sub
    Private Sub OnLoopSecondsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown36.ValueChanged
        AppSettings.LineLoopSeconds = CInt(NumericUpDown36.Value)
        BuildOptionString()
    End Sub
    Private Sub OnModeCheckChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox27.CheckedChanged
        ' Gaze mode locks CheckBox21 but does not clear it, so a checked trajectory setting stays
        ' in AppSettings while gaze is on.
        AppSettings.GazeEnabled = CheckBox27.Checked
        If AppSettings.GazeEnabled Then
            NumericUpDown28.Enabled = True
            CheckBox21.Enabled = False
        Else
            NumericUpDown28.Enabled = False
            CheckBox21.Enabled = True
        End If
        BuildOptionString()
    End Sub
    Private Sub OnAngleValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown28.ValueChanged
        AppSettings.GazeAngle = CInt(NumericUpDown28.Value)
        ' Wraps the angle into 0 to 359: any negative value becomes 355 and 360 becomes 0. Setting
        ' Value raises this handler again with an in-range value, which changes nothing further.
        If AppSettings.GazeAngle < 0 Then
            AppSettings.GazeAngle = 360 - 5
            NumericUpDown28.Value = AppSettings.GazeAngle
        End If
        If AppSettings.GazeAngle >= 360 Then
            AppSettings.GazeAngle = 0
            NumericUpDown28.Value = AppSettings.GazeAngle
        End If
        NumericUpDown28.Refresh()
        BuildOptionString()
    End Sub
    Private Sub LaunchTrajectoryTool(ByVal sender As Object, ByVal e As EventArgs) Handles Button32.Click, LinkLabel49.Click
        ' Looks first for the tool next to the executable, then for a shortcut named after it with
        ' " - ショートカット.lnk". The shortcut path and toolPath are passed to ReadShortcut, and
        ' toolPath is then launched.
        Dim toolPath As String = Application.StartupPath & "\軌跡作成.exe"
        If Not File.Exists(toolPath) Then
            Dim shortcutPath As String = Application.StartupPath & "\軌跡作成.exe - ショートカット.lnk"
            If Not File.Exists(shortcutPath) Then
                MsgBox("軌跡作成.exeが見つかりません")
                ' With neither file present, the button is disabled.
                Button32.Enabled = False
                Exit Sub
            End If
            Dim arguments As String = ""
            Dim minimized As Boolean = False
            ReadShortcut(shortcutPath, toolPath, arguments, minimized)
        End If
        Hide()
        ' Shell with Wait set to True blocks until the tool exits, so the form stays hidden for
        ' the whole run.
        Shell(toolPath, AppWinStyle.NormalFocus, True)
        Show()
    End Sub
    Private Sub OpenManualClick(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox43.CheckedChanged

        ' This acts as a button like CheckBox08: the early exit ignores the unchecking done below.
        If Not CheckBox43.Checked Then Exit Sub

        Dim fileName As String = "※半透明Viewerのオプション一覧_説明書.txt"
        Dim manualPath As String
        ' showError is False, so a missing manual does not end the program. FindDataFile then
        ' returns a path that does not exist, and the checkbox is disabled.
        manualPath = CStr(FindDataFile(fileName, False))
        If Not File.Exists(manualPath) Then
            CheckBox43.Checked = False
            CheckBox43.Enabled = False
            Exit Sub
        End If
        CheckBox43.Checked = False
        ' Process.Start with a document path opens the file in the program associated with .txt
        ' files.
        System.Diagnostics.Process.Start(manualPath)
    End Sub
    Public Function FindDataFile(ByVal fileName As String, ByVal showError As Boolean) As Object
        Dim folder As String
        Dim candidate As String

        ' Searches folders in a fixed order and returns the first path that exists:
        ' StartupPath\data, StartupPath, its parent, parent\data, parent\data\data, the
        ' grandparent, then 説明書 and Exe under StartupPath and under its parent. Example: from
        ' C:\A\B, the parent checks are C:\A, C:\A\data and C:\A\data\data.
        folder = Application.StartupPath & "\data"
        candidate = folder & "\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        folder = Application.StartupPath
        candidate = folder & "\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        folder = Path.GetDirectoryName(folder)
        candidate = folder & "\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        folder &= "\data"
        candidate = folder & "\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        folder &= "\data"
        candidate = folder & "\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        folder = Application.StartupPath
        folder = Path.GetDirectoryName(Application.StartupPath)
        folder = Path.GetDirectoryName(folder)

        candidate = folder & "\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        If File.Exists(candidate) = True Then Return candidate

        candidate = Application.StartupPath & "\説明書\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        candidate = Path.GetDirectoryName(Application.StartupPath) & "\説明書\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        candidate = Application.StartupPath & "\Exe\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        candidate = Path.GetDirectoryName(Application.StartupPath) & "\Exe\" & fileName
        If File.Exists(candidate) = True Then Return candidate

        ' When nothing is found, the last candidate (StartupPath's parent plus Exe) is returned
        ' even though it does not exist, so callers must check it.
        If Not showError Then Return candidate

        ' With showError set, the timer is started, the message is shown and ExitApplication is
        ' called. The missing path is still returned to the caller.
        ExitTimer.Enabled = True
        Dim message As String
        message = "「" & fileName & "」 が見つかりません"
        MsgBox(message)
        ExitApplication()
        Return candidate
    End Function
    Private Sub LoadTrajectoryName()
        Dim fileNumber As Integer
        Dim nameText, dataPath As String

        ' Trajectory files live in a Viewer軌跡 folder beside the data folder, one file per number,
        ' named 軌跡 plus the number plus .dat.
        Dim folder As String = Path.GetDirectoryName(AppSettings.DataFolder)
        folder &= "\Viewer軌跡"
        If Not Directory.Exists(folder) Then GoTo L_99

        dataPath = folder & "\軌跡" & AppSettings.TrajectoryNumber & ".dat"
        ' Number 0 never reads a file and shows a placeholder name. If no file exists for 0, the
        ' selector moves to 1, which raises OnAxisValueChanged and loads trajectory 1.
        If AppSettings.TrajectoryNumber = 0 Then
            Label46.Text = "名称 : ******"
            If Not File.Exists(dataPath) Then
                NumericUpDown20.Value = 1
            End If
            Exit Sub
        Else
            If Not File.Exists(dataPath) Then GoTo L_99
        End If
        nameText = ""
        fileNumber = FreeFile()
        Try
            FileOpen(fileNumber, dataPath, OpenMode.Input)
            ' LineInput skips the first line, and the name is the second field read by Input after
            ' it. For a second line a,b, the label shows b. Any read error closes the file and
            ' shows the not-found text.
            nameText = LineInput(fileNumber)
            Input(fileNumber, nameText)
            Input(fileNumber, nameText)
            Label46.Text = "名称 : " & nameText
        Catch ex As Exception
            FileClose(fileNumber)
            GoTo L_99
        End Try
        Try
            ' The close sits in its own Try, so a failure there does not reach the not-found
            ' label.
            FileClose(fileNumber)
        Catch ex As Exception

        End Try
        Exit Sub
L_99:
        Label46.Text = "名称 : 該当なし"
    End Sub
    Private Sub UpdateRepeatButtonText()
        If Not CheckBox26.Checked Then
            CheckBox26.Text = "繰り返し"
        Else
            ' "無限" is shown only when repeat is on and neither the 回 nor the 秒 box is
            ' checked.
            If Not CheckBox35.Checked And Not CheckBox34.Checked Then
                CheckBox26.Text = "繰り返し　無限"
            Else
                CheckBox26.Text = "繰り返し"
            End If
        End If
    End Sub
    Private Sub CalculateScaleFactor()
        ' Measures a ■ at 80 points on a 96 by 96 bitmap and sets FontScale to the ratio of
        ' 156.3542 to the measured width. Example: a measured width of 130 gives 1.2027246...,
        ' which is cut to 1.202724.
        Const imageSize As Integer = 96
        Dim canvas As New Bitmap(imageSize, imageSize)
        Dim gr As Graphics = Graphics.FromImage(canvas)
        Dim measureFont As New Font(" ", 80)
        Dim measured As SizeF = gr.MeasureString("■", measureFont)
        measureFont.Dispose()
        gr.Dispose()
        canvas.Dispose()
        Dim targetWidth As Single = 156.3542F
        Dim measuredWidth As Single = measured.Width
        Dim precision As Single = 1000000
        AppSettings.FontScale = targetWidth / measuredWidth
        ' Int truncates after multiplying by a million, keeping six decimals without rounding up.
        AppSettings.FontScale = Int(AppSettings.FontScale * precision) / precision
    End Sub

    Public Sub ApplyLayoutSettings(ByVal target As Object, ByVal xText As String, ByVal yText As String, ByVal widthText As String, ByVal heightText As String, ByVal fontNameText As String, ByVal fontSizeText As String, ByVal fontStyleText As String)
        ' Each text field may be "-", which means leave that value as it is. Sizes and positions
        ' are multiplied by AppSettings.DpiScale and rounded by CInt.
        If target.Equals(_formSizeTarget) Then
            ' The resize is skipped only when both width and height are "-". A single "-" goes
            ' through Val, which returns 0 for it.
            If widthText = "-" And heightText = "-" Then GoTo L_2
            Dim newWidth As Integer = CInt(Val(widthText) * AppSettings.DpiScale)
            Dim newHeight As Integer = CInt(Val(heightText) * AppSettings.DpiScale)
            ClientSize = New Size(newWidth, newHeight)
L_2:
            ' With no position given, the form is centred over the current overlay item. For an
            ' item at X 100 with width 400 and a form width of 200, the left edge goes to 400/2 -
            ' 200/2 + 100 = 200.
            If xText = "-" And yText = "-" Then
                With AppSettings.OverlayItems(AppSettings.CurrentItemIndex)
                    Dim centerX As Integer = CInt(.ItemSize.Width / 2 - Width / 2 + .ItemLocation.X)
                    Dim centerY As Integer = CInt(.ItemSize.Height / 2 - Height / 2 + .ItemLocation.Y)
                    Location = New Point(centerX, centerY)
                End With
            End If
            Refresh()
            Exit Sub
        End If

        If target.Equals(_defaultFontTarget) Then
            ' remember is True here, so this font also becomes the default that
            ' CreateFontFromSettings uses for later "-" fields.
            _labelFont = CreateFontFromSettings(fontNameText, fontSizeText, fontStyleText, True)
            Exit Sub
        End If

        ' target is late bound, so any control with Location, Size and Font works. Unlike in the
        ' form branch, a single "-" keeps the control's current value. Example: x "120" and y "-"
        ' with DpiScale 1.5 give newX 180 and the current Y.
        With target
            If xText = "-" And yText = "-" Then GoTo L_4
            Dim newX As Integer = CInt(Val(xText) * AppSettings.DpiScale)
            Dim newY As Integer = CInt(Val(yText) * AppSettings.DpiScale)
            If xText = "-" Then newX = .Location.X
            If yText = "-" Then newY = .Location.Y
            .Location = New Point(newX, newY)
L_4:
            If widthText = "-" And heightText = "-" Then GoTo L_6
            newX = CInt(Val(widthText) * AppSettings.DpiScale)
            newY = CInt(Val(heightText) * AppSettings.DpiScale)
            If widthText = "-" Then newX = .Size.Width
            If heightText = "-" Then newY = .Size.Height
            .Size = New Point(newX, newY)
L_6:
            If fontNameText = "-" And fontSizeText = "-" And fontStyleText = "-" Then GoTo L_8
            .font = CreateFontFromSettings(fontNameText, fontSizeText, fontStyleText, False)
L_8:
            ' When all three font fields are "-", the control takes _labelFont, the font last set
            ' through the default-font target.
            If fontNameText = "-" And fontSizeText = "-" And fontStyleText = "-" Then .Font = _labelFont
        End With
    End Sub
    Private Function CreateFontFromSettings(ByVal fontName As String, ByVal sizeText As String, ByVal styleText As String, ByVal remember As Boolean) As Font
        ' The static defaults start from Control.DefaultFont. Each call with remember set to True
        ' replaces them, so every later "-" field falls back to the last remembered value.
        Static _defaultFontName As String = Control.DefaultFont.Name
        Static _defaultFontSize As Single = Control.DefaultFont.Size
        Static _defaultFontStyle As FontStyle = Control.DefaultFont.Style
        Static _defaultFont As Font = Control.DefaultFont

        ' When all three fields are "-", the shared remembered font object is returned instead of
        ' a new one.
        If fontName = "-" And sizeText = "-" And styleText = "-" Then Return _defaultFont
        ' The size is the given number times DpiScale times FontScale: "10" with 1.25 and 1.2
        ' gives 15. A "-" size takes the remembered size, which is used as stored without being
        ' scaled again.
        Dim fontSize As Single = CSng(Val(sizeText) * AppSettings.DpiScale * AppSettings.FontScale)
        Dim style As FontStyle
        ' Each letter of the style text adds a flag, so "BU" gives bold and underline. Other
        ' letters are ignored, and because Regular is zero, R adds nothing.
        For index As Integer = 1 To Len(styleText)
            Dim letter As String
            letter = Mid(styleText, index, 1)
            If letter = "R" Then style = style Or FontStyle.Regular
            If letter = "B" Then style = style Or FontStyle.Bold
            If letter = "I" Then style = style Or FontStyle.Italic
            If letter = "U" Then style = style Or FontStyle.Underline
            If letter = "S" Then style = style Or FontStyle.Strikeout
        Next index

        If fontName = "-" Then fontName = _defaultFontName
        If sizeText = "-" Then fontSize = _defaultFontSize
        If styleText = "-" Then style = _defaultFontStyle

        Dim newFont As New Font(fontName, fontSize, style)

        If remember Then
            _defaultFontName = fontName
            _defaultFontSize = fontSize
            _defaultFontStyle = style
            _defaultFont = newFont
        End If

        Return newFont
    End Function
    Private Sub OnGuideCheckChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox48.CheckedChanged
        AppSettings.GuideEnabled = CheckBox48.Checked
        ' Turning the guide on clears ThirteenthOptionCheckBox and both crop checkboxes, places
        ' SlidePanel where Panel53 sits and repaints the two previews.
        If AppSettings.GuideEnabled Then
            ThirteenthOptionCheckBox.Checked = False
            SlidePanel.Location = Panel53.Location
            SlidePanel.Visible = True
        Else
            SlidePanel.Visible = False
        End If

        If AppSettings.GuideEnabled Then
            NumericUpDown57.Enabled = True
            HScrollBar56.Enabled = True
            Crop4EdgeCheckBox.Checked = False
            CropCenterCheckBox.Checked = False
            PictureBox73.Refresh()
            ImagePreview.Refresh()
        Else
            NumericUpDown57.Enabled = False
            HScrollBar56.Enabled = False
        End If
        BuildOptionString()
    End Sub
End Class
