' Manages a folder of trajectory .dat files, an ordered list of slots drawn from them, and copies
' to and from removable drives. The master list 全軌跡 has one entry per file and is shown one per
' line in ListTextBox. The slot list wLst is shown in OrderTextBox and saved to an index file when
' the form closes. After each edit the same refresh chain runs: 軌跡一覧を読み込み rebuilds 全軌跡 from disk,
' 順番情報を右に空欄で埋める and 順番情報のindexを修正 re-match slots to master entries by name, and EditUpdate redraws
' the order text. AppState.CurrentPosition and AppState.CurrentScale hold the selected master row
' and order row, and every text box line maps to the array index of the same number. The transfer
' button copies the slots to numbered files in AppState.TrailLogPath, and the USB tab compares
' files by SHA-1 content hash.
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports System.Security.Cryptography

Partial Public Class LoadSaveForm
    ''' <summary>
    ''' Path of the order file. It lives inside TrailDataPath, but its ".dat2" extension keeps it
    ''' out of 軌跡一覧を読み込み, which takes only ".dat" files.
    ''' </summary>
    Private FILE_INDEX As String = AppState.TrailDataPath & "\順番情報.dat2"
    ''' <summary>
    ''' First line written to the order file. LoadOrderFile skips every line up to the "*順番情報"
    ''' marker, so this text is never parsed back.
    ''' </summary>
    Private 注意文1 As String = "※　警告　：　このファイルを直接開いて変更した場合の動作は保証しません　※"
    Private 初期setting1 As String = "#1中心回転.dat"
    ''' <summary>
    ''' Bundled file that FindDataFile looks for when the library folder is empty; every file in the
    ''' folder where it is found is copied into the library.
    ''' </summary>
    Private 初期setting3 As String = "#3三角.dat"
    ''' <summary>
    ''' Master list, one entry per .dat file in TrailDataPath, rebuilt from disk by 軌跡一覧を読み込み. Index
    ''' i is line i of ListTextBox, and valid indexes run from 0 to 最大軌跡index.
    ''' </summary>
    Private 全軌跡() As TrajectoryEntry = New TrajectoryEntry(1) {}
    ''' <summary>
    ''' Order slots. Slot i is line i of OrderTextBox and is copied to 軌跡{i+1}.dat on transfer. Only
    ''' 0 to 最大順序index are live, and each slot points into 全軌跡 by FileIndex, which is re-matched by
    ''' Name after every reload.
    ''' </summary>
    Private wLst() As TrajectoryEntry = New TrajectoryEntry(1) {}
    ''' <summary>
    ''' Parallel to the lines of UsbTextBox and rebuilt by リスト更新; here Name keeps the ".dat"
    ''' extension, unlike in 全軌跡.
    ''' </summary>
    Private USBfile() As TrajectoryEntry = New TrajectoryEntry(1) {}
    ''' <summary>
    ''' Length of 全軌跡 minus one, so -1 for an empty library; the clamps in the highlight methods and
    ''' click handlers use it as the upper bound.
    ''' </summary>
    Private 最大軌跡index As Integer = -1
    ''' <summary>
    ''' Last live slot of wLst, -1 when there is no order; the add-new line at the bottom of
    ''' OrderTextBox sits at row 最大順序index + 1.
    ''' </summary>
    Private 最大順序index As Integer = -1
    ''' <summary>
    ''' Combo index that リストに軌跡一覧を表示 restores after refilling the drive list; it is reset to 0 if
    ''' the list got shorter.
    ''' </summary>
    Private USBファイル選択 As Integer = 0
    ''' <summary>
    ''' Open-only mode: new saves stay disabled, a click in the master list blinks ReadButton, and a
    ''' successful read closes the form.
    ''' </summary>
    Public CloseAfterOpen As Boolean = False
    ''' <summary>
    ''' When set, LabelsUpdate shows placeholder labels instead of the selected entry.
    ''' </summary>
    Public NoFileSelected As Boolean = False
    ''' <summary>
    ''' True until the Load handler has finished 順番情報を初期化, so the labels show placeholders during
    ''' the first build.
    ''' </summary>
    Private loadフラグ As Boolean = True
    ''' <summary>
    ''' Set only in tour step 16 after an order edit; a successful transfer then closes the form.
    ''' </summary>
    Private 転送後終了フラグ As Boolean = False
    ''' <summary>
    ''' True while the drive combo is being refilled, so its SelectedIndexChanged handler ignores
    ''' the intermediate changes.
    ''' </summary>
    Private Comboload As Boolean = False
    ''' <summary>
    ''' Number of slots whose source file existed in the last CopyTrajectoriesToTransferFolder run;
    ''' usbcopy転送 also prints it in its result messages.
    ''' </summary>
    Private 全軌跡数 As Integer = 0
    Private 転送成功数 As Integer = 0
    ''' <summary>
    ''' Selected row of UsbTextBox, used as the index into USBfile.
    ''' </summary>
    Private USBファイル選択path As Integer = 0


    ''' <summary>
    ''' Closing is the only point where 順番情報を上書き保存 runs, so order edits reach the index file only
    ''' when the form closes.
    ''' </summary>
    Private Sub LoadSaveForm_FormClosing(
                        sender As Object,
                        e As System.Windows.Forms.FormClosingEventArgs) _
                        Handles Me.FormClosing
        順番情報を上書き保存()
    End Sub

    Private Sub LoadSaveForm_Load(sender As Object, e As System.EventArgs) _
                    Handles Me.Load
        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon _
                    (Application.ExecutablePath)
        順番情報を初期化()
        ' Cleared after the first build so later LabelsUpdate calls show the selected entry's
        ' name, time and date.
        loadフラグ = False
    End Sub

    ''' <summary>
    ''' Builds the whole form state in order: it places the form, seeds an empty library, loads the
    ''' master list and the order file, and picks a free default name. It then runs the refresh
    ''' passes and fills the USB drive list. 実初期化 calls it again after wiping the folders.
    ''' </summary>
    Private Sub 順番情報を初期化()
        Dim Left変数 As Integer
        Dim Top変数 As Integer
        ' The form is placed 40 pixels left of and below the main window's corner, and the host
        ' window minimized, only when the main window is in normal state.
        If My.Forms.MainForm.WindowState = FormWindowState.Normal Then
            '通常表示ならば
            Left変数 = My.Forms.MainForm.Left
            Top変数 = My.Forms.MainForm.Top
            Me.Location = New System.Drawing.Point _
                            (Left変数 - 40, Top変数 + 40)
            'フォームを最小化する
            My.Forms.MainForm.Host.WindowState = FormWindowState.Minimized
            My.Forms.MainForm.BringToFront()
            Me.BringToFront()
        End If

        ' Creating the folder first keeps GetFiles below from failing on a first run.
        If Not Directory.Exists(AppState.TrailDataPath) Then
            Directory.CreateDirectory(AppState.TrailDataPath)
        End If

        Dim psFnames() As String
        psFnames = Directory.GetFiles(AppState.TrailDataPath)

        '軌跡DataFileの存在を調べる
        If psFnames.Length <= 0 Then
            Dim namepath As String _
                = CStr(Me.FindDataFile(初期setting3, True))

            If File.Exists(namepath) Then
                Dim Dir変数 As String = Path.GetDirectoryName(namepath)
                psFnames = Directory.GetFiles(Dir変数)
                For i = 0 To psFnames.Length - 1
                    'ファイル名を取得
                    Dim コピー先 As String = Path.GetFileName(psFnames(i))
                    'パスを結合する
                    コピー先 = AppState.TrailDataPath & "\" & コピー先
                    ' A failed copy is ignored, so one bad file does not stop the rest.
                    Try
                        'コピー
                        FileCopy(psFnames(i), コピー先)
                    Catch ex As Exception
                    End Try
                Next
            End If
        End If

        軌跡一覧を読み込み()

        ' Clamps a position left over from earlier use to the last master row; 軌跡indexに移動をUpdate
        ' also clamps the lower end.
        If AppState.CurrentPosition >= 最大軌跡index Then
            AppState.CurrentPosition = 最大軌跡index
        End If
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        LabelsUpdate()

        ' Finds the first free default name: k grows until no master entry matches
        ' case-insensitively and no such .dat exists. Strings.Right keeps three characters, so k =
        ' 1 gives "_01", k = 9 gives "_09" and k = 10 gives "010". With an empty list the inner
        ' loop never runs and k = 1 is taken directly.
        Dim k As Integer = 1

        Dim 新規名 As String
        Dim psFname As String
        Do
            新規名 = "軌跡情報保存" & Strings.Right("_0" & k, 3)

            For i = 0 To 最大軌跡index
                If 全軌跡(i).Name.ToLower = 新規名.ToLower Then
                    k = k + 1
                    GoTo k0
                End If
                ' 調べるファイルのパス。
                psFname = AppState.TrailDataPath & "\" & 新規名 & ".dat"
                If File.Exists(psFname) Then
                    k = k + 1
                    GoTo k0
                End If
            Next
            Exit Do
k0:
        Loop

        NewFileNameTextBox.Text = 新規名
        OrderTextBox.Text = _
            "＊＊＊　新規追加はこの行をクリック　＊＊＊"
        ' Only slot names come from the order file; the fill call that follows copies each
        ' matching master entry's fields into its slot before the order text is drawn.
        If File.Exists(FILE_INDEX) Then
            LoadOrderFile()
            順番情報を右に空欄で埋める()
            EditUpdate()
        End If

        ' Shows the form and processes pending messages before the remaining passes, which select,
        ' scroll and focus rows in the text boxes.
        Me.Show()
        Application.DoEvents()

        If File.Exists(FILE_INDEX) Then
            FileIndexUpdate(AppState.CurrentScale)
        End If
        軌跡indexに移動をUpdate(AppState.CurrentPosition)

        軌跡一覧を読み込み()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        EditUpdate()

        順番情報を右に空欄で埋める()
        軌跡一覧を読み込み()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        EditUpdate()

        軌跡一覧を読み込み()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        順番情報のindexを修正()
        ' 順番情報のindexを修正 runs only after a fresh 軌跡一覧を読み込み, because it looks slots up in the
        ' rebuilt 全軌跡 by FileIndex and name. This EditUpdate then redraws OrderTextBox with the
        ' corrected indexes and "×" marks.
        EditUpdate()

        FileIndexUpdate(AppState.CurrentScale)
        軌跡indexに移動をUpdate(AppState.CurrentPosition)

        ' Moving the caret to the end scrolls the order box to its bottom, where the add-new line
        ' is.
        OrderTextBox.SelectionStart = OrderTextBox.TextLength
        OrderTextBox.ScrollToCaret()
        ' Both branches highlight the order row after AppState.CurrentScale; in tour step 16 the
        ' master list is also disabled.
        If AppState.IsTourOn And AppState.TourStep = 16 Then
            FileIndexUpdate(AppState.CurrentScale + 1)
            ListTextBox.Enabled = False
        Else
            FileIndexUpdate(AppState.CurrentScale + 1)
        End If
        ' Changes not yet transferred, in the library or in the order, keep the transfer button
        ' enabled when the form opens.
        If AppState.IsLibraryChanged Or AppState.IsOrderChanged Then
            Me.TransferButton.Enabled = True
        End If
        ' The "#" override check box is shown only when this executable file exists in the startup
        ' folder.
        Dim EXEpath As String = Application.StartupPath & "\" &
                        "軌跡作成.vshost.exe"
        If File.Exists(EXEpath) Then
            Me.SharpCheckBox.Visible = True
        Else
            Me.SharpCheckBox.Visible = False
        End If

        ' Selects point 1 on the main form and places its cursor at that point's screen position,
        ' X * ScaleX + OffsetX; X = 10, ScaleX = 2 and OffsetX = 5 give 25. ActiveIndex is then
        ' cleared to -1.
        With My.Forms.MainForm
            .ActiveIndex = 1
            .SelectedIndex = 1
            .CursorX = CInt(MotionData.PositionKeys(1).X * .ScaleX _
                            + .OffsetX)
            .CursorY = CInt(MotionData.PositionKeys(1).Y * .ScaleY _
                            + .OffsetY)
            .ActiveGroup = 1
            .ActiveIndex = -1
        End With
        リストに軌跡一覧を表示()

    End Sub

    ''' <summary>
    ''' Lists the drives offered for USB copies. CD drives and any type other than Fixed or
    ''' Removable are skipped, and so is the drive whose root equals the first three characters of
    ''' the Pictures folder path.
    ''' </summary>
    Private Sub リストに軌跡一覧を表示()
        ' Stops ComboBoxUSBdrive_SelectedIndexChanged from reacting while items are cleared and
        ' re-added.
        Comboload = True
        Me.UsbDriveComboBox.Items.Clear()
        Me.UsbLoadButton.Enabled = False
        Me.UsbSaveButton.Enabled = False
        Me.UsbDeleteAllButton.Enabled = False

        Me.UsbDriveComboBox.Enabled = False
        Dim drives As DriveInfo()
        Dim EXEdrive As String
        EXEdrive = System.Environment.GetFolderPath(
                    Environment.SpecialFolder.MyPictures)
        ' First three characters of the Pictures path, such as "C:\", compared with each drive's
        ' root string.
        EXEdrive = Mid(EXEdrive, 1, 3)
        drives = DriveInfo.GetDrives()
        Dim iii As Integer
        For iii = 0 To drives.Length - 1
            Dim 軌跡infoのdrivename As String = _
                                    drives(iii).ToString
            Dim uType As DriveType = My.Computer.FileSystem.GetDriveInfo(軌跡infoのdrivename).DriveType
            If uType.ToString = "CDRom" Then
                Continue For
            End If
            If uType.ToString = "Fixed" Then
            ElseIf uType.ToString <> "Removable" Then
                Continue For
            End If
            If 軌跡infoのdrivename = EXEdrive Then
            Else
                ' A drive that already has the 軌跡情報 folder is listed by that folder path, others
                ' by their bare root. Later code tells them apart by length: "E:\" has 3
                ' characters and "E:\軌跡情報" has 7.
                Dim driveFoldername As String _
                = 軌跡infoのdrivename & "軌跡情報"

                If Directory.Exists(driveFoldername) Then
                    Me.UsbDriveComboBox.Items.Add(driveFoldername)
                    Me.UsbDriveComboBox.Enabled = True
                    Dim psFnames() As String
                    psFnames = Directory.GetFiles(driveFoldername)
                    If psFnames.Length >= 1 Then
                        Me.UsbDeleteAllButton.Enabled = True
                    End If
                Else
                    Me.UsbDriveComboBox.Items.Add(軌跡infoのdrivename)
                    Me.UsbDriveComboBox.Enabled = True
                End If

            End If
        Next
        '取り外し可ドライブを数えたが無かった場合
        If Me.UsbDriveComboBox.Enabled = False Then
            ' Placeholder item when no drive qualifies; 再読込しLabelUpdate and the tab handler check
            ' for this exact text to disable the USB buttons.
            Me.UsbDriveComboBox.Items.Add("追加Driveなし")
            Me.UsbDriveComboBox.SelectedIndex = 0
            Me.UsbSaveButton.Enabled = False
        Else
            Me.UsbDriveComboBox.SelectedIndex = 0
            Dim 軌跡infoのdrivename As String _
                = CStr(Me.UsbDriveComboBox.Items(0))
            ' Loading needs a folder entry of 7 or more characters; saving is allowed on a bare
            ' root because the save handler creates the folder.
            If Len(軌跡infoのdrivename) >= 7 Then
                Me.UsbLoadButton.Enabled = True
                Me.UsbSaveButton.Enabled = True
            Else
                Me.UsbLoadButton.Enabled = False
                Me.UsbSaveButton.Enabled = True
            End If
        End If
        Comboload = False
        ' Restores the previous selection if it still exists; with Comboload now False, a change
        ' of index here runs the SelectedIndexChanged handler.
        If USBファイル選択 > Me.UsbDriveComboBox.Items.Count - 1 Then
            USBファイル選択 = 0
        End If
        Me.UsbDriveComboBox.SelectedIndex = USBファイル選択
        リスト更新()
    End Sub

    Private Sub LabelsUpdate()

        ' Placeholders are shown while the form loads or when no file is selected. The total time
        ' then comes from the last key point in MotionData, not from a file.
        If NoFileSelected Or loadフラグ Then
            'ラベルを更新
            Me.FileNameLabel.Text = "ファイル名　未定"
            Me.TotalTimeLabel.Text = "実行総時間　" & _
            MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).TotalTime & "ms"
            Me.UpdatedLabel.Text = "更新日時　　未定"
            Me.FileNameLabel.Refresh()
            Me.TotalTimeLabel.Refresh()
            Me.UpdatedLabel.Refresh()
            Exit Sub
        End If

        ' Otherwise the labels show the entry at AppState.CurrentPosition, which callers keep
        ' within 0 to 最大軌跡index.
        With 全軌跡(AppState.CurrentPosition)
            'ラベルを更新
            Me.FileNameLabel.Text = _
                        "ファイル名　" & .Name
            Me.TotalTimeLabel.Text = _
                        "実行総時間　" & .ElapsedMs & _
                        "ms"
            Me.UpdatedLabel.Text = _
                    "更新日時　　" & .ModifiedAt
        End With
        Me.FileNameLabel.Refresh()
        Me.TotalTimeLabel.Refresh()
        Me.UpdatedLabel.Refresh()

    End Sub

    Private Sub 軌跡一覧クリックイベント_MouseDown(
                    sender As System.Object,
                    e As System.Windows.Forms.MouseEventArgs) _
                    Handles ListTextBox.MouseDown
        ' Only the right button acts here: it records the clicked master row before the context
        ' menu opens, so the Opening handler (一覧選択を更新) shows that row. Left clicks are handled on
        ' MouseUp.
        If e.Button = MouseButtons.Left Then Exit Sub
        ' 右クリック
        Dim s As TextBox = ListTextBox
        Dim n As Integer
        Dim L As Integer
        Dim p As New Point(e.X, e.Y)
        ' マウス座標から文字インデックス値nを取得する
        n = s.GetCharIndexFromPosition(p)
        '行番号を得る
        L = 行番号(ListTextBox, n)
        AppState.CurrentPosition = L
    End Sub

    Private Sub 軌跡一覧クリックイベント_MouseEnter(
                            sender As Object, e As EventArgs) _
                            Handles ListTextBox.MouseEnter
        ListTextBox.Focus()
    End Sub

    Private Sub 軌跡一覧クリックイベント_MouseUp(sender As Object,
                            e As MouseEventArgs) Handles ListTextBox.MouseUp
        Dim s As TextBox = ListTextBox
        Dim n As Integer
        Dim L As Integer
        Dim p As New Point(e.X, e.Y)
        n = s.GetCharIndexFromPosition(p)
        L = 行番号(ListTextBox, n)
        ' A click below the last line or above the first is clamped to a real master row.
        If L > 最大軌跡index Then
            L = 最大軌跡index
        End If
        If L < 0 Then
            L = 0
        End If

        AppState.CurrentPosition = L

        LabelsUpdate()

        軌跡indexに移動をUpdate(L)
        一覧選択を更新()

        ' In open-only mode, the read button blinks after each selection.
        If CloseAfterOpen Then
            ボタン点滅(ReadButton)
        End If
        ' The USB label depends on the selected master entry's hash, so it is refreshed on every
        ' selection.
        LabelPicFnameUSB用更新()
    End Sub

    Private Sub 軌跡一覧クリックイベント_TextChanged(
                            sender As Object, e As EventArgs) _
                            Handles ListTextBox.TextChanged
    End Sub

    ''' <summary>
    ''' Highlights master row L in ListTextBox after clamping it to 0..最大軌跡index, and writes any
    ''' clamped value back to AppState.CurrentPosition. It also disables overwrite for names that
    ''' begin with "#".
    ''' </summary>
    Private Sub 軌跡indexに移動をUpdate(ByVal L As Integer)
        ' With an empty list, the upper clamp gives -1 and the lower clamp then gives 0.
        If L >= 最大軌跡index Then
            L = 最大軌跡index
            AppState.CurrentPosition = L
        End If
        If L <= 0 Then
            L = 0
            AppState.CurrentPosition = L
        End If
        Dim NextCharFromLine As Integer
        '次レコードの開始位置を取得
        Dim FirstCharFromLine As Integer = ListTextBox.GetFirstCharIndexFromLine(L)
        ' The last line has no following line, so the Catch falls back to the end of the text.
        Try
            NextCharFromLine =
                    ListTextBox.GetFirstCharIndexFromLine(L + 1)

        Catch ex As Exception
            NextCharFromLine = ListTextBox.TextLength - 1
        End Try

        '選択する文字列の長さを指定
        ListTextBox.SelectionStart = FirstCharFromLine
        ' The length is the next line's start minus this line's start minus one; a line starting
        ' at 0 with the next at 30 selects 29 characters.
        ListTextBox.SelectionLength = NextCharFromLine - FirstCharFromLine - 1

        '選択した文字列が見える位置にスクロール
        ListTextBox.ScrollToCaret()
        'TextBoxにフォーカスを移す
        ListTextBox.Focus()

        ' The selection is applied again after ScrollToCaret and Focus, and Refresh then redraws
        ' it.
        ListTextBox.SelectionStart = FirstCharFromLine
        Dim mser As String _
                = Mid(全軌跡(AppState.CurrentPosition).Name, 1, 1)
        ' Names beginning with "#", such as 初期setting3, are not overwritten from here;
        ' CheckBoxSharp_CheckedChanged can enable the button again.
        If mser = "#" Then
            Me.OverwriteButton.Enabled = False
        Else
            Me.OverwriteButton.Enabled = True
        End If

        ListTextBox.SelectionStart = FirstCharFromLine
        ListTextBox.SelectionLength = NextCharFromLine - FirstCharFromLine - 1
        ListTextBox.Refresh()
    End Sub

    Private Sub 読み込みクリック(sender As Object, e As EventArgs) _
    Handles ReadButton.Click, ReadMenuItem.Click
        Dim 現putpath As String
        Dim 現putFname As String = 全軌跡(AppState.CurrentPosition).Name

        現putpath = AppState.TrailDataPath & _
                "\" & 現putFname & ".dat"

        ' Only an existing file is loaded; its path is kept in AppState.PosSaveFilePath before the
        ' tracker reads it.
        If File.Exists(現putpath) Then
            AppState.PosSaveFilePath = 現putpath
            MotionData.Tracker.LoadTrajectory(AppState.PosSaveFilePath)
            ' Open-only mode ends with a successful load.
            If CloseAfterOpen Then
                Close()
            End If
        End If

    End Sub

    Private Sub 保存クリック(sender As Object, e As EventArgs) _
    Handles OverwriteButton.Click, OverwriteMenuItem.Click
        '一覧にある軌跡情報に上書きする
        Dim 現putpath As String
        Dim 現putFname As String = 全軌跡(AppState.CurrentPosition).Name

        現putpath = AppState.TrailDataPath & _
                "\" & 現putFname & ".dat"
        ' Overwrite needs the file to exist. PosSaveFilePath is set before WriteSaveFile is
        ' called, and the reload that follows picks up the rewritten file's time and date.
        If File.Exists(現putpath) Then
            AppState.PosSaveFilePath = 現putpath
            My.Forms.MainForm.WriteSaveFile()
            全軌跡(AppState.CurrentPosition).ElapsedMs = CStr(My.Forms.MainForm.AllTime)
            軌跡indexに移動をUpdate(AppState.CurrentPosition)
            LabelsUpdate()
            軌跡一覧を読み込み()
            軌跡indexに移動をUpdate(AppState.CurrentPosition)
            EditUpdate()
            軌跡一覧を読み込み()
            軌跡indexに移動をUpdate(AppState.CurrentPosition)
            順番情報のindexを修正()
            EditUpdate()

            FileIndexUpdate(AppState.CurrentScale)
            軌跡indexに移動をUpdate(AppState.CurrentPosition)

            ' A library change makes the transfer button available until the next transfer.
            AppState.IsLibraryChanged = True
            Me.TransferButton.Enabled = True
        End If

    End Sub


    Private Sub 新規保存クリック_Click(
        sender As System.Object,
        e As System.EventArgs) _
        Handles NewSaveButton.Click,
        NewSaveMenuItem.Click

        Dim 新規名 As String = NewFileNameTextBox.Text
        Dim 現putpath As String = AppState.TrailDataPath & _
                "\" & _
                新規名 & ".dat"

        ' Only a name with no existing .dat is written; 新規filename変更 already disables the button
        ' for taken names.
        If Not File.Exists(現putpath) Then
            AppState.PosSaveFilePath = 現putpath
            My.Forms.MainForm.WriteSaveFile()
            全軌跡(AppState.CurrentPosition).ElapsedMs = CStr(My.Forms.MainForm.AllTime)
            軌跡一覧を読み込み()

            Dim putFname As String
            ' The new file's row is looked up after the reload, because sorting by name can put it
            ' anywhere. Setting i to 10000 ends the loop at the first match.
            For i = 0 To 最大軌跡index
                putFname = 全軌跡(i).Name
                If putFname = 新規名 Then
                    AppState.CurrentPosition = i
                    i = 10000
                End If
            Next
            ' The name is now taken, so saving stays disabled until 新規filename変更 sees a different
            ' name.
            Me.NewSaveButton.Enabled = False
            Me.NewSaveMenuItem.Enabled = False
            LabelsUpdate()

            軌跡一覧を読み込み()
            軌跡indexに移動をUpdate(AppState.CurrentPosition)
            EditUpdate()
            軌跡一覧を読み込み()
            軌跡indexに移動をUpdate(AppState.CurrentPosition)
            順番情報のindexを修正()
            EditUpdate()

            FileIndexUpdate(AppState.CurrentScale)
            軌跡indexに移動をUpdate(AppState.CurrentPosition)
            AppState.IsLibraryChanged = True
            '軌跡の転送ボタンを使用可能にする
            Me.TransferButton.Enabled = True

            ' Tour step 15 ends with the new save, so the form closes.
            If AppState.IsTourOn And AppState.TourStep = 15 Then
                Me.Close()
            End If
        End If
    End Sub


    Private Sub 削除クリック(sender As Object, e As EventArgs) _
    Handles DeleteFileButton.Click, DeleteMenuItem.Click
        Dim 現putFname As String = 全軌跡(AppState.CurrentPosition).Name

        If MsgBox(現putFname & " を削除しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim 現putpath As String = AppState.TrailDataPath & _
                                "\" & 現putFname & ".dat"
        If File.Exists(現putpath) Then
            File.Delete(現putpath)
        End If

        ' Removes the entry from 全軌跡 by moving later entries up one. The reload below rebuilds the
        ' array from disk anyway, and slots that named the deleted file become "なし" in
        ' 順番情報のindexを修正.
        Dim currentIndex As Integer = AppState.CurrentPosition
        For i = currentIndex To 最大軌跡index - 1
            全軌跡(i) = 全軌跡(i + 1)
        Next
        最大軌跡index = 最大軌跡index - 1
        ReDim Preserve 全軌跡(最大軌跡index)
        順番情報を右に空欄で埋める()
        軌跡一覧を読み込み()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        EditUpdate()
        軌跡一覧を読み込み()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        順番情報のindexを修正()
        EditUpdate()
        FileIndexUpdate(AppState.CurrentScale)
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        リストに軌跡一覧を表示()
        AppState.IsLibraryChanged = True
        Me.TransferButton.Enabled = True
    End Sub

    Private Sub 消去クリック(sender As Object, e As EventArgs) _
    Handles ResetButton.Click
        Dim 消去確認 As String = _
            "軌跡の全ファイルを削除して初期化しますか"
        ' The wipe in 実初期化 deletes every library and transfer file, so it runs only after a Yes.
        If MsgBox(消去確認, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        実初期化()

    End Sub
    ''' <summary>
    ''' Deletes every file in TrailDataPath, the order file included, and every file in
    ''' TrailLogPath, skipping files that cannot be deleted. It then resets the tracker's order info
    ''' and reruns 順番情報を初期化, which reseeds the now-empty library.
    ''' </summary>
    Private Sub 実初期化()
        Dim 一覧textFileEx As Boolean
        Dim 軌跡dataFileEx As Boolean = False
        一覧textFileEx = False
        Dim ファイルネーム As String
        Dim ファイル名リスト() As String
        Dim psFnames() As String
        psFnames = Directory.GetFiles(AppState.TrailDataPath)
        For Each ファイルネーム In psFnames
            '軌跡dataFilesを削除する
            Try
                If File.Exists(ファイルネーム) Then
                    File.Delete(ファイルネーム)
                End If
            Catch ex As Exception
            End Try
        Next

        ' Each folder is listed again after deleting, and the success message appears only when
        ' both are empty.
        Try
            psFnames = Directory.GetFiles(AppState.TrailDataPath)
            If psFnames.Length <= 0 Then
                軌跡dataFileEx = True
            End If
        Catch ex As Exception
        End Try

        ファイル名リスト = Directory.GetFiles(AppState.TrailLogPath)
        For Each ファイルネーム In ファイル名リスト
            Try
                If File.Exists(ファイルネーム) Then
                    File.Delete(ファイルネーム)
                End If
            Catch ex As Exception
            End Try
        Next

        Try
            ファイル名リスト = Directory.GetFiles(AppState.TrailLogPath)
            If ファイル名リスト.Length <= 0 Then
                一覧textFileEx = True
            End If
        Catch ex As Exception
        End Try
        MotionData.Tracker.ResetOrderInfo()

        順番情報を初期化()
        AppState.IsLibraryChanged = True
        Me.TransferButton.Enabled = True
        If 軌跡dataFileEx And 一覧textFileEx Then
            MsgBox("全軌跡情報を削除して初期化しました")
        End If
    End Sub

    Private Sub 新規filename変更(sender As Object, e As EventArgs) _
    Handles NewFileNameTextBox.TextChanged
        Dim 新規path As String

        Dim putFname As String = NewFileNameTextBox.Text

        ' Invalid characters disable saving first. After that, open-only mode disables it, and
        ' otherwise it is enabled only when no .dat of that name exists.
        If Not ファイル名が有効(putFname) Then
            Me.NewSaveButton.Enabled = False
            Me.NewSaveMenuItem.Enabled = False
            Exit Sub
        End If

        新規path = AppState.TrailDataPath &
                        "\" & putFname & ".dat"

        If CloseAfterOpen Then
            Me.NewSaveButton.Enabled = False
            Me.NewSaveMenuItem.Enabled = False
        ElseIf Not File.Exists(新規path) Then
            Me.NewSaveButton.Enabled = True
            Me.NewSaveMenuItem.Enabled = True
        Else
            Me.NewSaveButton.Enabled = False
            Me.NewSaveMenuItem.Enabled = False
        End If

    End Sub

    Private Sub TextBoxファイル順番一覧クリックイベント_MouseDown(
        sender As System.Object,
        e As System.Windows.Forms.MouseEventArgs
        ) Handles OrderTextBox.MouseDown
        ' Only the right button acts here: it records the clicked order row, which
        ' contextMenu_順番一覧チェック reads when the menu opens.
        If e.Button = MouseButtons.Left Then Exit Sub
        ' 右クリック
        Dim s As TextBox = OrderTextBox
        Dim n As Integer
        Dim L As Integer
        Dim p As New Point(e.X, e.Y)
        ' マウス座標から文字インデックス値nを取得する
        n = s.GetCharIndexFromPosition(p)
        '行番号を得る
        L = 行番号(OrderTextBox, n)
        AppState.CurrentScale = L

    End Sub

    Private Sub TextBoxファイル順番一覧クリックイベント_MouseEnter(
        sender As Object, e As EventArgs) Handles OrderTextBox.MouseEnter
        OrderTextBox.Focus()
    End Sub

    Private Sub TextBoxファイル順番一覧クリックイベント_MouseUp(
        sender As Object, e As MouseEventArgs) Handles OrderTextBox.MouseUp
        'どこをクリックしたかチェックする
        Dim s As TextBox = OrderTextBox
        Dim n As Integer
        Dim L As Integer
        Dim p As New Point(e.X, e.Y)
        n = s.GetCharIndexFromPosition(p)
        L = 行番号(OrderTextBox, n)
        ' A click on the very last character moves L down one row; FileIndexUpdate later clamps it
        ' to at most 最大順序index + 1.
        If n = OrderTextBox.TextLength - 1 Then
            L = L + 1
        End If
        AppState.CurrentScale = L
        ' left変数 keeps the clicked row, because FileIndexUpdate may overwrite
        ' AppState.CurrentScale while clamping.
        Dim left変数 As Integer = AppState.CurrentScale

        ' The right button only decides which edit buttons are enabled; the order itself is not
        ' changed.
        If e.Button = MouseButtons.Right Then
            FileIndexUpdate(AppState.CurrentScale)
            Dim mser As String _
            = 全軌跡(AppState.CurrentPosition).Name
            ' While the check box is cleared, a selected master entry whose name starts with "#"
            ' blocks editing at once.
            If Mid(mser, 1, 1) = "#" And Not Me.SharpCheckBox.Checked Then
                'この場合初期設定ファイルなので
                AppState.CurrentScale = left変数
                FileIndexUpdate(AppState.CurrentScale)
                GoTo 禁則branch
            End If
            ' On an existing slot, a "#" slot name blocks editing; otherwise the buttons are
            ' enabled for every slot except the last array slot.
            If 最大順序index >= AppState.CurrentScale Then
                Dim mser2 As String _
                    = wLst(AppState.CurrentScale).Name
                If Mid(mser2, 1, 1) = "#" And Not Me.SharpCheckBox.Checked Then
                    AppState.CurrentScale = left変数
                    FileIndexUpdate(AppState.CurrentScale)
                    GoTo 禁則branch
                End If
                FileIndexUpdate(AppState.CurrentScale)
                If AppState.CurrentScale < wLst.Length - 1 Then
                    GoTo 許可branch
                End If
                GoTo 禁則branch
            End If
            ' A right click on the add-new row highlights it and falls through to 許可branch.
            FileIndexUpdate(AppState.CurrentScale)
            AppState.CurrentScale = left変数
        Else
            ' A left click on an existing slot overwrites it after confirmation; answering No
            ' still enables the edit buttons.
            If 最大順序index >= AppState.CurrentScale Then
                '左クリック処理
                FileIndexUpdate(AppState.CurrentScale)
                AppState.CurrentScale = left変数
                Dim 下の軌跡name As String
                下の軌跡name = wLst(AppState.CurrentScale).Name
                Dim 動かすPutname As String _
                        = 全軌跡(AppState.CurrentPosition).Name
                ' A "#" name on either side blocks the overwrite unless the check box is set.
                If (Mid(動かすPutname, 1, 1) = "#" Or
                    Mid(下の軌跡name, 1, 1) = "#") AndAlso Not Me.SharpCheckBox.Checked Then
                    GoTo 禁則branch
                End If
                ' The prompt shows each side's index, slot text and name, with the row counted
                ' from 1.
                Dim mess222 As String _
                    = wLst(AppState.CurrentScale).FileIndex & wLst(AppState.CurrentScale).SlotNumber & _
                    "番 " & wLst(AppState.CurrentScale).Name
                Dim mess333 As String _
                    = AppState.CurrentPosition & 全軌跡(AppState.CurrentPosition).SlotNumber & _
                    "番 " & 全軌跡(AppState.CurrentPosition).Name
                Dim messA As String = _
                            mess222 & " の位置 " & (AppState.CurrentScale + 1) & _
                            "L に" & vbCrLf & _
                             mess333 & " を上書きしますか"
                If MsgBox(messA, MsgBoxStyle.YesNo) = _
                            MsgBoxResult.No Then
                    GoTo 許可branch
                End If
                GoTo 挿入処理
            End If
            '挿入　処理
            FileIndexUpdate(AppState.CurrentScale)
            ' A left click on the add-new row appends the selected master entry after
            ' confirmation. No jumps to 取消branch, which leaves only row deletion enabled.
            AppState.CurrentScale = left変数
            Dim mser3 As String _
                = 全軌跡(AppState.CurrentPosition).Name
            If Mid(mser3, 1, 1) = "#" AndAlso Not Me.SharpCheckBox.Checked Then
                GoTo 禁則branch
            End If
            Dim mess444 As String _
                = AppState.CurrentPosition & 全軌跡(AppState.CurrentPosition).SlotNumber & _
                "番 " & 全軌跡(AppState.CurrentPosition).Name
            Dim messB As String _
                = "最下部の位置 " & wLst.Length & "L の下に" & _
                vbCrLf & _
                mess444 & " を新規書込みしますか"
            If MsgBox(messB, MsgBoxStyle.YesNo) = _
                        MsgBoxResult.No Then
                GoTo 取消branch
            End If
挿入処理:
            順番情報を配列に追加()
            ' 順番情報を配列に追加 above wrote to slot CurrentScale, appending when that row was past the
            ' last slot; the passes below redraw both lists from the new order.
            L = AppState.CurrentScale
            軌跡一覧を読み込み()
            軌跡indexに移動をUpdate(AppState.CurrentPosition)
            EditUpdate()
            順番情報を右に空欄で埋める()
            軌跡一覧を読み込み()
            軌跡indexに移動をUpdate(AppState.CurrentPosition)
            EditUpdate()
            軌跡一覧を読み込み()
            軌跡indexに移動をUpdate(AppState.CurrentPosition)
            順番情報のindexを修正()
            EditUpdate()
            FileIndexUpdate(AppState.CurrentScale)
            軌跡indexに移動をUpdate(AppState.CurrentPosition)

            ' The order now differs from what was last transferred, so transfer is offered.
            AppState.IsOrderChanged = True
            Me.TransferButton.Enabled = True
            ' In tour step 16 the transfer button flashes five times at 200 ms per cycle, blocking
            ' the UI for one second, and 転送後終了フラグ lets a successful transfer close the form.
            If AppState.IsTourOn And AppState.TourStep = 16 Then
                転送後終了フラグ = True
                For kk = 1 To 5
                    Me.TransferButton.BackColor = Control.DefaultBackColor
                    Me.TransferButton.Refresh()
                    Thread.Sleep(100)
                    Me.TransferButton.BackColor = Color.Yellow
                    Me.TransferButton.Refresh()
                    Thread.Sleep(100)
                Next
            End If
        End If

許可branch:
        ' Every path through the handler ends in one of three button states: all edit buttons on,
        ' all off (row deletion kept for a "なし" slot), or only row deletion on.
        Me.InsertButton.Enabled = True
        Me.OrderInsertMenuItem.Enabled = True
        Me.DeleteRowButton.Enabled = True
        Me.OrderDeleteRowMenuItem.Enabled = True
        Me.ClearButton.Enabled = True
        Me.OrderClearNameMenuItem.Enabled = True
        Me.DeleteFileButton.Enabled = True
        Exit Sub

禁則branch:
        Me.InsertButton.Enabled = False
        Me.OrderInsertMenuItem.Enabled = False
        Me.DeleteRowButton.Enabled = False
        Me.OrderDeleteRowMenuItem.Enabled = False
        Me.ClearButton.Enabled = False
        Me.OrderClearNameMenuItem.Enabled = False
        ' AndAlso checks the index before the name is read, so a "なし" slot can still be removed.
        If AppState.CurrentScale <= wLst.Length - 1 AndAlso wLst(AppState.CurrentScale).Name = "なし" Then
            Me.DeleteRowButton.Enabled = True
            Me.OrderDeleteRowMenuItem.Enabled = True
            Me.DeleteRowButton.Refresh()
        End If
        Exit Sub

取消branch:
        Me.DeleteRowButton.Enabled = True
        Me.OrderDeleteRowMenuItem.Enabled = True
        Me.InsertButton.Enabled = False
        Me.OrderInsertMenuItem.Enabled = False
        Me.ClearButton.Enabled = False
        Me.OrderClearNameMenuItem.Enabled = False
    End Sub


    Private Sub TextBoxファイル順番一覧クリックイベント_TextChanged(
    sender As Object, e As EventArgs) _
    Handles OrderTextBox.TextChanged

    End Sub

    ''' <summary>
    ''' Writes the selected master entry into slot AppState.CurrentScale. An empty order creates
    ''' slot 0, a row past the last slot appends one, and any other row is overwritten in place.
    ''' With 最大順序index = 2 and CurrentScale = 5, the order grows to index 3 and the entry lands
    ''' there.
    ''' </summary>
    Private Sub 順番情報を配列に追加()
        If 最大順序index = -1 Then
            AppState.CurrentScale = 0
            最大順序index = 0
            ReDim Preserve wLst(最大順序index)
        ElseIf AppState.CurrentScale >= 最大順序index + 1 Then
            '最下部の左クリックなので新規追加
            最大順序index = 最大順序index + 1
            AppState.CurrentScale = 最大順序index
            ReDim Preserve wLst(最大順序index)
        End If

        ' FileIndex is the master row at this moment; later reloads re-match it by name.
        With wLst(AppState.CurrentScale)
            .FileIndex = AppState.CurrentPosition
            .Name = 全軌跡(AppState.CurrentPosition).Name
            .DisplayText = 全軌跡(AppState.CurrentPosition).DisplayText
            .ModifiedAt = 全軌跡(AppState.CurrentPosition).ModifiedAt
            .ElapsedMs = 全軌跡(AppState.CurrentPosition).ElapsedMs
            .SlotNumber = 全軌跡(AppState.CurrentPosition).SlotNumber
        End With
    End Sub

    ''' <summary>
    ''' Re-matches slots after 全軌跡 was rebuilt. A slot whose file is gone, or whose FileIndex is out
    ''' of range, becomes "なし". A slot whose FileIndex now points at another name is moved to the
    ''' master row with the same name. Example: slot "b" has FileIndex 1; after "a0" is added,
    ''' 全軌跡(1) is "a0", and the search finds "b" at 2.
    ''' </summary>
    Private Sub 順番情報のindexを修正()
        Dim putpath As String
        Dim wlstname As String
        Dim j As Integer
        Dim mojiputFname As String
        For i = 0 To 最大順序index
            wlstname = wLst(i).Name
            putpath = AppState.TrailDataPath & "\" & wlstname & ".dat"
            ' "なし" slots are left as they are. The GoTo labels share the marking code between the
            ' missing-file case and the bad-index case.
            If wlstname <> "なし" Then
                If File.Exists(putpath) Then
                    GoTo 存在あり
                End If
存在なし:
                wLst(i).Name = "なし"
                wLst(i).DisplayText = "なし"
                Continue For
存在あり:
                j = wLst(i).FileIndex
                If Not (0 <= j And j <= 最大軌跡index) Then
                    GoTo 存在なし
                End If
                mojiputFname = 全軌跡(j).Name
                If mojiputFname <> wlstname Then
                    For k = 0 To 最大軌跡index
                        mojiputFname = 全軌跡(k).Name
                        If wlstname = mojiputFname Then
                            wLst(i).FileIndex = k
                            ' k = 100000 ends the search at the first match. With no match,
                            ' FileIndex keeps its old value, and EditUpdate then draws the slot as
                            ' an error line because the names differ.
                            k = 100000
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Redraws OrderTextBox from wLst in two passes. The first sets each SlotNumber from the master
    ''' entry, or to "×" when the index is out of range or the file is missing. The second builds
    ''' one text line per slot and then the add-new line.
    ''' </summary>
    Private Sub EditUpdate()
        Dim j As Integer

        If 最大順序index >= 0 Then
            For i = 0 To 最大順序index
                j = wLst(i).FileIndex
                ' usbcopy転送 counts the "×" marks set here and refuses to transfer while any
                ' remain.
                If 0 <= j And j <= 最大軌跡index Then
                    Dim putpath As String
                    putpath = AppState.TrailDataPath & "\" & _
                                wLst(i).Name & ".dat"
                    If File.Exists(putpath) Then
                        wLst(i).SlotNumber = 全軌跡(j).SlotNumber
                    Else
                        wLst(i).SlotNumber = "×"
                    End If
                Else
                    wLst(i).SlotNumber = "×"
                End If
            Next
        End If

        ' With no live slots, OrderTextBox keeps its earlier text, which is only the add-new line
        ' on first load.
        If 最大順序index >= 0 Then
            Dim keywlstname As String = ""
            Dim wwsub As String
            For i = 0 To 最大順序index
                With wLst(i)
                    ' A normal line needs a valid index whose master name equals the slot name and
                    ' is not "なし". For example, slot 0 pointing at master 3 with an empty
                    ' SlotNumber gives "  1L    3番  " followed by the padded name, time and date.
                    If 0 <= .FileIndex And .FileIndex <= 最大軌跡index Then
                        If .Name <> 全軌跡(.FileIndex).Name Then
                            GoTo error_line
                        End If
                        If .Name = "なし" Then
                            GoTo error_line
                        End If
                        wwsub = ""
                        ' A DuplicateCount of 2 or more means another master file has the same
                        ' content hash; it is shown as "過剰 n".
                        If 全軌跡(.FileIndex).DuplicateCount >= 2 Then
                            wwsub = "過剰 " & 全軌跡(.FileIndex).DuplicateCount
                        End If
                        keywlstname = keywlstname & Strings.Right("   " & (i + 1), 3) & _
                            "L  " & Strings.Right("   " & .FileIndex, 3) & .SlotNumber & "番  "
                        keywlstname = keywlstname & .DisplayText & "  " & .ElapsedMs & _
                            "ms  日時 " & .ModifiedAt & " " & wwsub & vbCrLf
                        Continue For
                    End If
' Error lines leave out the master index and time and show only the row, SlotNumber and
' DisplayText.
error_line:
                    keywlstname = keywlstname & Strings.Right("   " & (i + 1), 3) & _
                        "L     " & .SlotNumber & "番  "
                    keywlstname = keywlstname & .DisplayText & vbCrLf
                End With
            Next

            ' The add-new line is row 最大順序index + 1, the one extra row that FileIndexUpdate allows
            ' past the slots.
            keywlstname = keywlstname & "＊＊＊　新規追加はこの行をクリック　＊＊＊"
            OrderTextBox.Text = keywlstname
        End If
    End Sub

    ''' <summary>
    ''' Copies every field of the master entry with the same Name into each wLst slot, FileIndex
    ''' included, so slots loaded by name only in LoadOrderFile get their index and display fields.
    ''' Slots with no match keep their old fields, and the loop covers the whole array, not just 0
    ''' to 最大順序index.
    ''' </summary>
    Private Sub 順番情報を右に空欄で埋める()
        Dim wlstname As String
        Dim mess111 As String
        For ii = 0 To wLst.Length - 1
            wlstname = wLst(ii).Name
            For kUpdate = 0 To 全軌跡.Length - 1
                mess111 = 全軌跡(kUpdate).Name
                If wlstname = mess111 Then
                    With wLst(ii)
                        .FileIndex = kUpdate
                        .Name = 全軌跡(kUpdate).Name
                        .DisplayText = 全軌跡(kUpdate).DisplayText
                        .ModifiedAt = 全軌跡(kUpdate).ModifiedAt
                        .ElapsedMs = 全軌跡(kUpdate).ElapsedMs
                        .SlotNumber = 全軌跡(kUpdate).SlotNumber
                    End With
                End If
            Next
        Next
    End Sub

    Private Sub 順番挿入button_Click(
        sender As System.Object,
        e As System.EventArgs) _
        Handles InsertButton.Click, OrderInsertMenuItem.Click
        ' Clamps to the last array slot so the prompt and the shift below stay inside wLst.
        If AppState.CurrentScale > wLst.Length - 1 Then
            AppState.CurrentScale = wLst.Length - 1
        End If
        Dim left_putFname As String
        Dim right_putFname As String
        right_putFname = wLst(AppState.CurrentScale).FileIndex & wLst(AppState.CurrentScale).SlotNumber & "番 " & _
                         wLst(AppState.CurrentScale).Name
        ' FileIndex -1 marks a slot cleared by the clear button; the prompt shows it as "×".
        If wLst(AppState.CurrentScale).FileIndex = -1 Then
            right_putFname = "×"
        End If
        left_putFname = AppState.CurrentPosition & 全軌跡(AppState.CurrentPosition).SlotNumber & "番 " & _
                        全軌跡(AppState.CurrentPosition).Name
        Dim mess222 As String = _
                        right_putFname & " の位置 " & (AppState.CurrentScale + 1) & _
                        "L に" & vbCrLf & _
                        left_putFname & " を挿入しますか"
        If MsgBox(mess222, MsgBoxStyle.YesNo) = _
                    MsgBoxResult.No Then
            Exit Sub
        End If

        最大順序index = 最大順序index + 1
        ' Grows the array by one and shifts from the bottom up, so no slot is overwritten before
        ' it moves. With 最大順序index going from 2 to 3 and CurrentScale 1, slot 2 moves to 3, then
        ' slot 1 to 2, and slot 1 takes the master entry. TrajectoryEntry is a Structure, so each
        ' assignment copies the whole value.
        ReDim Preserve wLst(最大順序index)
        For ii = 最大順序index - 1 To AppState.CurrentScale Step -1
            wLst(ii + 1) = wLst(ii)
        Next

        With wLst(AppState.CurrentScale)
            .FileIndex = AppState.CurrentPosition
            .Name = 全軌跡(AppState.CurrentPosition).Name
            .DisplayText = 全軌跡(AppState.CurrentPosition).DisplayText
            .ModifiedAt = 全軌跡(AppState.CurrentPosition).ModifiedAt
            .ElapsedMs = 全軌跡(AppState.CurrentPosition).ElapsedMs
            .SlotNumber = 全軌跡(AppState.CurrentPosition).SlotNumber
        End With

        順番情報を右に空欄で埋める()
        軌跡一覧を読み込み()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        EditUpdate()
        軌跡一覧を読み込み()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        順番情報のindexを修正()
        EditUpdate()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        FileIndexUpdate(AppState.CurrentScale)
        AppState.IsOrderChanged = True
        Me.TransferButton.Enabled = True
    End Sub

    Private Sub 順番行消去ボタンbutton_Click(
        sender As System.Object, e As System.EventArgs) _
        Handles DeleteRowButton.Click, OrderDeleteRowMenuItem.Click
        '順番を下に１詰める
        If 最大順序index < 0 Then
            Exit Sub
        End If
        If AppState.CurrentScale > wLst.Length - 1 Then
            Exit Sub
        End If
        Dim canEdit As Boolean
        Dim putFname As String = wLst(AppState.CurrentScale).FileIndex & _
                        wLst(AppState.CurrentScale).SlotNumber & "番 " & _
                        wLst(AppState.CurrentScale).Name
        If wLst(AppState.CurrentScale).FileIndex = -1 Then
            putFname = " ×"
        End If
        If MsgBox((AppState.CurrentScale + 1) & "L の位置にある" & _
                putFname & " を詰めて削除しますか", MsgBoxStyle.YesNo) _
                = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Moves later slots up one and shrinks the array. With slots 0 to 3 and CurrentScale 1,
        ' slots 2 and 3 move to 1 and 2, and 最大順序index becomes 2.
        For ii = AppState.CurrentScale To 最大順序index - 1
            wLst(ii) = wLst(ii + 1)
        Next
        最大順序index = 最大順序index - 1
        ReDim Preserve wLst(最大順序index)
        順番情報を右に空欄で埋める()
        軌跡一覧を読み込み()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        EditUpdate()
        軌跡一覧を読み込み()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        順番情報のindexを修正()
        EditUpdate()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        FileIndexUpdate(AppState.CurrentScale)

        AppState.IsOrderChanged = True
        Me.TransferButton.Enabled = True

        ' After the removal, the edit buttons stay enabled only while CurrentScale is before the
        ' last array slot.
        canEdit = False
        If AppState.CurrentScale >= wLst.Length - 1 Then
            canEdit = False
        Else
            canEdit = True
        End If
        Me.InsertButton.Enabled = canEdit
        Me.OrderInsertMenuItem.Enabled = canEdit
        Me.DeleteRowButton.Enabled = canEdit
        Me.OrderDeleteRowMenuItem.Enabled = canEdit
        Me.ClearButton.Enabled = canEdit
        Me.OrderClearNameMenuItem.Enabled = canEdit

    End Sub

    ''' <summary>
    ''' Highlights order row Index in OrderTextBox after clamping it to 0..最大順序index + 1, the
    ''' add-new line, and writes any clamped value back to AppState.CurrentScale.
    ''' </summary>
    Private Sub FileIndexUpdate(ByVal Index As Integer)
        Dim NextCharFromLine As Integer
        If Index >= 最大順序index + 1 Then
            Index = 最大順序index + 1
            AppState.CurrentScale = Index
        End If
        If Index <= 0 Then
            Index = 0
            AppState.CurrentScale = Index
        End If

        '次レコードの開始位置を取得
        Dim FirstCharFromLine As Integer = OrderTextBox.GetFirstCharIndexFromLine(Index)
        Try
            NextCharFromLine = OrderTextBox.GetFirstCharIndexFromLine(Index + 1)
            ' The add-new line has no following line. -1 is replaced by TextLength + 1, so the
            ' length below reaches the end of the text: for a 40-character text whose last line
            ' starts at 30, the selection is 41 - 30 - 1 = 10 characters.
            If NextCharFromLine = -1 Then
                NextCharFromLine =
                        OrderTextBox.TextLength - 1 + 2
            End If
        Catch ex As Exception
            NextCharFromLine = OrderTextBox.TextLength - 1
        End Try
        ' Keeps the length from going negative; equal starts give a length of 0.
        If FirstCharFromLine >= NextCharFromLine Then
            NextCharFromLine = FirstCharFromLine + 1
        End If

        '選択開始位置と文字数を指定
        OrderTextBox.SelectionStart = FirstCharFromLine
        OrderTextBox.SelectionLength = NextCharFromLine - FirstCharFromLine - 1
        '選択した文字列が見える位置に移す
        OrderTextBox.ScrollToCaret()
        'TextBoxにフォーカスを移す
        OrderTextBox.Focus()

        OrderTextBox.SelectionStart = FirstCharFromLine
        OrderTextBox.SelectionLength = NextCharFromLine - FirstCharFromLine - 1
        OrderTextBox.Refresh()

    End Sub

    Private Sub 軌跡指定行の消去buttonクリック(sender As Object, e As EventArgs) _
    Handles ClearButton.Click, OrderClearNameMenuItem.Click
        ' A slot that is already cleared is left alone.
        If wLst(AppState.CurrentScale).FileIndex = -1 Then
            Exit Sub
        End If
        Dim 軌跡putFname As String = wLst(AppState.CurrentScale).FileIndex & _
                wLst(AppState.CurrentScale).SlotNumber & "番 " & _
                wLst(AppState.CurrentScale).Name
        If MsgBox(軌跡putFname & " の位置 " & (AppState.CurrentScale + 1) & _
                "L を削除して空のままにしますか", MsgBoxStyle.YesNo) _
                = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Marks the slot as cleared with FileIndex -1 and the name "なし*". EditUpdate shows it with
        ' "×", which blocks transfer until the slot is refilled or removed, and the next
        ' 順番情報のindexを修正 pass turns the name into "なし" because no such .dat exists.
        With wLst(AppState.CurrentScale)
            .FileIndex = -1
            .Name = "なし*"
            .DisplayText = Strings.Left _
        (.Name & Space(20), 20)
            .ModifiedAt = "..../../.. ..:..:.."
            .ElapsedMs = ""
            .SlotNumber = ".."
        End With
        軌跡一覧を読み込み()
        EditUpdate()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        FileIndexUpdate(AppState.CurrentScale)

        AppState.IsOrderChanged = True
        Me.TransferButton.Enabled = True

    End Sub

    Private Sub 右クリック_contextMenuチェック(sender As System.Object,
           e As CancelEventArgs) _
           Handles ListContextMenu.Opening
        一覧選択を更新()
    End Sub

    Private Sub contextMenu_順番一覧チェック(sender As System.Object, e As CancelEventArgs) Handles OrderContextMenu.Opening
        Dim ファイル確認 As Boolean
        Dim ファイルpath As String
        Dim Putfname As String = ""
        ' A CurrentScale past the array, such as the add-new row, is treated as "なし".
        Try
            Putfname = wLst(AppState.CurrentScale).Name
        Catch ex As Exception
            Putfname = "なし"
        End Try

        If Putfname = "" Then
            Putfname = "なし"
        End If
        ファイルpath = AppState.TrailDataPath & "\" & Putfname & ".dat"
        ファイル確認 = File.Exists(ファイルpath)
        ' All order menu items follow whether the selected slot's file exists.
        Me.OrderNewMenuItem.Enabled = ファイル確認
        Me.OrderInsertMenuItem.Enabled = ファイル確認
        Me.OrderClearNameMenuItem.Enabled = ファイル確認
        Me.OrderDeleteRowMenuItem.Enabled = ファイル確認
        Me.DeleteRowButton.Enabled = ファイル確認
        Me.InsertButton.Enabled = ファイル確認
        Me.ClearButton.Enabled = ファイル確認

        ' Insert needs a live slot below the selected one, so it is disabled at or past the last
        ' live slot.
        If 最大順序index <= AppState.CurrentScale Then
            Me.OrderInsertMenuItem.Enabled = False
        End If

        ' A "なし" slot can always be removed.
        If Putfname = "なし" Then
            Me.OrderDeleteRowMenuItem.Enabled = True
            Me.DeleteRowButton.Enabled = True
            Me.DeleteRowButton.Refresh()
        End If

        Me.OrderNameMenuItem.Text = Putfname

    End Sub

    Private Sub 順番情報を上書き保存()
        ' With no slots the index file is deleted, so the next 順番情報を初期化 does not call
        ' LoadOrderFile.
        If 最大順序index < 0 Then
            '一つもdataがないときはfileを削除
            If File.Exists(FILE_INDEX) Then
                File.Delete(FILE_INDEX)
            End If

            Exit Sub
        End If

        ' Written layout: the warning line, a blank line, the "*順番情報" marker, one "index ,name"
        ' line per live slot, and "END,END". LoadOrderFile reads it back in this shape, and
        ' ファイル名が有効 keeps commas out of names saved from this form.
        Dim FNum As Integer
        FNum = FreeFile()  '使用可能なファイル番号
        'ファイルオープン（書き込み）
        FileOpen(FNum, FILE_INDEX, OpenMode.Output)

        PrintLine(FNum, 注意文1)
        PrintLine(FNum, " ")
        PrintLine(FNum, "*順番情報")
        For i = 0 To 最大順序index
            PrintLine(FNum, i & " ," & wLst(i).Name)
        Next
        '"END,END" を書き込む
        PrintLine(FNum, "END,END")
        'ファイルをクローズ
        FileClose(FNum)
    End Sub

    ''' <summary>
    ''' Reads the slot names written by 順番情報を上書き保存. It skips to the marker line, then reads
    ''' comma-separated field pairs (index, name) until the first field is "END", growing wLst by
    ''' one per pair. Only Name is set, and AppState.CurrentScale serves as the running counter, so
    ''' it ends at the last slot, or -1 for an empty list.
    ''' </summary>
    Public Sub LoadOrderFile()
        Dim FNum As Integer
        FNum = FreeFile()  '使用可能なファイル番号
        'ファイルオープン（読み込み）
        FileOpen(FNum, FILE_INDEX, OpenMode.Input)
        Dim line1, line2 As String
        line1 = ""
        line2 = ""
        ' The marker line must be present; LineInput past the end of the file raises an error.
        Do While line1 <> "*順番情報"
            line1 = LineInput(FNum)
        Loop

        AppState.CurrentScale = -1

        Input(FNum, line1)
        ' END right after the marker leaves the order empty and wLst at its previous size.
        If line1 = "END" Then
            GoTo k1
        End If
        Input(FNum, line2)
        Do While line1 <> "END"
            If line1 <> "END" Then
                AppState.CurrentScale = AppState.CurrentScale + 1
                ReDim Preserve wLst(AppState.CurrentScale)
                With wLst(AppState.CurrentScale)
                    .Name = line2
                End With
            End If
            Input(FNum, line1)
            Input(FNum, line2)
        Loop
k1:
        'ファイルをクローズ
        FileClose(FNum)
        最大順序index = AppState.CurrentScale
    End Sub

    ''' <summary>
    ''' Returns False when putFname contains any character of 禁止文字. "#" is dropped from that set
    ''' while SharpCheckBox is checked, so "a#b" is valid only then. An empty name has no characters
    ''' to check and returns True.
    ''' </summary>
    Private Function ファイル名が有効(ByVal putFname As String) As Boolean
        Dim 禁止文字あり As Boolean = False
        Dim 禁止文字 As String = "!#\/:*?<>,.""！＃￥／：＊？＜＞，．" & Chr(-32408)
        If SharpCheckBox.Checked Then
            禁止文字 = "!\/:*?<>,.""！￥／：＊？＜＞，．" & Chr(-32408)
        End If
        Dim 文字 As String
        Dim 比較文字 As String
        For i = 1 To Len(putFname)
            文字 = Mid(putFname, i, 1)
            For j = 1 To Len(禁止文字)
                比較文字 = Mid(禁止文字, j, 1)
                If 文字 = 比較文字 Then
                    禁止文字あり = True
                    ' Setting both loop variables past their ends stops both loops after the first
                    ' forbidden character.
                    i = 10000
                    j = 10000
                End If
            Next
        Next
        Return Not 禁止文字あり
    End Function

    ''' <summary>
    ''' Tries a fixed list of folders relative to Application.StartupPath and returns the first path
    ''' where putFname exists. The order is: the data subfolder, the startup folder, its parent, the
    ''' parent's data and data\軌跡Data, the grandparent, the parent's 軌跡Data, the Exe variants, and
    ''' StartupPath\軌跡Data. If none exists, it returns the last candidate anyway, after a message
    ''' when flag is True, so callers check File.Exists.
    ''' </summary>
    Public Function FindDataFile(ByVal putFname As String,
            ByVal flag As Boolean) As Object
        Dim messaaweta As String
        Dim 軌跡Data_path As String
        'appから相対アドレス(dataあり)
        Dim searchAddres As String = Application.StartupPath & "\data"
        軌跡Data_path = searchAddres & "\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If
        'appから相対アドレス(dataなし)
        searchAddres = Application.StartupPath
        軌跡Data_path = searchAddres & "\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If
        'app.bin　から上に上がって調べる
        searchAddres = Path.GetDirectoryName(searchAddres)
        軌跡Data_path = searchAddres & "\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If
        searchAddres = searchAddres & "\data"
        軌跡Data_path = searchAddres & "\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If
        searchAddres = searchAddres & "\軌跡Data"
        軌跡Data_path = searchAddres & "\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If
        '２階層上がって調べる
        searchAddres = Application.StartupPath
        searchAddres = Path.GetDirectoryName(Application.StartupPath)
        searchAddres = Path.GetDirectoryName(searchAddres)
        軌跡Data_path = searchAddres & "\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If
        searchAddres = Application.StartupPath
        searchAddres = Path.GetDirectoryName(Application.StartupPath)
        searchAddres = searchAddres & "\軌跡Data"
        軌跡Data_path = searchAddres & "\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If

        軌跡Data_path = Application.StartupPath & "\Exe\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If

        軌跡Data_path = Path.GetDirectoryName(Application.StartupPath) _
                        & "\Exe\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If

        軌跡Data_path = Path.GetDirectoryName(Application.StartupPath) _
                        & "\Exe\軌跡Data\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If

        'apppathに相対
        軌跡Data_path = Application.StartupPath _
                        & "\軌跡Data\" & putFname
        If File.Exists(軌跡Data_path) Then
            Return 軌跡Data_path
        End If
        If flag Then
            messaaweta = "「" & putFname & "」 が見つかりません"
            MsgBox(messaaweta)
        End If

        Return 軌跡Data_path
    End Function

    ''' <summary>
    ''' Flashes the button four times, yellow then orange for 50 ms each, which blocks the UI thread
    ''' for 400 ms, and then restores the default color. The parameter is Object, so the property
    ''' and method calls are late-bound.
    ''' </summary>
    Private Sub ボタン点滅(ByVal ボタン As Object)
        For kk = 0 To 3
            ボタン.backcolor = Color.Yellow
            ボタン.refresh()
            Thread.Sleep(50)
            ボタン.backcolor = Color.Orange
            ボタン.refresh()
            Thread.Sleep(50)
        Next
        ボタン.backcolor = Control.DefaultBackColor
        ボタン.refresh()
    End Sub

    Private Sub 転送実行button_Click(
        sender As System.Object, e As System.EventArgs) _
        Handles TransferButton.Click
        ' The form closes only after a fully successful transfer, and only in tour step 16 once an
        ' order edit has set the flag.
        If usbcopy転送() Then
            If 転送後終了フラグ Then
                If AppState.IsTourOn And AppState.TourStep = 16 Then
                    Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the order before copying. Any slot marked "×" stops the transfer. If TrailLogPath
    ''' already holds more files than there are slots with existing files, the user must agree to
    ''' empty it first. Returns True only when every existing slot file was copied.
    ''' </summary>
    Private Function usbcopy転送() As Boolean
        Dim str転送結果文字列 As String
        Dim 転送後エラー数 As Integer = 0
        Dim エラー無し数 As Integer = 0
        Dim 宛先軌跡一覧list() As String
        For gg = 0 To wLst.Length - 1
            Dim mser As String = wLst(gg).Name
            Dim 軌跡putpath As String _
                = AppState.TrailDataPath & "\" _
                & mser & ".dat"
            If wLst(gg).SlotNumber = "×" Then
                転送後エラー数 = 転送後エラー数 + 1
            ElseIf File.Exists(軌跡putpath) Then
                エラー無し数 = エラー無し数 + 1
            End If
        Next

        If 転送後エラー数 >= 1 Then
            MsgBox("×　の付いたファイルがあるので正常に転送できません" & vbCrLf & _
                   "×　の位置を他のファイルで埋めてから実行して下さい")
            Return False
        End If

        宛先軌跡一覧list = Directory.GetFiles(AppState.TrailLogPath)
        ' Example: 3 valid slots and 5 files in the transfer folder ask for all 5 to be deleted
        ' before copying, so 軌跡4.dat and 軌跡5.dat do not remain beside the new files.
        If 宛先軌跡一覧list.Length > エラー無し数 Then
            If MsgBox _
                    ("転送後の全軌跡Dataが設定数よりも多いですが削除してから転送しますか",
                MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Return False
            End If
            ' A file that cannot be deleted is skipped; the copy step deletes each destination
            ' again before writing it.
            For i = 0 To 宛先軌跡一覧list.Length - 1
                Dim 消去putpath As String _
                    = 宛先軌跡一覧list(i)
                Try
                    If File.Exists(消去putpath) Then
                        File.Delete(消去putpath)
                    End If
                Catch ex As Exception
                End Try
            Next
        ElseIf MsgBox _
                    ("全軌跡Dataを重要保存領域に転送しますか",
                MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Return False
        End If

        str転送結果文字列 = CopyTrajectoriesToTransferFolder()
        ' Only the exact "全成功" result counts as success; a partial result reports its counts and
        ' returns False.
        If str転送結果文字列 = "全成功" Then
            MsgBox(全軌跡数 & "個の全軌跡を転送完了しました")
            Return True
        End If
        If str転送結果文字列 = "全失敗" Then
            MsgBox(全軌跡数 & "個の全部転送に失敗しました")
            Return False
        End If
        MsgBox(str転送結果文字列 & " の転送を実行しました")
        Return False

    End Function

    ''' <summary>
    ''' Copies each slot's .dat to TrailLogPath as 軌跡{slot + 1}.dat, so slot 0 becomes 軌跡1.dat; an
    ''' existing destination is deleted first. Slots with no source file are skipped and not
    ''' counted, while a failed copy counts in 全軌跡数 but not in 転送成功数. Returns "全成功" when the counts
    ''' match (zero of zero included), "全失敗" when none succeeded, and otherwise an "n個中、m個" summary.
    ''' </summary>
    Public Function CopyTrajectoriesToTransferFolder() As String
        If Not Directory.Exists(AppState.TrailLogPath) Then
            Directory.CreateDirectory(AppState.TrailLogPath)
        End If
        全軌跡数 = 0
        転送成功数 = 0

        Dim put追加軌跡 As String
        Dim mser As String
        Dim 軌跡putpath As String
        Dim strs As String
        For kUpdate = 0 To wLst.Length - 1
            mser = wLst(kUpdate).Name
            軌跡putpath = AppState.TrailDataPath _
                            & "\" & mser & ".dat"
            put追加軌跡 = AppState.TrailLogPath & "\軌跡" & (kUpdate + 1) & ".dat"
            Try
                If File.Exists(軌跡putpath) Then
                    全軌跡数 = 全軌跡数 + 1
                    '宛先dataを消す
                    If File.Exists(put追加軌跡) Then
                        File.Delete(put追加軌跡)
                    End If
                    FileCopy(軌跡putpath, put追加軌跡)
                    転送成功数 = 転送成功数 + 1
                End If
            Catch ex As Exception
            End Try
        Next
        If 全軌跡数 = 転送成功数 Then
            Return "全成功"
        End If
        If 転送成功数 = 0 Then
            Return "全失敗"
        End If
        strs = 全軌跡数 & "個中、" _
            & 転送成功数 & "個"
        Return strs
    End Function

    Private Sub CheckBoxSharp_CheckedChanged(
        sender As System.Object, e As System.EventArgs) _
        Handles SharpCheckBox.CheckedChanged
        Dim canEdit As Boolean
        ' The check box switches every order edit button and overwrite on or off together,
        ' whatever row is selected.
        canEdit = Me.SharpCheckBox.Checked
        Me.InsertButton.Enabled = canEdit
        Me.OrderInsertMenuItem.Enabled = canEdit
        Me.DeleteRowButton.Enabled = canEdit
        Me.OrderDeleteRowMenuItem.Enabled = canEdit
        Me.ClearButton.Enabled = canEdit
        Me.OrderClearNameMenuItem.Enabled = canEdit
        Me.OverwriteButton.Enabled = canEdit
    End Sub

    Private Sub LoadSaveForm_Shown(
        sender As Object, e As System.EventArgs) Handles Me.Shown
    End Sub

    Private Sub 新規保存ボタン_MouseEnter(
        sender As System.Object, e As System.EventArgs) _
        Handles NewSaveButton.MouseEnter
        ' Selecting the whole name on hover lets typing replace it at once.
        With Me.NewFileNameTextBox
            .SelectionStart = 0
            .SelectionLength = .TextLength
            .Focus()
        End With
    End Sub

    Private Sub 新規保存ボタン_MouseLeave(
        sender As System.Object, e As System.EventArgs) _
        Handles NewSaveButton.MouseLeave
        Me.ListTextBox.Focus()
    End Sub

    Private Sub ComboBoxUSBdrive_MouseLeave(
        sender As Object, e As EventArgs) Handles UsbDriveComboBox.MouseLeave
        Me.UsbPicNameLabel.Focus()
    End Sub

    Private Sub ComboBoxUSBdrive_SelectedIndexChanged(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbDriveComboBox.SelectedIndexChanged
        ' Changes made while the combo is being refilled are ignored.
        If Comboload Then
        Else
            Dim 軌跡driveName As String
            Dim FileSelectIndex As Integer
            FileSelectIndex = Me.UsbDriveComboBox.SelectedIndex
            軌跡driveName = CStr(Me.UsbDriveComboBox.Items(FileSelectIndex))
            ' The index is remembered for the next refill of the drive list.
            USBファイル選択 = FileSelectIndex
            If FileSelectIndex < 0 Then
                USBファイル選択 = 0
                Me.UsbLoadButton.Enabled = False
                UsbSaveButton.Enabled = False
                Exit Sub
            End If
            ' Loading is enabled only for folder entries of 7 or more characters; saving works on
            ' a bare root too.
            If Len(軌跡driveName) >= 7 Then
                Me.UsbLoadButton.Enabled = True
                UsbSaveButton.Enabled = True
            Else
                UsbSaveButton.Enabled = True
            End If
            リスト更新()
        End If

    End Sub

    Private Sub ButtonUSBに保存_Click(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbSaveButton.Click
        Dim 軌跡driveName As String
        軌跡driveName = CStr(Me.UsbDriveComboBox.
                            Items(Me.UsbDriveComboBox.SelectedIndex))
        ' A bare root such as "E:\" (3 characters) gets the folder name appended; folder entries
        ' are longer than 4.
        If Len(軌跡driveName) <= 4 Then
            軌跡driveName = 軌跡driveName & "軌跡情報"
        End If
        If Not Directory.Exists(軌跡driveName) Then
            Directory.CreateDirectory(軌跡driveName)
        End If
        Dim USBdriveput_path As String = _
                                    軌跡driveName & "\" & _
                                    全軌跡(AppState.CurrentPosition).Name & ".dat"
        Dim 軌跡masterput_path As String = _
        AppState.TrailDataPath & "\" & 全軌跡(AppState.CurrentPosition).Name & ".dat"

        ' Names beginning with "#" are refused before any copy.
        Dim s先頭文字 As String = Mid(全軌跡(AppState.CurrentPosition).Name, 1, 1)
        If s先頭文字 = "#" Then
            MsgBox(全軌跡(AppState.CurrentPosition).Name & ".dat" & _
                                        "  は初期設定ファイル" & _
                                        "なのでコピーできません")
            Exit Sub
        End If
        ' A label starting with "有" means some USB file already has this entry's content hash (see
        ' LabelPicFnameUSB用更新). The loop looks for a USB file with the same name to tell an exact
        ' copy from a renamed one.
        If Mid(UsbPicNameLabel.Text, 1, 1) = "有" Then
            For k = 0 To USBfile.Length - 1
                If 全軌跡(AppState.CurrentPosition).Name & ".dat" = USBfile(k).Name Then
                    USBファイル選択path = k
                    k = 100000
                End If
            Next
            If 全軌跡(AppState.CurrentPosition).Name & ".dat" = USBfile(USBファイル選択path).Name Then
                再読込しLabelUpdate()
                MsgBox(全軌跡(AppState.CurrentPosition).Name & ".dat" & _
                                    "  は同一内容の完全一致ファイルが存在します")
                Exit Sub
            End If
            再読込しLabelUpdate()
            MsgBox(全軌跡(AppState.CurrentPosition).Name & ".dat" & _
                                "  はファイル名の異なる同一内容のファイルが存在します")
            Exit Sub
        End If
        ' The file is copied when it is missing on the drive or differs in content; the second
        ' case overwrites the USB copy.
        If File.Exists(軌跡masterput_path) Then
            If Not File.Exists(USBdriveput_path) Then
                FileCopy(軌跡masterput_path, USBdriveput_path)
            ElseIf Not ファイル完全一致(軌跡masterput_path, USBdriveput_path) Then
                FileCopy(軌跡masterput_path, USBdriveput_path)
            Else
                再読込しLabelUpdate()
                MsgBox(全軌跡(AppState.CurrentPosition).Name & ".dat" & _
                     "  は同一内容の完全一致ファイルが存在します")
                Exit Sub
            End If
            MsgBox("USBに" & _
                全軌跡(AppState.CurrentPosition).Name & ".dat を保存しました")
        End If
        リストに軌跡一覧を表示()
        ' The first rebuild above adds the new file to USBfile so its row can be found here; the
        ' second rebuild and 再読込しLabelUpdate then highlight that row.
        For i = 0 To USBfile.Length - 1
            If USBfile(i).Name = 全軌跡(AppState.CurrentPosition).Name & ".dat" Then
                USBファイル選択path = i
                i = 10000
            End If
        Next
        リストに軌跡一覧を表示()
        再読込しLabelUpdate()

    End Sub

    ''' <summary>
    ''' Compares two files by length first, then by their whole text read with File.ReadAllText, and
    ''' returns True only when both match. The arguments are paths passed as Object and converted
    ''' with CStr.
    ''' </summary>
    Private Function ファイル完全一致(
        ByVal ファイル1 As Object,
        ByVal ファイル2 As Object) _
        As Boolean
        If FileLen(CStr(ファイル1)) <> FileLen(CStr(ファイル2)) Then
            '差分あり
            Return False
        End If
        Dim 一致 As Boolean
        ' 中身を比較
        Dim cfStr1 As String = File.ReadAllText(CStr(ファイル1))
        Dim cfStr2 As String = File.ReadAllText(CStr(ファイル2))
        If cfStr1 = cfStr2 Then
            '差分なし
            Return True
        End If
        Return 一致

    End Function

    Private Sub ButtonUSBから読み込み_Click(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbLoadButton.Click
        Dim putpath As String
        Dim fullpath As String
        Dim fileName As String
        Dim 軌跡driveName As String

        軌跡driveName = CStr(Me.UsbDriveComboBox.
                        Items(Me.UsbDriveComboBox.SelectedIndex))
        If Len(軌跡driveName) <= 4 Then
            軌跡driveName = 軌跡driveName & "軌跡情報"
        End If
        If Not Directory.Exists(軌跡driveName) Then
            Exit Sub
        End If
        Dim strDir As String
        Dim s軌跡putpath As String
        Dim Find_path_dummy As String = ""

        ' Uses the USB row selected last in UsbTextBox, held in USBファイル選択path.
        Find_path_dummy = USBfile(USBファイル選択path).Name
        putpath = 軌跡driveName & _
                "\" & _
                USBfile(USBファイル選択path).Name
        fullpath = putpath

        '指定されたパス文字列から、ディレクトリ情報を返します
        strDir = Path.GetDirectoryName(fullpath)

        ' The folder part of the composed path must be the drive folder itself; a name that
        ' carries its own folder part is refused.
        If strDir <> 軌跡driveName Then
            MsgBox(strDir & vbCrLf & "このフォルダは無効です")
            Exit Sub
        End If
        fileName = Path.GetFileName(fullpath)
        s軌跡putpath = AppState.TrailDataPath & "\" & fileName

        'masterに同じファイルがあって完全一致内容なら中止、不一致内容なら上書きを確認
        If File.Exists(s軌跡putpath) Then
            If ファイル完全一致(fullpath, s軌跡putpath) Then
                MsgBox(fileName & vbCrLf & "このファイルと完全一致のファイルがすでに存在します")
                Exit Sub
            End If
            If MsgBox(fileName & _
                "と内容の異なる同一ファイルが存在しますが上書きしますか",
                MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        FileCopy(fullpath, s軌跡putpath)
        軌跡一覧を読み込み()
        リストに軌跡一覧を表示()
        リスト更新()
        ' After the reload, the imported entry is selected by matching Name & ".dat" against the
        ' USB file name.
        Dim mojiputFname As String
        For i = 0 To 最大軌跡index
            mojiputFname = 全軌跡(i).Name
            If mojiputFname & ".dat" = Find_path_dummy Then
                AppState.CurrentPosition = i
                i = 10000
            End If
        Next
        リストに軌跡一覧を表示()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)

    End Sub

    Private Sub ButtonUSBから全削除_Click(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbDeleteAllButton.Click
        Dim psFnames() As String
        Dim 軌跡driveName As String = CStr(Me.UsbDriveComboBox.
                        Items(Me.UsbDriveComboBox.SelectedIndex))
        If Len(軌跡driveName) <= 4 Then
            軌跡driveName = 軌跡driveName & "軌跡情報"
        End If
        If Not Directory.Exists(軌跡driveName) Then
            Exit Sub
        End If
        If MsgBox(軌跡driveName & " フォルダ内のファイルを全削除しますか",
                  MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        psFnames = Directory.GetFiles(軌跡driveName)
        If psFnames.Length >= 1 Then
            For i = 0 To psFnames.Length - 1
                File.Delete(psFnames(i))
            Next
        End If
        ' Directory.Delete without recursion needs the folder to be empty. The message appears
        ' only when the folder is really gone.
        Directory.Delete(軌跡driveName)
        If Not Directory.Exists(軌跡driveName) Then
            MsgBox(軌跡driveName & " フォルダ内のファイルを全削除しました")
        End If
        リストに軌跡一覧を表示()
    End Sub

    ''' <summary>
    ''' Rebuilds UsbTextBox and USBfile for the selected drive folder, one line per file. Each line
    ''' holds "有" or "無" for whether a master entry has the same content hash, the first two
    ''' characters of the folder path with "～\", and the file name. A missing folder, a bare root (4
    ''' characters or fewer) or an empty folder disables the box and the USB load and save buttons.
    ''' </summary>
    Private Sub リスト更新()
        Me.UsbTextBox.Text = ""
        Dim putpathstr As String
        Dim psFnames() As String
        '選択されているdriveのFoldernameを取得
        Dim 軌跡driveName As String = CStr(Me.UsbDriveComboBox.Items(Me.UsbDriveComboBox.SelectedIndex))
        If Not Directory.Exists(軌跡driveName) Then
            Me.UsbTextBox.Enabled = False
            Me.UsbLoadButton.Enabled = False
            UsbSaveButton.Enabled = False
            Exit Sub
        End If
        If Len(軌跡driveName) <= 4 Then
            Me.UsbTextBox.Enabled = False
            Me.UsbLoadButton.Enabled = False
            UsbSaveButton.Enabled = False
            Exit Sub
        End If
        '軌跡情報にdatafileがあるか確認
        psFnames = Directory.GetFiles(軌跡driveName)
        If psFnames.Length <= 0 Then
            Me.UsbTextBox.Enabled = False
            Me.UsbLoadButton.Enabled = False
            UsbSaveButton.Enabled = False
            Exit Sub
        End If
        Me.UsbTextBox.Enabled = True
        putpathstr = Mid(軌跡driveName, 1, 2) & "～\"
        ' USBfile index i always matches text line i, which the USB click handlers rely on.
        ReDim USBfile(psFnames.Length - 1)

        For i = 0 To psFnames.Length - 1
            'USB内のファイルがmaster内にあるか比較する
            Dim putpath As String
            Dim mojiputFname As String
            putpath = psFnames(i)
            mojiputFname = Path.GetFileName(psFnames(i))
            USBfile(i).Name = mojiputFname

            Dim expectedHead As String = ""
            Dim headHex As String = ""
            ' An empty expected header skips the header check, so every file gets a real hash.
            Dim fileHash As String = ComputeFileHash(putpath, expectedHead, headHex)
            USBfile(i).Hash = fileHash
            Dim bmaster内に在る As Boolean = False
            For lll = 0 To 最大軌跡index
                ' Any master entry with the same hash marks the file as present, whatever its
                ' name.
                If 全軌跡(lll).Hash = fileHash Then
                    bmaster内に在る = True
                End If
            Next
            If bmaster内に在る Then
                Me.UsbTextBox.Text = Me.UsbTextBox.Text & "有　"
            Else
                Me.UsbTextBox.Text = Me.UsbTextBox.Text & "無　"
            End If
            Me.UsbTextBox.Text = Me.UsbTextBox.Text & putpathstr
            USBfile(i).HasDuplicate = bmaster内に在る
            Me.UsbTextBox.Text = Me.UsbTextBox.Text _
                                    & mojiputFname & vbCrLf
        Next
        LabelPicFnameUSB用更新()

    End Sub

    ''' <summary>
    ''' Shows whether the selected master entry's content already exists on the drive, using the
    ''' hashes that the last リスト更新 stored in USBfile. The label starts with "有" or "無", which
    ''' ButtonUSBに保存 and its MouseEnter handler read back. Saving is enabled only for "無" entries
    ''' whose names do not start with "#".
    ''' </summary>
    Private Sub LabelPicFnameUSB用更新()
        If AppState.CurrentPosition < 0 _
            Or 最大軌跡index < AppState.CurrentPosition Then
            Me.UsbPicNameLabel.Text = ""
            Exit Sub
        End If
        Dim putpath As String = AppState.TrailDataPath & _
                "\" & 全軌跡(AppState.CurrentPosition).Name & ".dat"
        If File.Exists(putpath) Then
            Dim 軌跡put生成 As String
            Dim 背置き内にファイルはあるかstr As String = 全軌跡(AppState.CurrentPosition).Hash
            Dim bmaster内に在る As Boolean = False
            軌跡put生成 = ""
            For k = 0 To USBfile.Length - 1
                If 背置き内にファイルはあるかstr = USBfile(k).Hash Then
                    bmaster内に在る = True
                End If
            Next
            If bmaster内に在る Then
                軌跡put生成 = "有　"
                UsbSaveButton.Enabled = False
            Else
                軌跡put生成 = "無　"
                UsbSaveButton.Enabled = True
                If Mid(全軌跡(AppState.CurrentPosition).Name, 1, 1) = "#" Then
                    UsbSaveButton.Enabled = False
                End If
            End If
            ' The label ends with the first two characters of TrailDataPath, "～\" and the file
            ' name, in the same style as the USB list lines.
            Me.UsbPicNameLabel.Text = 軌跡put生成 &
                    Mid(AppState.TrailDataPath, 1, 2) _
                    & "～\" & 全軌跡(AppState.CurrentPosition).Name & ".dat"

        Else
            UsbSaveButton.Enabled = False
            Me.UsbPicNameLabel.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Handles both mouse down and mouse up in UsbTextBox. It takes the clicked row, clamped to the
    ''' lines present, as USBファイル選択path, and enables loading only for a file whose content is not
    ''' already in the master list and whose name does not start with "#".
    ''' </summary>
    Private Sub リスト一覧_MouseDown(
        sender As System.Object,
        e As System.Windows.Forms.MouseEventArgs
        ) Handles UsbTextBox.MouseDown, UsbTextBox.MouseUp
        Dim 切り取りフラグ As Boolean
        Dim FirstCharFromLine As Integer
        Dim NextCharFromLine As Integer
        Dim L, leng_1 As Integer
        Dim s As TextBox = UsbTextBox
        Dim n As Integer
        Dim p As New Point(e.X, e.Y)
        ' マウス座標から文字インデックス値nを取得する
        n = s.GetCharIndexFromPosition(p)
        '行番号を得る
        L = 行番号(UsbTextBox, n)
        '配列の個数　Length -１=最大index
        leng_1 = UsbTextBox.Lines.Length - 1
        If L >= leng_1 Then
            L = leng_1
        End If
        If L <= 0 Then
            L = 0
        End If

        USBファイル選択path = L
        切り取りフラグ = Not USBfile(USBファイル選択path).HasDuplicate
        If Mid(USBfile(USBファイル選択path).Name, 1, 1) = "#" Then
            切り取りフラグ = False
        End If
        UsbLoadButton.Enabled = 切り取りフラグ

        '次レコードの開始位置を取得
        FirstCharFromLine = UsbTextBox.GetFirstCharIndexFromLine(L)
        Try
            NextCharFromLine =
                    UsbTextBox.GetFirstCharIndexFromLine(L + 1)

        Catch ex As Exception
            NextCharFromLine = UsbTextBox.TextLength - 1
        End Try

        '選択する文字列の長さを指定
        UsbTextBox.SelectionStart = FirstCharFromLine
        UsbTextBox.SelectionLength = NextCharFromLine - FirstCharFromLine - 1

        '選択した文字列が見える位置にスクロール
        UsbTextBox.ScrollToCaret()
        'TextBoxにフォーカスを移す
        UsbTextBox.Focus()

        UsbTextBox.SelectionStart = FirstCharFromLine

    End Sub

    ''' <summary>
    ''' Hashes a file's bytes with SHA-1 and also returns, through bBBytes_putname, its first eight
    ''' bytes as uppercase hex pairs; bytes 0x41 and 0x0A start the header as "410A". When
    ''' putnamestr is not empty and differs from that header, "#" is returned instead of a hash.
    ''' </summary>
    Public Function ComputeFileHash(ByVal pscan As String,
            ByVal putnamestr As String,
            ByRef bBBytes_putname As String) As String
        Dim bBBytes As Byte() = _
            File.ReadAllBytes(pscan)

        bBBytes_putname = ""
        ' Files of 7 bytes or fewer are padded with zeros to 9 bytes so the header loop can read
        ' indexes 0 to 7; the padded array is what gets hashed.
        If bBBytes.Length <= 7 Then
            ReDim Preserve bBBytes(8)
        End If

        Dim hashstr As String
        Dim hashBytes As Byte()
        Dim sha As SHA1CryptoServiceProvider
        For iii = 0 To 7
            bBBytes_putname = bBBytes_putname & Strings.Right _
            ("00" & Hex(bBBytes(iii)), 2)
        Next
        If putnamestr = "" Then
            'skipする
        ElseIf putnamestr <> bBBytes_putname Then
            Return "#"
        End If

        sha = New SHA1CryptoServiceProvider()
        hashBytes = sha.ComputeHash(bBBytes)
        hashstr = ""
        ' Each digest byte adds two characters, the right end of its decimal text after "00": 5
        ' gives "05" and 171 gives "71".
        For i = 0 To hashBytes.Length - 1
            hashstr = hashstr & Strings.Right("00" & hashBytes(i), 2)
        Next
        Return hashstr
    End Function

    Private Sub ButtonUSBに保存_MouseEnter(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbSaveButton.MouseEnter
        ' The label turns sky blue when the entry is not on the drive and yellow when it is.
        If Mid(UsbPicNameLabel.Text, 1, 1) = "無" Then
            UsbPicNameLabel.BackColor = Color.SkyBlue
        Else
            UsbPicNameLabel.BackColor = Color.Yellow
        End If
        UsbPicNameLabel.Focus()
    End Sub

    Private Sub ButtonUSBに保存_MouseLeave(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbSaveButton.MouseLeave
        UsbPicNameLabel.BackColor = UsbTab.BackColor
    End Sub

    Private Sub USB一覧選択_MouseMove(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbLoadButton.MouseEnter, UsbDeleteAllButton.MouseLeave, UsbTextBox.MouseEnter
        再読込しLabelUpdate()
    End Sub

    ''' <summary>
    ''' Highlights USB row USBファイル選択path in UsbTextBox, falling back to row 0 when that row no
    ''' longer exists, and sets the load button from that file's HasDuplicate flag. With only the
    ''' placeholder drive item, all USB buttons are disabled.
    ''' </summary>
    Private Sub 再読込しLabelUpdate()
        If UsbTextBox.Text = "" Then
            Exit Sub
        End If
        Dim NextCharFromLine As Integer
        Dim FirstCharFromLine As Integer
        Do
            FirstCharFromLine = UsbTextBox.GetFirstCharIndexFromLine(USBファイル選択path)
            Try
                NextCharFromLine = UsbTextBox.GetFirstCharIndexFromLine(USBファイル選択path + 1)
            Catch ex As Exception
                NextCharFromLine = UsbTextBox.TextLength - 1
            End Try
            ' Row 0 of a non-empty text starts at 0, so the loop ends after at most one reset.
            If FirstCharFromLine >= 0 Then
                Exit Do
            End If
            USBファイル選択path = 0
        Loop

        UsbTextBox.SelectionStart = FirstCharFromLine
        ' Setting a negative length throws; the Catch falls back to an empty selection.
        Try
            UsbTextBox.SelectionLength = NextCharFromLine - FirstCharFromLine - 1
        Catch ex As Exception
            UsbTextBox.SelectionLength = 0
        End Try
        UsbTextBox.ScrollToCaret()
        UsbTextBox.Focus()
        UsbTextBox.SelectionStart = FirstCharFromLine
        ' The remembered row can lie past USBfile after a rebuild, so a failed lookup disables
        ' loading.
        Try
            Dim 比較flag As Boolean = USBfile(USBファイル選択path).HasDuplicate
            UsbLoadButton.Enabled = Not 比較flag
        Catch ex As Exception
            UsbLoadButton.Enabled = False
        End Try
        If Me.UsbDriveComboBox.Items.Count <= 1 Then
            If Me.UsbDriveComboBox.Items(0) = "追加Driveなし" Then
                Me.UsbLoadButton.Enabled = False
                Me.UsbSaveButton.Enabled = False
                Me.UsbDeleteAllButton.Enabled = False
            End If
        End If
        UsbTextBox.Focus()
    End Sub

    Private Sub ButtonUSBから読み込み_MouseLeave(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbLoadButton.MouseLeave
    End Sub

    Private Sub USBから全削除_MouseEnter(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbDeleteAllButton.MouseEnter
        ' Highlights every listed line while the pointer is over the delete-all button.
        UsbTextBox.SelectionStart = 0
        Try
            UsbTextBox.SelectionLength = UsbTextBox.Text.Length - 1
        Catch ex As Exception
            UsbTextBox.SelectionLength = 0
        End Try
        '選択した文字列が見える位置
        UsbTextBox.ScrollToCaret()
        UsbTextBox.Focus()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(
        sender As Object, e As EventArgs) Handles MainTabControl.SelectedIndexChanged
        ' The master tab re-selects its row. The USB tab rebuilds the list and applies the same
        ' load rule as リスト一覧_MouseDown, then the placeholder-drive check.
        If Me.MainTabControl.SelectedTab.Name =
            Me.ReadWriteTab.Name Then
            一覧選択を更新()
        ElseIf Me.MainTabControl.SelectedTab.Name =
            Me.FileEditTab.Name Then
        ElseIf Me.MainTabControl.SelectedTab.Name =
            Me.UsbTab.Name Then
            リスト更新()
            再読込しLabelUpdate()
            Dim 切り取りフラグ As Boolean
            切り取りフラグ = Not USBfile(USBファイル選択path).HasDuplicate
            If Mid(USBfile(USBファイル選択path).Name, 1, 1) = "#" Then
                切り取りフラグ = False
            End If
            UsbLoadButton.Enabled = 切り取りフラグ

            If Me.UsbDriveComboBox.Items.Count <= 1 AndAlso
                    Me.UsbDriveComboBox.Items(0) = "追加Driveなし" Then
                Me.UsbLoadButton.Enabled = False
                Me.UsbSaveButton.Enabled = False
                Me.UsbDeleteAllButton.Enabled = False
            End If
        End If
    End Sub

    Private Sub ButtonUSBに保存_EnabledChanged(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbSaveButton.EnabledChanged
        ' Button colors follow the enabled state, so an available USB action is colored.
        If Me.UsbSaveButton.Enabled Then
            Me.UsbSaveButton.BackColor = Color.LightCyan
        Else
            Me.UsbSaveButton.BackColor = Control.DefaultBackColor
        End If
    End Sub

    Private Sub ButtonUSBから読み込み_EnabledChanged(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbLoadButton.EnabledChanged
        With UsbLoadButton
            If .Enabled Then
                .BackColor = Color.Khaki
                .BackColor = Color.LemonChiffon
            Else
                .BackColor = Control.DefaultBackColor
            End If
        End With
    End Sub

    Private Sub ButtonUSBから全削除_EnabledChanged(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbDeleteAllButton.EnabledChanged
        With UsbDeleteAllButton
            If .Enabled Then
                .BackColor = Color.Bisque
            Else
                .BackColor = Control.DefaultBackColor
            End If
        End With
    End Sub

    Private Sub ComboBoxUSBdrive_EnabledChanged(
        sender As System.Object, e As System.EventArgs) _
        Handles UsbDriveComboBox.EnabledChanged
        With UsbDriveComboBox
            If .Enabled Then
                .BackColor = Color.Khaki
            Else
                .BackColor = Control.DefaultBackColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads the .dat files of the library, sorted by name, into 全軌跡 and lists them in ListTextBox,
    ''' one line per entry so that a line number is an index. ElapsedMs is the total time in the
    ''' file's "AllTime" line, and DuplicateCount counts the entries with the same content.
    ''' </summary>
    Private Sub 軌跡一覧を読み込み()
        ' Only ".dat" extensions are taken, in any case, sorted by full path. Adding or removing a
        ' file shifts the indexes of later entries, which is why slots are re-matched by name
        ' after each reload.
        Dim files() As String = Directory.GetFiles(AppState.TrailDataPath).Where(
            Function(f) Path.GetExtension(f).ToLower = ".dat").OrderBy(Function(f) f).ToArray()
        Dim 一覧 As String = ""
        最大軌跡index = files.Length - 1
        ReDim 全軌跡(最大軌跡index)
        For i = 0 To 最大軌跡index
            Dim 行() As String = File.ReadAllLines(files(i))
            With 全軌跡(i)
                .Name = Path.GetFileNameWithoutExtension(files(i))
                ' Padded or cut to 20 characters so the list columns line up; "abc" becomes "abc"
                ' plus 17 spaces.
                .DisplayText = Strings.Left(.Name & Space(20), 20)
                .ModifiedAt = File.GetLastWriteTime(files(i)).ToString("yyyy/MM/dd HH:mm:ss")
                .ElapsedMs = ""
                ' A second line of "AllTime, 1500" yields "1500"; without a comma, InStrRev gives
                ' 0 and the whole line is taken.
                If 行.Length >= 2 Then .ElapsedMs = Mid(行(1), InStrRev(行(1), ",") + 1).Trim()
                .SlotNumber = ""
                .FileIndex = i
                ' The empty expected header skips the header check, so every entry gets a content
                ' hash for duplicate and USB comparison.
                .Hash = ComputeFileHash(files(i), "", "")
                一覧 = 一覧 & Strings.Right("   " & i, 3) & .SlotNumber & "番  " & .DisplayText & "  " & _
                    .ElapsedMs & "ms  日時 " & .ModifiedAt & vbCrLf
            End With
        Next
        For i = 0 To 最大軌跡index
            ' The count includes the entry itself, so a unique file gets 1 and two identical files
            ' get 2 each.
            Dim hash As String = 全軌跡(i).Hash
            全軌跡(i).DuplicateCount = 全軌跡.Count(Function(k) k.Hash = hash)
        Next
        ListTextBox.Text = 一覧
    End Sub

    ''' <summary>
    ''' The line that holds character n, counted from 0. Mono's TextBox.GetLineFromCharIndex counts
    ''' from 1, so the line is found from the lines' first characters, counted from 0 on both runtimes.
    ''' </summary>
    Private Function 行番号(ByVal box As TextBox, ByVal n As Integer) As Integer
        Return Enumerable.Range(1, Math.Max(box.Lines.Length - 1, 0)).Count(
            Function(i) 0 <= box.GetFirstCharIndexFromLine(i) AndAlso box.GetFirstCharIndexFromLine(i) <= n)
    End Function

    ''' <summary>
    ''' Shows the selected master entry: its line, its labels and its name at the top of the context
    ''' menu. Overwrite by menu follows the overwrite button, which "#" files and the load-only mode
    ''' disable.
    ''' </summary>
    Private Sub 一覧選択を更新()
        軌跡indexに移動をUpdate(AppState.CurrentPosition)
        LabelsUpdate()
        Me.ListNameMenuItem.Text = 全軌跡(AppState.CurrentPosition).Name
        Me.OverwriteMenuItem.Enabled = Me.OverwriteButton.Enabled
    End Sub

    ''' <summary>
    ''' One trajectory file as shown in a list. Master entries in 全軌跡 hold the name without ".dat",
    ''' their own index as FileIndex, and DuplicateCount. Order slots in wLst copy these fields and
    ''' use FileIndex -1 or the names "なし" and "なし*" for empty slots. USBfile entries use only Name
    ''' (with ".dat"), Hash and HasDuplicate.
    ''' </summary>
    Public Structure TrajectoryEntry
        Public Name As String
        Public DisplayText As String
        Public ModifiedAt As String
        ''' <summary>
        ''' Text taken from the file's second line and shown followed by "ms"; it stays empty for a
        ''' one-line file.
        ''' </summary>
        Public ElapsedMs As String
        Public DuplicateCount As Integer
        ''' <summary>
        ''' Empty for entries read by 軌跡一覧を読み込み, "×" for a slot whose file or index is missing, and
        ''' ".." for a slot emptied by the clear button.
        ''' </summary>
        Public SlotNumber As String
        Public FileIndex As Integer
        Public Hash As String
        Public HasDuplicate As Boolean
    End Structure
End Class
