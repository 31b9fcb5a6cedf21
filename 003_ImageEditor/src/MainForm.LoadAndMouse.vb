' Runs the main form's lifetime and the mouse handling on its preview canvas. On load it allows
' only one running instance, scales and centres the form to fit the screen's working area, and
' builds a default 1600 × 1200 canvas with its working copies and undo snapshot. It then starts
' the step guide chosen by MenuSelection. On closing it asks whether to save, and once closed it
' may launch the viewer and clear the temp folder. The mouse-down, move and up handlers share
' _mouseDownX/_mouseDownY, _isTimerRunning and _isStarted to decide whether a press is a quick
' repeat, a drag of the centre (_centerX/_centerY) or a rotation toward the pointer
' (_quarterWidth/_quarterHeight); mouse-up then advances the guide.
Partial Public Class MainForm

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closing goes ahead only when the handler returns without setting e.Cancel.
    ''' </summary>
    Private Sub ConfirmExit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim Fm As ExitConfirmDialog
        Dim MessageStr As String

        ' The save prompt appears only when no filter is pending and _historyIndex is at least 2.
        ' Every other case gets a plain yes/no prompt.
        If _filterPending = False AndAlso _historyIndex >= 2 Then
            MessageStr = "加工した画像を保存して終了しますか" & vbCrLf & "終了しないで継続しますか"

            Fm = New ExitConfirmDialog

            Fm.MessageLabel.Text = MessageStr
            Fm.YNCancelMode = True
            Fm.ButtonYes.Text = "保存して終了(Y)"
            Fm.ButtonNo.Text = "未保存終了(N)"
            Fm.OnlyYesNoMode = True
            Fm.Text = "プログラムの終了"
            Fm.ShowDialog()
            If Fm.YesFlag = True Then

                ' ファイル保存処理を呼び出して、キャンセルしていれば終了
                Call SaveFullImage(sender, e)
                ' The close goes ahead only if SaveFullImage leaves _filterPending True. If it is
                ' still False, the form stays open.
                If _filterPending = False Then
                    Fm.Dispose()
                    e.Cancel = True
                    Exit Sub
                End If
            Else
                ' A flag that is neither Yes nor No, as when the dialog is dismissed another way,
                ' keeps the form open.
                If Fm.NoFlag = True Then
                    GoTo CloseProc
                Else
                    Fm.Dispose()
                    e.Cancel = True
                    Exit Sub
                End If
            End If
' Reached after a save that set _filterPending, or after "close without saving". e.Cancel stays
' False, so the form closes.
CloseProc:
            Fm.Close()

        Else

            Dim MessageStr2 As String
            Dim Fm2 As ExitConfirmDialog

            MessageStr2 = "終了しますか"

            Fm2 = New ExitConfirmDialog

            Fm2.MessageLabel.Text = MessageStr2
            Fm2.YNCancelMode = True
            Fm2.OnlyYesNoMode = False
            Fm2.Text = "プログラムの終了"
            Fm2.ShowDialog()

            ' Only Yes lets the form close. No and any other outcome both set e.Cancel.
            If Fm2.YesFlag = True Then
                Fm2.Dispose()
            Else
                If Fm2.NoFlag = True Then
                    Fm2.Dispose()
                    e.Cancel = True
                    Exit Sub
                End If
                Fm2.Dispose()
                e.Cancel = True
                Exit Sub

            End If

        End If

    End Sub

    Private Sub InitializeForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        '=====================================
        'この辺に置かないとダメ その1 No3
        '=====================================
        SingleInstanceMutex = New Threading.Mutex(False, "半貼付20250224")
        ' WaitOne with a zero timeout returns False at once if another process holds the named
        ' mutex. This instance then releases its handle and ends.
        If SingleInstanceMutex.WaitOne(0, False) = False Then
            SingleInstanceMutex.Close()
            End
        End If


        Dim Fm1 As New StartupForm
        Fm1.ShowDialog()

        Dim Hantoumei_Ver As New InitialSetupForm
        Hantoumei_Ver.Hantoumei_Version()

        ImageLoader.Define_Global()
        ' The WebP extension is added to the open-file filter only when ImageLoader reports WebP
        ' support.
        If ImageLoader.enable_webp_mode = True Then
            ImageFilterPattern = ImageFilterPattern & ";*.Webp;"
        End If

        ComputeFontScale()


        ' -- フォームのサイズ調整記述 ここから

        Dim Width_Margin As Integer
        ' The margins are the window's border and title sizes (outer size minus client size). They
        ' are subtracted so that the scaled client area, not the whole window, fits the screen.
        Dim Height_Margin As Integer
        Dim Magnification_W As Single
        Dim Magnification_H As Single
        Dim Work_Width As Integer
        Dim Work_Height As Integer
        Dim Pos_Left As Integer
        Dim Pos_Top As Integer

        '幅方向の余白を求める
        Width_Margin = Me.Width - Me.ClientSize.Width
        '高さ方向の余白を求める
        Height_Margin = Me.Height - Me.ClientSize.Height


        'ワークスペースを取得
        Work_Width = My.Computer.Screen.WorkingArea.Width
        Work_Height = My.Computer.Screen.WorkingArea.Height

        ' ワークスペース の幅と高さに合わせて、拡大率を求める(ただし、余白をとっておく)
        Magnification_W = (Work_Width - Width_Margin - 32) / 996
        ' The 996 × 649 layout is scaled to the working area less the margins and 32 extra pixels.
        ' With a 1920 × 1040 area and margins of 16 and 39, W = 1872 / 996 ≈ 1.88 and H = 969 /
        ' 649 ≈ 1.49, so 1.49 is used, keeping the aspect ratio.
        Magnification_H = (Work_Height - Height_Margin - 32) / 649
        '縦横比を維持するために、小さい方を採用する
        If Magnification_W >= Magnification_H Then
            ScaleFactor = Magnification_H
        Else
            ScaleFactor = Magnification_W
        End If

        RefreshFont()

        'センタリングの位置を求める
        Pos_Left = (Work_Width / 2) - (Me.Width()) / 2
        ' Centring uses Me.Width and Me.Height after RefreshFont, so it works on the scaled size.
        ' Assigning to Integer rounds the Double result.
        Pos_Top = (Work_Height / 2) - (Me.Height()) / 2
        'フォームをセンタリングする
        Me.Location = New Point(Pos_Left, Pos_Top)
        'フォームのサイズ調整記述 ここまで


        _tempFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\半透明仮保存"

        _initialFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        ' These folder and file-name fields must be set before LoadDefaults, which points both
        ' file dialogs at them and creates the temp folder.
        _defaultFileName = "defaultcg"

        ' _isPasting stays True for the whole start-up sequence. It is cleared only after the
        ' refresh timer is enabled.
        _isPasting = True

        '全初期設定
        LoadDefaults()
        Form_Load_Default(sender, e)

        ' The navigation dialog is skipped once when _isAutoLoad is set. The flag is then cleared,
        ' so this skip happens at most once.
        If _isAutoLoad <> True Then
            Dim halfpostfm As New NavigationDialog
            halfpostfm.ShowDialog()
            halfpostfm.Dispose()
        End If

        CreateShortcuts()

        _isAutoLoad = False

        Initial_Add_Color()

        ' These handlers are called directly with the load's sender and e to bring the dependent
        ' controls and state to their start-up values. Some are called twice in a row.
        OnGridClick(sender, e)
        OnFrameClick(sender, e)
        OnFrameClick(sender, e)
        OnToggleTwoClick(sender, e)
        max_ValueChanged(sender, e)
        max_ValueChanged(sender, e)
        ToggleMarkerA(sender, e)
        OnResetClick(sender, e)

        ' Shows the canvas size set in LoadDefaults, which is 1600 × 1200 at start-up.
        InfoLabel1.Text = "全体画像サイズ  ( " & _imageWidth & " × " & _imageHeight & " ) ピクセル"
        InfoLabel4.Text = "透明度 100%"
        ButtonEleven.Enabled = False
        ButtonTwelve.Enabled = False

        RefreshTimer.Interval = 1000
        RefreshTimer.Enabled = True
        _isPasting = False '遅延回避の為


        J_Length_Temp()

        Set_CGLayer_Enabled()


        '半透明のバージョン情報を表示する
        Me.Text = "Hantoumei V" & Application.ProductVersion


        ButtonSeven.Enabled = False

        InfoLabel5.Visible = False
        InfoLabel7.Visible = False

        LabelTwelve.Visible = False
        LabelThirteen.Visible = False
        LabelFourteen.Visible = False
        LabelFifteen.Visible = False
        LabelSixteen.Visible = False

        ' Case 1 restarts the step sequence at tool 0. Case 0 shows the guide as paused, and any
        ' other value refreshes the guide text.
        Select Case MenuSelection '順序はタブオーダーになぞらえる

            Case 1

                ActiveTool = 0

                ShowCurrentStep()


            Case 0

                ShowNavigationPaused()

            Case Else


                RefreshGuide()


        End Select

        ' 以降 共通

        BaseClientWidth = Me.ClientSize.Width
        ' The client size is recorded last, after scaling and every layout change above, so it
        ' reflects the final start-up size.
        BaseClientHeight = Me.ClientSize.Height

    End Sub

    Private Sub CleanupOnClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' The viewer is launched only when _filterPending was left True, which on a saved close is
        ' the state ConfirmExit requires before it lets the form close.
        If _filterPending = True Then
            LaunchViewer()
        End If

        SingleInstanceMutex.Close()

        ' The mutex is released before the temp folder is cleaned.
        CleanupTempFolder()

    End Sub

    Private Sub LoadDefaults()

        ResetColorMatrix()

        OptionComboBox1.SelectedIndex = 0
        ' Index 7 is only selected here. Its effect is applied later, when the bitmap is created.
        OptionComboBox2.SelectedIndex = 7 '促進は後で行う(ビットマップ作成時)

        _imageWidth = 1600

        ' 1600 / 4 * 3 gives 1200, a 4:3 canvas.
        _imageHeight = _imageWidth / 4 * 3

        CreateCanvas()

        PreviewPictureBox.Image = _previewBitmap

        ' The working bitmaps below are all cloned from ImageResources.Canvas.CurrentImage rather
        ' than from the canvas just created.
        EditedImage = ImageResources.Canvas.CurrentImage
        _baseImage = CType(EditedImage.Clone(), Bitmap)    '32bitビットマップ用(最終形態に与える)
        _isSymmetric = True
        _blendStart = 200
        _blendEnd = 0
        ' A 200→0 blend is applied to EditedImage once. _baseImage is then recloned from the
        ' blended result, and the blend range is reset to 255→0 for later use.
        ApplyBlendEffect()
        _baseImage = CType(EditedImage.Clone(), Bitmap)
        _blendStart = 255
        _blendEnd = 0
        _workBitmap = CType(EditedImage.Clone(), Bitmap)       'クローンをとる (一時保存)
        SavedSnapshot = CType(EditedImage.Clone(), Bitmap)     'クローンをとる (取り消し用)
        WorkingCopy = CType(EditedImage.Clone(), Bitmap)

        '+++++++++++++++++++++++++++++++++++++++++++
        '回転中心の初期位置を設定する
        '+++++++++++++++++++++++++++++++++++++++++++
        _centerX = 100
        _centerY = 100
        _halfWidth = 30
        _halfHeight = 30
        ' The placeholder 100/30 values are overwritten: the centre moves to the middle of the
        ' preview box, and the quarter point to half of those coordinates.
        _centerX = (PreviewPictureBox.Width / 2)
        _centerY = (PreviewPictureBox.Height / 2)
        _quarterWidth = (_centerX * 0.5)
        _quarterHeight = (_centerY * 0.5)

        UpdateHalfExtents()

        ActionButton10.Enabled = False
        ValueScrollBar1.Value = 255
        ' The limits frame the middle half of the image. For a 1600 × 1200 image: left 400, right
        ' 400*3−1 = 1199, top 300, bottom 899.
        RightLimitX = Int(EditedImage.Width / 4) * 3 - 1
        BottomLimitY = Int(EditedImage.Height / 4) * 3 - 1
        LeftLimitX = Int(EditedImage.Width / 4)
        SelectionTop = Int(EditedImage.Height / 4)
        _blendStart = 255
        _blendEnd = 0

        OpenImageDialog.InitialDirectory = _initialFolder
        OpenImageDialog.FileName = _defaultFileName

        SaveImageDialog.InitialDirectory = _initialFolder
        SaveImageDialog.FileName = _defaultFileName

        ' TEMP ディレクトリが存在しないときは、作成する
        System.IO.Directory.CreateDirectory(_tempFolder)

        ' The undo snapshot is taken last, so the baseline is the fully initialised state.
        SaveUndoSnapshot()

    End Sub

    Private Sub CreateCanvas()

        ' _backupImage is only allocated here. Only _previewBitmap is painted.
        _previewBitmap = New Bitmap(_imageWidth, _imageHeight)
        _backupImage = New Bitmap(_imageWidth, _imageHeight)
        Dim g As Graphics = Graphics.FromImage(_previewBitmap)

        ' With _fillTransparent set, the new bitmap is left as created, i.e. transparent.
        ' Otherwise it is filled white.
        If _fillTransparent = True Then

        Else
            g.FillRectangle(Brushes.White, 0, 0, _imageWidth, _imageHeight)
        End If
        g.Dispose()

    End Sub

    Private Sub HandleCanvasMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewPictureBox.MouseDown

        '単なるクリックであればクリックフラグをたてる
        Dim LDFloat As Single
        Dim LUFloat As Single

        '左クリックの判定を追加 （左クリックではない場合)
        If e.Button <> Windows.Forms.MouseButtons.Left Then
        Else
            ' A left press at the exact point of the previous press is treated as a quick repeat:
            ' _isTimerRunning makes MouseMove and MouseUp ignore it.
            If _mouseDownX = e.X And _mouseDownY = e.Y Then
                _isTimerRunning = True
                Exit Sub
            Else '同じ座標でない場合には、クリックフラグは解除
                ' Times are seconds within the current hour. For example, a last press at 3:12.200
                ' (192.2) and this one at 3:12.550 (192.55) differ by 0.35 s, which is under 0.5,
                ' so this counts as a quick repeat. Presses that straddle the top of an hour never
                ' match. _lastClickTime is updated only on this path.
                LUFloat = Now.Minute * 60 + Now.Second + Now.Millisecond / 1000
                LDFloat = _lastClickTime.Minute() * 60 + _lastClickTime.Second() + _lastClickTime.Millisecond() / 1000
                _lastClickTime = Now

                If Math.Abs(LUFloat - LDFloat) < 0.5 Then
                    _isTimerRunning = True
                    Exit Sub
                Else
                    _isTimerRunning = False
                End If
            End If


        End If

        ' This is reached for every non-left press and for left presses that were not quick
        ' repeats.
        _mouseDownX = e.X
        _mouseDownY = e.Y


        _isAntiAliased = True

        If IsHighlighted = True Then '中心設定ぼたんがおされていた場合の処理
            _isFlipped = False

            ' A right press in centre mode sets _isStarted, which blocks MouseMove until MouseUp.
            ' It snaps the angle to the next multiple of 45 (VB applies * before Mod): 100 → 135,
            ' and 350 → 360 Mod 360 = 0.
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                _isStarted = True
                _rotationAngle = (Int(_rotationAngle / 45) + 1) * 45 Mod 360

                ActionButton12.Text = "回転 " & Format(_rotationAngle, "000.0") & "°"
                Me.PreviewPictureBox.Refresh()
                J_Length_Temp()

            Else

                _quarterWidth = e.X
                _quarterHeight = e.Y
                ' In centre mode, a left or other non-right press aims the rotation at the
                ' pointer.
                UpdateRotationFromMouse()
                Me.PreviewPictureBox.Refresh()
                J_Length_Temp()
            End If
        Else '中心設定がおされていない場合の処理
            If e.Button <> Windows.Forms.MouseButtons.Left Then
            Else
                _isFlipped = False
                ' 移動する
                _quarterWidth = e.X
                _quarterHeight = e.Y

                ' The pointer goes through Real_MouseXY and then MapToScreen with the crop
                ' offsets. The centre takes _quarterWidth/_quarterHeight as they stand after those
                ' calls.
                Real_MouseXY(_quarterWidth, _quarterHeight)

                MapToScreen(_quarterWidth, _quarterHeight, _cropLeft, _cropTop)
                _centerX = _quarterWidth
                _centerY = _quarterHeight
                J_Length_Temp()
                Me.PreviewPictureBox.Refresh()
            End If
        End If


    End Sub

    Public Sub UpdateRotationFromMouse()

        _rotationAngle = _rotationAngle + 1
        ' This converts the pointer's offset from the centre into degrees clockwise from straight
        ' up, in screen coordinates where y grows downward. Directly above: dy/0 = −∞, atan =
        ' −90°, giving 0. Right gives 90, below gives 180, and left gives 90 + 180 = 270. The Atan
        ' result lies in −90..90, so the angle stays in 0 up to 360.
        _rotationAngle = Math.Atan((_quarterHeight - _centerY) / ((_quarterWidth - _centerX))) / (Math.PI) / 2 * 360 + 90
        If _quarterWidth - _centerX < 0 Then
            _rotationAngle = _rotationAngle + 180
        Else

        End If

        ' If the pointer is exactly on the centre, 0/0 is NaN, so the angle is forced to 0.
        If _quarterWidth - _centerX = 0 And _quarterHeight - _centerY = 0 Then
            _rotationAngle = 0
        End If

        If _isHighlighted = True Then
            ' When _isHighlighted is set, the angle is snapped down to a multiple of 5, e.g. 93.7
            ' → 90.
            _rotationAngle = Int(_rotationAngle / 5) * 5
        End If


        ' The "000.0" format pads the angle, e.g. 7.5 shows as 007.5.
        ActionButton12.Text = "回転 " & Format(_rotationAngle, "000.0") & "°"
        Me.ActionButton12.Refresh()
    End Sub

    Private Sub HandleCanvasMouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewPictureBox.MouseMove

        '左クリックであれば動かす (保険）
        If e.Button = Windows.Forms.MouseButtons.None Then Exit Sub

        ' The move is ignored after a right-click snap, when the pointer is still at the press
        ' point, and during a quick repeat press.
        If _isStarted = True Then Exit Sub

        If e.X = _mouseDownX And e.Y = _mouseDownY Then Exit Sub

        If _isTimerRunning = True Then Exit Sub

        If IsHighlighted = True Then '中心設定ぼたんがおされていた場合の処理

            ' 回転する
            _quarterWidth = e.X
            _quarterHeight = e.Y

            UpdateRotationFromMouse()
            Me.PreviewPictureBox.Refresh()
            J_Length_Temp()
            ' DoEvents lets the button caption and canvas repaint during a continuous rotation
            ' drag.
            Application.DoEvents()
        Else '中心設定がおされていない場合の処理
            _isFlipped = False
            ' 移動する
            _quarterWidth = e.X
            _quarterHeight = e.Y

            Real_MouseXY(_quarterWidth, _quarterHeight)

            MapToScreen(_quarterWidth, _quarterHeight, _cropLeft, _cropTop)

            ' The centre follows the pointer while the left button is held or _isLoaded is set.
            ' Any other button only recomputes the half extents.
            If e.Button = Windows.Forms.MouseButtons.Left Or _isLoaded = True Then

                _centerX = _quarterWidth
                _centerY = _quarterHeight

            Else

                UpdateHalfExtents()
            End If

            Me.PreviewPictureBox.Refresh()
            J_Length_Temp()
        End If

    End Sub

    Private Sub HandleCanvasMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewPictureBox.MouseUp

        ' After a quick repeat press, mouse-up leaves _isStarted and the other drag flags
        ' unchanged.
        If _isTimerRunning = True Then Exit Sub

        _hasSelection = False
        _isAntiAliased = False
        _isStarted = False

        Me.PreviewPictureBox.Refresh()

        ' Guide progress: in mode 1, a release moves tool 2 to 3, and tool 3 to 4 only in centre
        ' mode. Modes 2, 3 and 6 advance only at the specific step shown. Other MenuSelection
        ' values do nothing.
        Select Case MenuSelection

            Case 1 '全体移動モード

                If ActiveTool = 2 Then
                    ActiveTool = 3


                    ShowCurrentStep()

                Else
                    If ActiveTool = 3 Then
                        If IsHighlighted = True Then
                            ActiveTool = 4

                            ShowCurrentStep()

                        End If
                    End If
                End If

            Case 0

                ShowNavigationPaused()

            Case 2

                If _textStep = 7 Then
                    AdvanceStep()
                    RefreshGuide()
                End If

            Case 3
                ' At contrast level 3 the step advances on a release outside centre mode. At level
                ' 4 it advances only inside centre mode.
                If ContrastLevel = 3 Then
                    If IsHighlighted = False Then
                        AdvanceStep()
                        RefreshGuide()
                    End If
                Else
                    If ContrastLevel = 4 Then
                        If IsHighlighted = True Then
                            AdvanceStep()
                            RefreshGuide()

                        End If

                    End If
                End If

            Case 6

                If EditStep = 7 Then
                    AdvanceStep()
                    RefreshGuide()

                End If

        End Select


    End Sub

End Class
