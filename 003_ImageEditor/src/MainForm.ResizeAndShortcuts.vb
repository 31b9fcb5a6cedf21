' Rescales the form when a resize ends, tracks whether the pointer is over the preview or the tab
' area, recolours three controls from the wheel direction, opens a file in an external viewer, and
' builds desktop shortcuts on first run. OnFormResize picks ScaleFactor from whichever client
' dimension changed most since the last resize, clamps it to the screen and a 600-pixel window
' height, then rescales the centre and calls MapToImage and RefreshGuide. CreateShortcuts sets the
' shared DropHintText before calling CreateShortcut, which reads that field as the shortcut
' description. SetupMarkerPath is written last, so later runs skip shortcut creation.
Imports System.IO

Partial Public Class MainForm
    Inherits Form

#Region "場面"


    '形状変更時の場面の拡大率の設定
    Private Sub OnFormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Kept so the centre can be rescaled from the old factor, and so the form is recentred
        ' only when the final factor differs.
        Dim previousScale = ScaleFactor

        'フォームの現在最大化済の大きさを取得
        Dim screenWidth = My.Computer.Screen.WorkingArea.Width
        Dim screenHeight = My.Computer.Screen.WorkingArea.Height

        'フォーム現在クライアント領域の大きさ取得
        Dim widthRatio As Single = Me.ClientSize.Width / 996
        Dim heightRatio As Single = Me.ClientSize.Height / 649

        Dim clientWidth, clientHeight As Integer
        clientWidth = Me.ClientSize.Width
        clientHeight = Me.ClientSize.Height

        ' The axis the user dragged further since the last resize wins, and ties go to width. From
        ' a baseline of 996 x 649, dragging to 1200 x 660 gives diffs of 204 and 11, so
        ' ScaleFactor = 1200 / 996 ≈ 1.205.
        If Math.Abs(clientWidth - BaseClientWidth) >= Math.Abs(clientHeight - BaseClientHeight) Then
            ScaleFactor = widthRatio
        Else
            ScaleFactor = heightRatio
        End If

        Dim frameWidth = Me.Width - clientWidth
        Dim frameHeight = Me.Height - clientHeight

        'フォームの倍率変化後の最小サイズ設定
        Dim minHeight As Integer = 600
        ' The minimum size keeps the 996:649 proportion at a 600-pixel window height. With a
        ' 39-pixel frame height, minScale = 561 / 649 ≈ 0.864, so the minimum width is about 861
        ' plus the frame width.
        Dim minScale As Single = (minHeight - frameHeight) / 649
        Dim minWidth As Integer = 996 * minScale + frameWidth
        Me.MinimumSize = New Point(minWidth, minHeight)

        ' フォームが最大化できるサイズ内に納める
        If 996 * ScaleFactor + frameWidth > screenWidth Then
            ScaleFactor = (screenWidth - frameWidth) / 996
        End If
        If 649 * ScaleFactor + frameHeight > screenHeight Then
            ScaleFactor = (screenHeight - frameHeight) / 649
        End If

        Dim i As Object
        i = 649 * ScaleFactor + frameHeight '現在のウィンドウY軸寸法
        ' Runs after the screen clamps, so the 600-pixel floor wins on a screen too small for it;
        ' the factor it sets is the same minScale computed above.
        If i <= 600 Then
            ScaleFactor = (600 - frameHeight) / 649
        End If

        RefreshFont()

        ' フォーム前回サイズ登録
        BaseClientWidth = Me.ClientSize.Width
        BaseClientHeight = Me.ClientSize.Height

        ' The form is recentred in the working area only when clamping or the drag changed the
        ' factor.
        If previousScale <> ScaleFactor Then
            ' フォーム位置変更
            Dim newLeft, newTop As Integer
            newLeft = screenWidth / 2 - Me.Width / 2
            newTop = screenHeight / 2 - Me.Height / 2
            Me.Location = New Point(newLeft, newTop)
        End If

        ' Dividing by the old factor and multiplying by the new one keeps the centre at the same
        ' unscaled spot. For example, 300 at 1.5 becomes 200, then 240 at 1.2. previousScale must
        ' not be zero.
        _centerX = _centerX / previousScale * ScaleFactor
        _centerY = _centerY / previousScale * ScaleFactor

        ' Called only after ScaleFactor and the centre hold their final values.
        MapToImage(0, 0, AnchorX, AnchorY)
        MapToImage(_imageWidth, _imageHeight, ScaledOffsetX, ScaledOffsetY)

        RefreshGuide()
    End Sub

    Private Sub OnPanelMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewPictureBox.MouseEnter
        ' The picture box is repainted so it shows the new flag at once.
        IsPanelActive = True
        PreviewPictureBox.Refresh()
    End Sub

    Private Sub OnPanelMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewPictureBox.MouseLeave
        IsPanelActive = False
        PreviewPictureBox.Refresh()
    End Sub

    Private Sub OnPanelEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        HoverLabel1.MouseEnter, HoverLabel2.MouseEnter, HoverLabel3.MouseEnter, InfoLabel3.MouseEnter, MainTabControl.MouseEnter, FirstTabPage.MouseEnter, SecondTabPage.MouseEnter, TabPageOne.MouseEnter, FourthTabPage.MouseEnter, TabPageTwo.MouseEnter, TabPageThree.MouseEnter, ThirdTabPage.MouseEnter

        ' Entering any of these labels or tab pages also marks the panel active; only leaving the
        ' picture box clears the flag.
        IsPanelActive = True
        PreviewPictureBox.Refresh()

    End Sub

    Private Sub HighlightOnWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' A delta of exactly 30 changes nothing. A normal notch down (-120) sets the highlight,
        ' and a notch up (+120) clears it.
        If e.Delta < 30 Then
            IsHighlighted = True
        End If

        If e.Delta > 30 Then
            IsHighlighted = False
        End If

        ' Yellow marks ActionButton12 alone, or ActionButton16 and ClickLabel1 together, never
        ' both sides.
        If IsHighlighted Then
            Me.ActionButton12.BackColor = Color.Yellow
            Me.ActionButton16.BackColor = Control.DefaultBackColor
            Me.ClickLabel1.BackColor = Control.DefaultBackColor
        Else
            Me.ActionButton12.BackColor = Control.DefaultBackColor
            Me.ActionButton16.BackColor = Color.Yellow
            Me.ClickLabel1.BackColor = Color.Yellow
        End If
    End Sub

    Private Sub LaunchViewer() ' Viewerアプリケーション起動
        ' Nothing is launched when the file to open is missing.
        If Not File.Exists(ViewerFilePath) Then Exit Sub

        Dim path1, path2 As String
        Dim viewerFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Galrero\半透明Viewer"
        If Not Directory.Exists(viewerFolder) Then
            ' Falls back to the 32-bit Program Files folder by appending " (x86)" to the
            ' ProgramFiles path.
            viewerFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\Galrero\半透明Viewer"
        End If

        ' Tried in order: no suffix, then "_", then each digit without and with an underscore.
        Dim suffixes = New String() {"", "_", "0", "0_", "1", "1_", "2", "2_", "3", "3_", "4", "4_", "5", "5_", "6", "6_", "7", "7_", "8", "8_", "9", "9_"}

        path2 = viewerFolder & "\半透明Viewer2.exe"
        ' The fixed "2" executable takes precedence and skips the search; otherwise the first
        ' suffix whose file exists is used, and if none exists nothing starts.
        If File.Exists(path2) Then
        Else
            path1 = viewerFolder
            If Not Directory.Exists(path1) Then Exit Sub
            For Each suffix In suffixes
                path2 = path1 & "\半透明Viewer" & suffix & ".exe"
                If File.Exists(path2) Then GoTo StartViewer
            Next
            Exit Sub
        End If
StartViewer:

        ' The path is quoted so a path with spaces reaches the viewer as one argument.
        Process.Start(path2, """" & ViewerFilePath & """")

    End Sub

    Private Sub CreateShortcuts() ' 特殊ショートカット作成
        ' 作成済ならスルー
        If File.Exists(SetupMarkerPath) Then Exit Sub ' 最初起動では常に実施

        Dim startupPath = Application.StartupPath
        Dim desktopFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\半透明貼付"

        Dim path3, path1, pathz, pathk, pathh As String
        path3 = startupPath & "\半透明貼付3.exe"
        pathz = startupPath & "\即切抜4.exe"
        path1 = startupPath & "\フォルダ毎DragDrop.exe"
        pathk = startupPath & "\即切抜リセット.exe"
        pathh = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\半透明貼付"
        Dim pathc = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\切り抜き\素材"

        Dim path5, path2 As String
        path5 = PasteHelpPath
        path2 = CutoutHelpPath

        ' If any required executable is missing, nothing is created and no marker is written, so
        ' the check repeats on the next start.
        If Not File.Exists(path3) Then Exit Sub
        If Not File.Exists(pathz) Then Exit Sub
        If Not File.Exists(path1) Then Exit Sub

        If Not Directory.Exists(desktopFolder) Then Directory.CreateDirectory(desktopFolder)

        Dim lnk1, lnk2, lnk3, lnk4, lnk5, lnk6, lnk7, lnk8 As String
        lnk1 = desktopFolder & "\" & "半透明貼付 DragDrop専用" & ".lnk"
        lnk2 = desktopFolder & "\" & "即切抜 DragDrop専用" & ".lnk"
        lnk3 = desktopFolder & "\" & "フォルダ毎 DragDrop" & ".lnk"
        lnk4 = desktopFolder & "\" & "半透明貼付 ヘルプ" & ".lnk"
        lnk5 = desktopFolder & "\" & "即切抜ヘルプ" & ".lnk"
        lnk6 = desktopFolder & "\" & "即切抜設定 リセット" & ".lnk"
        lnk7 = desktopFolder & "\" & "半透明貼付 フォルダ" & ".lnk"
        lnk8 = desktopFolder & "\" & "切抜素材 フォルダ" & ".lnk"

        ' If any of the three drag-drop shortcuts already exists, the method stops before writing
        ' the marker.
        If File.Exists(lnk1) = True Then Exit Sub
        If File.Exists(lnk2) = True Then Exit Sub
        If File.Exists(lnk3) = True Then Exit Sub

        ' CreateShortcut copies DropHintText into each shortcut's description, so it must be set
        ' before each call and cleared for the help and folder shortcuts.
        DropHintText = "ここに画像を" & vbCrLf & "ドラッグドロップ"
        CreateShortcut(lnk1, path3, path3)
        CreateShortcut(lnk2, pathz, pathz)
        DropHintText = "ここにフォルダを" & vbCrLf & "ドラッグドロップ"
        CreateShortcut(lnk3, path1, path1)

        DropHintText = ""
        CreateShortcut(lnk4, path5, path5)
        CreateShortcut(lnk5, path2, path2)
        CreateShortcut(lnk6, pathk, pathk)
        ' Folder shortcuts are made only for folders that already exist.
        If Directory.Exists(pathh) Then CreateShortcut(lnk7, pathh, pathh)
        If Directory.Exists(pathc) Then CreateShortcut(lnk8, pathc, pathc)

        ' Written only after every CreateShortcut call returns; failures inside CreateShortcut are
        ' swallowed, so the marker is written even when some shortcuts were not saved.
        Dim TXT = "生成 " & Now ' 初起動ショートカット作成日付登録
        System.IO.File.WriteAllText(SetupMarkerPath, TXT)

    End Sub

    ''' <summary>
    ''' Uses late-bound WScript.Shell. Each optional property sits in its own Try so one failure
    ''' doesn't stop the rest; a failed createshortcut returns with nothing made.
    ''' </summary>
    Sub CreateShortcut(WshShellLnk As Object, WshShellTarget As Object, WshShellIcon As Object)
        Dim objShell As Object = CreateObject("WScript.Shell")

        Dim shortcut As Object
        Dim WshShellDescriptionString As String = System.IO.Path.GetFileNameWithoutExtension(WshShellTarget)
        Dim WshShellLnkString As String = CType(WshShellLnk, String)

        ' These shared fields are reset on every call, so values left by a caller never reach the
        ' shortcut.
        ShortcutHotkey = ""
        ShortcutWindowStyle = FormWindowState.Minimized

        ShortcutWorkingDirectory = System.IO.Path.GetDirectoryName(WshShellTarget)

        ' 項目箇所毎 Error回避
        Try '作成開始
            shortcut = objShell.createshortcut(WshShellLnkString)
        Catch ex As Exception
            Exit Sub
        End Try
        Try
            shortcut.iconlocation = WshShellIcon
        Catch ex As Exception
        End Try
        Try
            shortcut.Description = DropHintText
        Catch ex As Exception
        End Try
        Try
            shortcut.Hotkey = ShortcutHotkey
        Catch ex As Exception
        End Try
        Try
            shortcut.windowstyle = ShortcutWindowStyle
        Catch ex As Exception
        End Try
        Try ' 作業フォルダ設定
            shortcut.WorkingDirectory = ShortcutWorkingDirectory
        Catch ex As Exception
        End Try

        With shortcut
            Try
                .targetpath = WshShellTarget
                ' Arguments are applied only when non-empty and are not reset here, so any value
                ' already in ShortcutArguments goes to every shortcut.
                If ShortcutArguments <> "" Then .arguments = ShortcutArguments
                ' If setting the target or saving fails, no .lnk file is written and the caller is
                ' not told.
                .save()
            Catch ex As Exception
            End Try
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Each member's value equals its number, consecutive from 0 to 7.
    ''' </summary>
    Public Enum SlotIndex
        Slot0 = 0
        Slot1 = 1
        Slot2 = 2
        Slot3 = 3
        Slot4 = 4
        Slot5 = 5
        Slot6 = 6
        Slot7 = 7
    End Enum

    Public Enum StepIndex
        Step0 = 0
        Step1 = 1
        Step2 = 2
        Step3 = 3
        Step4 = 4
        Step5 = 5
        Step6 = 6
        Step7 = 7
    End Enum

    ''' <summary>
    ''' Values run consecutively from 0 to 10, one more member than TierIndex.
    ''' </summary>
    Public Enum StageIndex
        Stage0 = 0
        Stage1 = 1
        Stage2 = 2
        Stage3 = 3
        Stage4 = 4
        Stage5 = 5
        Stage6 = 6
        Stage7 = 7
        Stage8 = 8
        Stage9 = 9
        Stage10 = 10
    End Enum


    Public Enum LevelIndex
        Level0 = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level5 = 5
        Level6 = 6
        Level7 = 7
        Level8 = 8
        Level9 = 9
        Level10 = 10
    End Enum


    Public Enum TierIndex
        Tier0 = 0
        Tier1 = 1
        Tier2 = 2
        Tier3 = 3
        Tier4 = 4
        Tier5 = 5
        Tier6 = 6
        Tier7 = 7
        Tier8 = 8
    End Enum

    Public Enum MarkIndex
        Mark0 = 0
        Mark1 = 1
        Mark2 = 2
        Mark3 = 3
        Mark4 = 4
        Mark5 = 5
        Mark6 = 6
        Mark7 = 7
        Mark8 = 8
        Mark9 = 9
        Mark10 = 10
    End Enum

    Public Enum ChoiceIndex
        Choice0 = 0
        Choice1 = 1
        Choice2 = 2
        Choice3 = 3
        Choice4 = 4
        Choice5 = 5
        Choice6 = 6
        Choice7 = 7
    End Enum


    ''' <summary>
    ''' The smallest of these enums, covering 0 to 5.
    ''' </summary>
    Public Enum BandIndex
        Band0 = 0
        Band1 = 1
        Band2 = 2
        Band3 = 3
        Band4 = 4
        Band5 = 5
    End Enum

End Class
