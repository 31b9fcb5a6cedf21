' Drives the image browser's preview scroll strip, its file actions and its keyboard polling. The
' strip's paint handler lays out the arrow zones and the thumb from shared DisplaySettings values.
' The mouse-up handler reads those same values to step _scrollValue and redraws through
' ShowCurrentTile. The file handlers copy the current image to the desktop with its timestamps, or
' send the image or its link to the recycle bin and then move the grid cursor. Two polling
' routines read raw key state through GetAsyncKeyState, act on at most one key per call, and are
' gated by ViewerState flags; every grid position here is computed as column + row * 6 + offset.
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports Microsoft.VisualBasic


Partial Public Class ImageBrowserForm
  Inherits System.Windows.Forms.Form

#Region "ビットマップ挿入コマンド"

#End Region

  ''' <summary>
  ''' Speed levels as numbers; this file compares _scrollSpeed directly with 1, 2 and 3 rather than
  ''' with these members, and they choose 1, 3 or 6 steps per arrow click.
  ''' </summary>
  Public Enum ScrollSpeed
    Level0 = 0
    Level1 = 1
    Level2 = 2
    Level3 = 3
    Level4 = 4
    Level5 = 5
  End Enum

#Region "テスト"
#End Region


#Region "表示"

  ''' <summary>
  ''' A mouse-up counts as a click only when it lands within 4 pixels (summed X and Y distance) of
  ''' where the press started. For example, a press at (10,10) released at (12,12) gives 4 and
  ''' scrolls, while a release at (13,12) gives 5 and only repaints. The zones come from the
  ''' geometry last stored by PaintScrollBar, so that paint must have run before clicks are
  ''' meaningful.
  ''' </summary>
  Private Sub HandleMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewPictureBox.MouseUp
    _isFastScroll = False
    If Math.Abs(e.X - _clickStartX) + Math.Abs(e.Y - _clickStartY) < 5 Then

      Dim stepCount, i As Integer

      Dim y As Integer = e.Y
      ' Arrow clicks step 1, 3 or 6 times depending on _scrollSpeed; any other speed value keeps a
      ' single step.
      stepCount = 1
      If _scrollSpeed = 2 Then
        stepCount = 3
      ElseIf _scrollSpeed = 3 Then
        stepCount = 6
      End If
      Dim scrolled As Boolean = True
      ' Top arrow zone: each step decrements and immediately undoes the change if it went below
      ' zero, redrawing after every step so each step shows.
      If y < DisplaySettings._arrowHeight Then
        For ix As Integer = 1 To stepCount
          DisplaySettings._scrollValue = DisplaySettings._scrollValue - 1
          If (DisplaySettings._scrollValue < 0) Then
            DisplaySettings._scrollValue = DisplaySettings._scrollValue + 1
          End If
          ShowCurrentTile()
          PreviewPictureBox.Refresh()

        Next
      ElseIf y > DisplaySettings._trackLength - DisplaySettings._arrowHeight Then
        ' Bottom arrow zone: the mirror case, clamped at _scrollMax.
        For ix As Integer = 1 To stepCount
          DisplaySettings._scrollValue = DisplaySettings._scrollValue + 1
          If (DisplaySettings._scrollValue > DisplaySettings._scrollMax) Then
            DisplaySettings._scrollValue = DisplaySettings._scrollValue - 1
          End If
          ShowCurrentTile()
          PreviewPictureBox.Refresh()
        Next
      ElseIf y < _lastMouseY - DisplaySettings._thumbSize / 2 * 0 Then
        For i = 1 To 3
          DisplaySettings._scrollValue = DisplaySettings._scrollValue - 1
          If (DisplaySettings._scrollValue < 0) Then
            DisplaySettings._scrollValue = DisplaySettings._scrollValue + 1
          End If
          ShowCurrentTile()
          PreviewPictureBox.Refresh()
        Next
      ElseIf y > _lastMouseY + DisplaySettings._thumbSize / 2 * 0 Then
        For i = 1 To 3
          DisplaySettings._scrollValue = DisplaySettings._scrollValue + 1
          If (DisplaySettings._scrollValue > DisplaySettings._scrollMax) Then
            DisplaySettings._scrollValue = DisplaySettings._scrollValue - 1
          End If
          ShowCurrentTile()
          PreviewPictureBox.Refresh()
        Next
      Else
        scrolled = False
      End If
      ' A final clamp loop pulls _scrollValue back into 0.._scrollMax if it started outside that
      ' range, then redraws once more.
      If scrolled Then
        Do
          If DisplaySettings._scrollValue < 0 Then
            DisplaySettings._scrollValue = DisplaySettings._scrollValue + 1
          ElseIf DisplaySettings._scrollValue > DisplaySettings._scrollMax Then
            DisplaySettings._scrollValue = DisplaySettings._scrollValue - 1
          Else
            Exit Do
          End If
        Loop
        ShowCurrentTile()
        PreviewPictureBox.Refresh()
      End If
    Else
      PreviewPictureBox.Refresh()
    End If

    ' Stores this release's position; _lastMouseY is the reference the next click compares
    ' against.
    _failedCount = e.X
    _lastMouseY = e.Y
  End Sub


  ''' <summary>
  ''' Redraws the whole strip on every paint and writes _arrowHeight back into DisplaySettings,
  ''' where the click handler reads it.
  ''' </summary>
  Private Sub PaintScrollBar(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PreviewPictureBox.Paint
    Dim g As System.Drawing.Graphics = e.Graphics
    ' Font sizes scale by ViewerState.LabelScale divided by DisplayScale; for example, scale 2
    ' with DisplayScale 1 makes the 9-point font 18.
    Dim largeFont As Font = New Font(ViewerState.LabelFont.Name, 9 * ViewerState.LabelScale / DisplayScale, FontStyle.Bold)
    Dim arrowFont As Font = New Font(ViewerState.LabelFont.Name, 8 * ViewerState.LabelScale / DisplayScale, FontStyle.Bold)
    Dim textSize As SizeF
    Dim upText, downText As String
    upText = "▲"
    downText = "▼"
    ' In normal mode the arrow glyph is repeated once per speed tier: one, two or three triangles.
    If _scrollSpeed = 3 Then
      upText = "▲▲▲"
      downText = "▼▼▼"
    ElseIf _scrollSpeed = 2 Then
      upText = "▲▲"
      downText = "▼▼"
    End If
    ' Fast-scroll mode replaces the glyphs with the signed step count in a larger font and
    ' converts that text to full-width characters with StrConv vbWide.
    If _isFastScroll Then
      arrowFont = New Font(ViewerState.LabelFont.Name, 12 * ViewerState.LabelScale / DisplayScale, FontStyle.Bold)
      If _scrollSpeed = 3 Then
        upText = "-6"
        downText = "+6"
      ElseIf _scrollSpeed = 2 Then
        upText = "-3"
        downText = "+3"
      ElseIf _scrollSpeed = 1 Then
        upText = "-1"
        downText = "+1"
      End If
      upText = StrConv(upText, vbWide)
      downText = StrConv(downText, vbWide)
    End If
    textSize = g.MeasureString(upText, arrowFont)

    ' The arrow zone height follows the box width: a 40-pixel-wide box gives Int(28 + 2) = 30.
    DisplaySettings._arrowHeight = Int(PreviewPictureBox.Width * 0.7 + 2)


    Dim textTop, textLeft As Integer
    ' Centers the arrow text in each arrow zone; the vertical position uses the _arrowHeight just
    ' computed above.
    textTop = CInt(DisplaySettings._arrowHeight / 2 - (textSize.Height / 2))
    textLeft = CInt(DisplaySettings._trackWidth / 2 - (textSize.Width / 2))
    Dim trackLength As Integer = DisplaySettings._trackLength

    ' Each box is drawn in three layers: a light gray fill, a 3-pixel snow border, then a 1-pixel
    ' gray border on top.
    g.FillRectangle(Brushes.LightGray, 0, 0, DisplaySettings._trackWidth - 1, DisplaySettings._arrowHeight)
    g.FillRectangle(Brushes.LightGray, 0, DisplaySettings._trackLength - DisplaySettings._arrowHeight, DisplaySettings._trackWidth - 1, DisplaySettings._arrowHeight)
    g.DrawRectangle(New Pen(Color.Snow, 3), 0, 0, DisplaySettings._trackWidth - 1, DisplaySettings._arrowHeight)
    g.DrawRectangle(New Pen(Color.Snow, 3), 0, DisplaySettings._trackLength - DisplaySettings._arrowHeight, DisplaySettings._trackWidth - 1, DisplaySettings._arrowHeight)
    g.DrawRectangle(Pens.Gray, 0, 0, DisplaySettings._trackWidth - 1, DisplaySettings._arrowHeight)
    g.DrawRectangle(Pens.Gray, 0, DisplaySettings._trackLength - DisplaySettings._arrowHeight, DisplaySettings._trackWidth - 1, DisplaySettings._arrowHeight)

    g.DrawString(upText, arrowFont, Brushes.Gray, textLeft, 2 + textTop)
    g.DrawString(downText, arrowFont, Brushes.Gray, textLeft, trackLength - DisplaySettings._arrowHeight + textTop)

    g.DrawRectangle(New Pen(Color.Snow, 3), 0, 0, DisplaySettings._trackWidth - 1, DisplaySettings._trackLength - 1)
    g.DrawRectangle(Pens.Gray, 0, 0, DisplaySettings._trackWidth - 1, DisplaySettings._trackLength - 1)

    Dim halfThumb As Integer = DisplaySettings._thumbSize / 2

    Dim thumbCenter As Integer
    ' Maps _scrollValue linearly onto the space between the arrows minus one thumb. For example,
    ' trackLength 400, arrowHeight 30, thumbSize 40 and value 5 of max 10 give 0.5 * 300 + 30 + 20
    ' = 200. VB "/" divides in floating point, so the ratio keeps its fraction until the Integer
    ' assignment rounds.
    thumbCenter = DisplaySettings._scrollValue / DisplaySettings._scrollMax * (DisplaySettings._trackLength - DisplaySettings._arrowHeight * 2 - DisplaySettings._thumbSize) + DisplaySettings._arrowHeight + DisplaySettings._thumbSize / 2


    ' Alpha 20 makes the thumb a faint red tint over the track.
    Dim thumbBrush As New SolidBrush(Color.FromArgb(20, 255, 0, 0))


    g.FillRectangle(thumbBrush, 0, thumbCenter - halfThumb, DisplaySettings._trackWidth, halfThumb + halfThumb)
    g.DrawRectangle(New Pen(Color.Snow, 3), 1, thumbCenter - halfThumb, DisplaySettings._trackWidth - 2 - 1, halfThumb + halfThumb - 1)
    g.DrawRectangle(Pens.Gray, 1, thumbCenter - halfThumb, DisplaySettings._trackWidth - 2 - 1, halfThumb + halfThumb - 1)

  End Sub

#End Region

  ''' <summary>
  ''' Copies the file at ViewerState.FilePath to the desktop, then sets the copy's creation, access
  ''' and write times from the source. It does nothing when the grid position is past the list, when
  ''' the source already sits in the desktop folder, when the source is missing, or when a desktop
  ''' file of that name exists, so it never overwrites.
  ''' </summary>
  Private Sub BackupCurrentFileToDesktop(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToDesktopButton.Click, CopyToDesktopMenuItem.Click
    ' Grid position: for example, RowIndex 2, PageIndex 3 and BandOffset 1 give 21.
    Dim position As Integer = RowIndex + PageIndex * 6 + BandOffset
    If position >= FilePaths.Length Then
      Exit Sub
    End If

    Dim itemIndex As Integer
    Dim isResolved As Boolean
    itemIndex = ResolveItemIndex(position, isResolved)
    If itemIndex >= FilePaths.Length Then
      Exit Sub
    End If
    Dim itemPath As String = FilePaths(itemIndex)

    Dim lastAccess, lastWrite, created As DateTime
    Dim desktopFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    Dim sourceFolder As String = IO.Path.GetDirectoryName(ViewerState.FilePath)
    If desktopFolder = sourceFolder Then Exit Sub
    Dim fileName As String = IO.Path.GetFileName(ViewerState.FilePath)

    Dim destPath As String = desktopFolder & "\" & fileName

    If File.Exists(ViewerState.FilePath) = False Then Exit Sub
    If File.Exists(destPath) Then Exit Sub
    FileCopy(ViewerState.FilePath, destPath)

    '作成日時、更新日時、アクセス日時の取得
    created = File.GetCreationTime(ViewerState.FilePath)
    lastAccess = File.GetLastAccessTime(ViewerState.FilePath)
    lastWrite = File.GetLastWriteTime(ViewerState.FilePath)

    'アクセス日時、更新日時、作成日時の設定
    Dim retryCount As Integer = 5
    ' Up to five attempts, with a 300 ms pause after each failure; a failure in any one setter
    ' restarts all three. After the fifth failure the loop ends silently.
    While True
      Try
        Dim info As New System.IO.FileInfo(destPath)
        File.SetCreationTime(destPath, created)
        File.SetLastAccessTime(destPath, lastAccess)
        File.SetLastWriteTime(destPath, lastWrite)
        Exit While
      Catch ex As Exception
        Threading.Thread.Sleep(300)
        retryCount -= 1
        If retryCount > 0 Then
          Continue While
        End If
      End Try
      Exit While
    End While
  End Sub


  ''' <summary>
  ''' Drops top-most on this form and on the viewer window and disables input before the viewer
  ''' renders its preview. It then sets IsExportOverwrite, which both key pollers require before
  ''' they act, and shows the form again.
  ''' </summary>
  Private Sub RestoreAndShow(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimplePrintCircleMenuItem.Click, SimplePrintMenuItem.Click

    Me.Enabled = False

    TopMost = False
    ViewerState.ViewerWindowInstance.TopMost = False

    IsHidden = True
    ViewerState.ViewerWindowInstance.RenderPreview()
    ViewerState.IsExportOverwrite = True
    Me.Show()
  End Sub

  ''' <summary>
  ''' Centers StatusLabel in the picture box in use (SecondPictureBox once export is confirmed,
  ''' MainPictureBox otherwise) and places ForceQuitButton2 one label height below the center. For
  ''' example, a 400-wide box with an 80-wide button gives x = 160.
  ''' </summary>
  Private Sub CenterControls()
    Dim buttonX, buttonY As Integer
    If ViewerState.IsExportConfirmed Then
      buttonX = SecondPictureBox.Width / 2 - ForceQuitButton2.Width / 2
      buttonY = SecondPictureBox.Height / 2 + StatusLabel.Height
      ForceQuitButton2.Location = New Point(buttonX, buttonY)
      StatusLabel.Top = SecondPictureBox.Height / 2 - StatusLabel.Height / 2
      StatusLabel.Left = SecondPictureBox.Width / 2 - StatusLabel.Width / 2
    Else
      Dim mainX, mainY As Integer
      mainX = MainPictureBox.Width / 2 - ForceQuitButton2.Width / 2
      mainY = MainPictureBox.Height / 2 + StatusLabel.Height
      ForceQuitButton2.Location = New Point(mainX, mainY)


      StatusLabel.Top = MainPictureBox.Height / 2 - StatusLabel.Height / 2
      StatusLabel.Left = MainPictureBox.Width / 2 - StatusLabel.Width / 2
    End If
  End Sub
#Region "キー割り当て"

  ''' <summary>
  ''' Meant to be called repeatedly with a rising count. It offers the quit prompt only when the
  ''' cursor is over ForceQuitButton2 and at least 30 counts have passed since the baseline.
  ''' </summary>
  Private Sub HandleExitPrompt(ByVal count As Integer)
    ForceQuitButton2.Enabled = True

    Dim buttonLeft As Integer
    Dim buttonTop As Integer
    Dim cursorX, cursorY As Integer
    Dim buttonWidth, buttonHeight As Integer
    ' The button's screen bounds are the form's Left/Top plus the button's offset within the form,
    ' compared against the screen cursor position.
    buttonLeft = Me.Left + ForceQuitButton2.Left
    buttonTop = Me.Top + ForceQuitButton2.Top
    buttonWidth = ForceQuitButton2.Width
    buttonHeight = ForceQuitButton2.Height
    cursorX = Cursor.Position.X
    cursorY = Cursor.Position.Y
    ' Static: takes the first count passed in and keeps its value across calls; a count of 0
    ' resets it.
    Static _pendingAdvance As Integer = count

    If count = 0 Then
      _pendingAdvance = 0
    End If
    ' For example, with baseline 10, counts 10 to 39 do nothing and count 40 with the cursor over
    ' the button asks. Answering No moves the baseline to 40, so the next prompt needs count 70.
    If count >= _pendingAdvance + 30 Then
      If (buttonLeft <= cursorX And cursorX <= buttonLeft + buttonWidth) AndAlso (buttonTop <= cursorY And cursorY <= buttonTop + buttonHeight) Then
        If ViewerState.ShowMessage("画像一覧作成を中止してViewerを終了しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
          CanvasController.ForceQuit()
        Else
          _pendingAdvance = count
        End If
      End If
    End If
  End Sub
#Region "ボタン"

  ''' <summary>
  ''' Moves keyboard focus to HintLabelThree whenever the mouse enters it.
  ''' </summary>
  Private Sub FocusListView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HintLabelThree.MouseEnter
    HintLabelThree.Focus()
  End Sub

#End Region

  ''' <summary>
  ''' After a Yes/No question, sends either the image or, when the entry has a caption, its link
  ''' file to the recycle bin. It then shifts the grid cursor, and quits the application if no
  ''' listed file remains on disk.
  ''' </summary>
  Private Sub DeleteCurrentImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click, DeleteMenuItem.Click
    Dim targetPath As String
    Dim imagePath As String = FilePaths(CurrentIndex)
    Dim caption As String = Captions(CurrentIndex)
    Dim linkPath As String = ViewerState.ThumbnailInstance._imageFolder & "\" & caption
    targetPath = imagePath
    ' An empty caption means a plain file; a caption names a link inside _imageFolder.
    If caption <> "" Then
      targetPath = linkPath
    End If
    If File.Exists(targetPath) Then
      If ViewerState.ShowMessage("この画像をフォルダから削除してゴミ箱へ送りますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
        If caption <> "" Then
          Try
            ViewerState.ShortcutInstance.SendToRecycleBin(targetPath)
            ' The slot's thumbnail becomes a copy of the normal icon once the recycle call
            ' succeeds.
            Thumbnails(CurrentIndex) = ViewerState.IconNormal.Clone
          Catch ex As Exception
            ' On failure, GridStep is held at 30 only while the message shows. The status text
            ' records the error, TopMost returns to the configured value, and the cursor and list
            ' stay unchanged.
            ViewerState.GridStep = 30
            ViewerState.ShowMessage("画像Linkの削除に失敗しました")
            ViewerState.GridStep = 0
            ViewerState.NotYetText = "画像Linkの削除に失敗しました"
            ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMostEnabled
            Exit Sub
          End Try

          ' Link deletions also reload the link list through CanvasController.ReloadLinks.
          ViewerState.GridStep = 0
          ViewerState.NotYetText = "画像Linkをフォルダから削除してゴミ箱へ送る"
          CanvasController.ReloadLinks()
        Else
          Try
            ViewerState.ShortcutInstance.SendToRecycleBin(ViewerState.FilePath)
            Thumbnails(CurrentIndex) = ViewerState.IconNormal.Clone
          Catch ex As Exception
            ViewerState.GridStep = 30
            ViewerState.ShowMessage("画像の削除に失敗しました")
            ViewerState.GridStep = 0
            ViewerState.NotYetText = "画像の削除に失敗しました"
            ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMostEnabled
            Exit Sub
          End Try
        End If
        Dim position As Integer
        position = RowIndex + PageIndex * 6 + BandOffset

        '消した後で、画像がある場合は
        If position <= FilePaths.Length - 1 - 2 Then
          If RowIndex <= 4 Then
            RowIndex = RowIndex + 1
          ElseIf position >= 2 And RowIndex >= 4 Then
            RowIndex = RowIndex - 1
          ElseIf position >= 6 And PageIndex >= 1 Then
            PageIndex = PageIndex - 1
          ElseIf position < PageIndex * 6 + BandOffset And PageIndex <= 5 Then
            PageIndex = PageIndex + 1
          Else
            RowIndex = 0
            PageIndex = 0
            BandOffset = 0
          End If
        Else
          '消した結果、画像がない場合、(ない場合は、０、０、０）になる
          RowIndex = 0
          PageIndex = 0
          BandOffset = 0
        End If

        Dim newPosition, oldPosition As Integer

        newPosition = RowIndex + PageIndex * 6 + BandOffset

        ' The hover triple holds the position the view was last spun to, and the difference tells
        ' SpinByCount how far to move; for example, new 8 and old 5 spin by 3.
        oldPosition = HoverColumn + HoverRow * 6 + HoverOffset
        Dim debugText As String
        '操作前と場所を比較
        'ファイル名を保存して、シフトされた差を実行する

        If newPosition <> oldPosition Then
          ViewerState.ViewerWindowInstance.IsDragging = True
          debugText = vbCrLf & "p64n - sop64N = " & newPosition & " " & oldPosition & vbCrLf
          Dim pathBefore As String = ViewerState.FilePath
          '消した結果で押した場所とシフト差分
          SpinByCount(newPosition - oldPosition)
          Dim pathAfter As String = ViewerState.FilePath
          '押した場所を保存
          HoverColumn = RowIndex
          HoverRow = PageIndex
          HoverOffset = BandOffset
        End If
        Dim checkPath As String

        ' Stops at the first entry whose file or link still exists; only when none exist does it
        ' hide both windows and force quit.
        For ix As Integer = 0 To FilePaths.Length - 1
          checkPath = FilePaths(ix)
          If Captions(ix) <> "" Then
            checkPath = ViewerState.ThumbnailInstance._imageFolder & "\" & Captions(ix)
          End If
          If File.Exists(checkPath) Then
            GoTo ImageRemains
          End If
        Next
        ViewerState.ViewerWindowInstance.Hide()
        Hide()
        ViewerState.ShowMessage("読み込んだ画像が全て削除されたので、強制終了します")
        CanvasController.ForceQuit()
        Exit Sub
ImageRemains:
        SecondPictureBox.Refresh()
        ViewerState.ViewerWindowInstance.IsDragging = False
        ViewerState.ViewerWindowInstance.UpdateView()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Acts only when the box becomes checked: it paints the box red on yellow, repaints at once so
  ''' the colors show, and enables double-click on MainForm2. It then blocks the UI thread for 1.5
  ''' seconds and hides the box; unchecking does nothing.
  ''' </summary>
  Private Sub FlashAndHideButton(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideDescriptionCheckBox.CheckedChanged
    If HideDescriptionCheckBox.Checked Then
      '押されている状態にする
      HideDescriptionCheckBox.ForeColor = System.Drawing.Color.Red
      HideDescriptionCheckBox.BackColor = System.Drawing.Color.Yellow
      HideDescriptionCheckBox.Refresh()
      MainForm2._isDoubleClickEnabled = True
      SecondPictureBox.Refresh()
      Threading.Thread.Sleep(1500)
      HideDescriptionCheckBox.Visible = False

    End If
  End Sub

  Private Sub ResetStateOnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetButton.Click
    ResetViewState()
  End Sub

  ''' <summary>
  ''' Restores the view flags to a fixed set of values and repaints both picture boxes and the
  ''' viewer; the W handler in PollNavigationKeys also calls this.
  ''' </summary>
  Private Sub ResetViewState()
    ViewerState.IsClickSound = False
    IsFullScreen2 = False
    IsFullScreen = True
    ButtonStrokeMode = False
    ConfirmExit = False
    ShowIndexNumbers = True
    ShowFileNames = True
    IsMapMode = True
    ViewerState.IsSettingsLocked = False
    StackFront = True
    ThumbnailPictureBox.Refresh()
    SecondPictureBox.Refresh()
    ViewerState.ViewerWindowInstance.UpdateView()
  End Sub

#End Region
#Region "テスト"

  ''' <summary>
  ''' Any nonzero GetAsyncKeyState result counts as pressed, not only the high-order key-down bit.
  ''' </summary>
  Public Function IsKeyPressed(ByVal v_button As Integer) As Boolean
    If GetAsyncKeyState(v_button) <> 0 Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Ctrl shortcuts for the export-confirmed state. It returns at once unless IsExportOverwrite and
  ''' IsExportConfirmed are true, IsGridRotated is false and Ctrl is held. The ElseIf chain handles
  ''' at most one key per call, and the earliest listed key wins.
  ''' </summary>
  Private Sub PollKeyboardShortcuts()

    '動作可能でない場合には中止
    If ViewerState.IsExportOverwrite = False Then Exit Sub
    If ViewerState.IsGridRotated Then Exit Sub
    If ViewerState.IsExportConfirmed = False Then Exit Sub
    If My.Computer.Keyboard.CtrlKeyDown = False Then
      Exit Sub
    End If
    Dim cursorPoint As Point = Cursor.Position

    Dim targetX, targetY, pairCount As Integer
    Dim isCursorMoved As Boolean
    ' The default pointer target is the view center; for example, ViewWidth 800 and GreenLevel 10
    ' give x = 410, which key 73 moves to 610 and key 80 to 210.
    targetX = ViewerState.ViewWidth / 2 + ViewerState.GreenLevel
    targetY = ViewerState.ExportQuality / 2 + ViewerState.BlueLevel
    isCursorMoved = False

    ' Keys 73, 80 and O each set exactly one of IsKeyDown, IsModifierDown and IsPointerMoved and
    ' clear the other two before the pointer moves.
    If IsKeyPressed(73) Then
      ViewerState.IsKeyDown = True
      ViewerState.IsModifierDown = False
      ViewerState.IsPointerMoved = False
      targetX = ViewerState.ViewWidth / 4 * 3 + ViewerState.GreenLevel
      isCursorMoved = True

    ElseIf IsKeyPressed(80) Then
      ViewerState.IsModifierDown = True
      ViewerState.IsKeyDown = False
      ViewerState.IsPointerMoved = False

      targetX = ViewerState.ViewWidth / 4 * 1 + ViewerState.GreenLevel
      isCursorMoved = True

    ElseIf IsKeyPressed(79) Then

      ' Needs at least two RectPairs and IsReady false; otherwise the poll ends without changing
      ' any flag.
      pairCount = ViewerState.RectPairs.Count
      If pairCount <= 1 Then
        Exit Sub
      End If
      If ViewerState.IsReady Then Exit Sub
      ViewerState.IsModifierDown = False
      ViewerState.IsKeyDown = False
      ViewerState.IsPointerMoved = True
      isCursorMoved = True
    Else
      ' The remaining keys move the grid cursor through MoveCursor and leave the mouse pointer
      ' alone.
      If IsKeyPressed(37) Then
        'left
        MoveCursor(-1, 0)
      ElseIf IsKeyPressed(39) Then
        MoveCursor(1, 0)
      ElseIf IsKeyPressed(38) Then
        MoveCursor(0, -1)
      ElseIf IsKeyPressed(40) Then

        MoveCursor(0, 1)
      ElseIf IsKeyPressed(32) Then '32 :space
        ' Space commits the grid cursor: when the position is inside the list, SelectedIndex takes
        ' it and the view spins by its distance from the hover position.
        Dim newPosition, oldPosition As Integer
        newPosition = RowIndex + PageIndex * 6 + BandOffset

        oldPosition = HoverColumn + HoverRow * 6 + HoverOffset
        If newPosition <= FilePaths.Length - 1 Then
          SelectedIndex = newPosition
          If newPosition <> oldPosition Then
            SpinByCount(newPosition - oldPosition)
            SecondPictureBox.Refresh()
          End If
        End If
      ElseIf IsKeyPressed(33) Then 'page up
        ' Page up and page down are five single-row MoveCursor steps.
        Dim i As Integer
        For i = 1 To 5
          MoveCursor(0, -1)
        Next

      ElseIf IsKeyPressed(34) Then
        Dim j As Integer
        For j = 1 To 5
          MoveCursor(0, 1)
        Next
      ElseIf IsKeyPressed(&H57) Then
        ' Waits for the key to be released, then pauses a second after ShowThumbnailView, so one
        ' press runs it once rather than on every poll.
        While IsKeyPressed(&H57)
          Threading.Thread.Sleep(50)
        End While
        ShowThumbnailView()
        Threading.Thread.Sleep(1000)
      ElseIf IsKeyPressed(65) Then
        MoveCursor(0, -1)
      ElseIf IsKeyPressed(&H5A) Then
        MoveCursor(0, 1)

      ElseIf IsKeyPressed(&HBC) Then 'comma
        MoveCursor(-1, 0)
      ElseIf IsKeyPressed(&HBE) Then 'period 
        MoveCursor(1, 0)
      End If
    End If

    ' The pointer move, repaint, focus and ActivateTarget run only when a pointer key was handled,
    ' and any exception from them is swallowed.
    Try
      If isCursorMoved Then
        ViewerState.MoveCursorTo(targetX, targetY)
        RefreshDisplay2()
        Refresh()
        SecondPictureBox.Focus()
        CanvasController.ActivateTarget(0)
      End If
    Catch ex As Exception
    End Try

  End Sub

  ''' <summary>
  ''' Plain-key navigation, with the same IsExportOverwrite and IsGridRotated guards; it also does
  ''' nothing while _angleStep is nonzero. Movement keys only choose a shift that is applied once at
  ''' the end, while the other keys act and return immediately.
  ''' </summary>
  Private Sub PollNavigationKeys()
    'ActiveでないときはReturn
    If ViewerState.IsExportOverwrite = False Then Exit Sub
    If ViewerState.IsGridRotated Then Exit Sub
    Dim dummyKey As Keys = Keys.A ''コンパイル対策


    Dim shift As Integer = 0
    ''拡大縮小中は中止
    If _angleStep <> 0 Then
      Exit Sub
    End If

    ' Single steps are ±1; up and down shift by ±12.
    If IsKeyPressed(32) Then '32 :space
      shift = 1
      KeyHandled = True
    ElseIf IsKeyPressed(90) Then ' z
      shift = -1
      KeyHandled = True
    ElseIf IsKeyPressed(88) Then ' x
      shift = 1
      KeyHandled = True
    ElseIf IsKeyPressed(188) Then 'comma
      shift = -1
      KeyHandled = True
    ElseIf IsKeyPressed(190) Then 'period 
      shift = 1
      KeyHandled = True

    ElseIf IsKeyPressed(37) Then 'left
      shift = -1
      KeyHandled = True

    ElseIf IsKeyPressed(39) Then ' right
      shift = 1
      KeyHandled = True

    ElseIf IsKeyPressed(38) Then ' up
      shift = -12
      KeyHandled = True
    ElseIf IsKeyPressed(40) Then ' down
      shift = 12
      KeyHandled = True

    ElseIf IsKeyPressed(81) Then ' q
      KeyHandled = True
      ' Flips IsSettingsAutoLoad on each poll that sees the key.
      ViewerState.IsSettingsAutoLoad = Not ViewerState.IsSettingsAutoLoad
      Exit Sub
    ElseIf IsKeyPressed(87) Then ' w

      ' As in the Ctrl handler, waits for release, then opens the selected image, resets the view
      ' flags and pauses a second.
      While IsKeyPressed(87)
        Threading.Thread.Sleep(50)

      End While

      KeyHandled = True
      OpenSelectedImage()
      ResetViewState()
      Threading.Thread.Sleep(1000)

      Exit Sub
    ElseIf IsKeyPressed(13) Then

      ' Code 13 runs OnIdle, closes the viewer and focuses the viewer window, ignoring any
      ' exception.
      Try
        OnIdle()
        CloseViewer()
        ViewerState.ViewerWindowInstance.Focus()

      Catch ex As Exception
      End Try

      KeyHandled = True
      Exit Sub

    ElseIf IsKeyPressed(80) OrElse IsKeyPressed(73) OrElse IsKeyPressed(79) OrElse IsKeyPressed(76) Then
      Dim targetX, targetY As Integer
      targetX = ViewerState.ViewWidth / 2 + ViewerState.GreenLevel
      targetY = ViewerState.ExportQuality / 2 + ViewerState.BlueLevel

      If IsKeyPressed(73) Then
        ViewerState.IsPointerMoved = False
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = True
        KeyHandled = True
        targetX = ViewerState.ViewWidth / 4 * 3 + ViewerState.GreenLevel
      ElseIf IsKeyPressed(80) Then
        ViewerState.IsPointerMoved = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = True
        KeyHandled = True
        targetX = ViewerState.ViewWidth / 4 * 1 + ViewerState.GreenLevel
      ElseIf IsKeyPressed(79) Then ' o
        If ViewerState.IsReady Then Exit Sub
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsPointerMoved = True
        KeyHandled = True
      ElseIf IsKeyPressed(76) Then
        If ViewerState.IsReady Then Exit Sub
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = True
        KeyHandled = True
      End If

      Try
        ViewerState.MoveCursorTo(targetX, targetY)
        RefreshDisplay2()
        Refresh()
        ViewerState.ThumbnailInstance.Focus()
        MainPictureBox.Focus()
      Catch ex As Exception
      End Try
    End If

    ' An Integer used as a condition is True when nonzero, so only movement keys reach
    ' UpdateHoverState; for example, down passes 12 as the second argument.
    If shift Then
      Try
        UpdateHoverState(-1000, shift, 0)
        ViewerState.ThumbnailInstance.Focus()
      Catch ex As Exception

      End Try
    End If

  End Sub


  ''' <summary>
  ''' Sets zoom only while one of key codes 49 to 53 is held, to 100, 150, 230, 250 or 300. With
  ''' none held, the caller's value is left as it was; with several held, the lowest code wins.
  ''' </summary>
  Public Sub SetZoomFromNumberKey(ByRef zoom As Integer)
    If IsKeyPressed(49) Then
      zoom = 100
    ElseIf IsKeyPressed(50) Then
      zoom = 150
    ElseIf IsKeyPressed(51) Then
      zoom = 230
    ElseIf IsKeyPressed(52) Then
      zoom = 250
    ElseIf IsKeyPressed(53) Then
      zoom = 300
    End If
  End Sub

  'タイマーは２回の発生があるので、１遅れて処理が実行される
  'なので、この関数で速度調整をする

  Private Function IsNewSecond() As Boolean
    ' The key is the second within the hour, so 12:34:56 gives 56 + 34 * 60 = 2096. The function
    ' returns True on the first call with each new value and False on further calls in the same
    ' second.
    Static _lastTickSecond As Integer = -1
    Dim secondCount As Integer
    Dim current As DateTime
    current = Now
    secondCount = current.Second + Now.Minute * 60
    If secondCount = _lastTickSecond Then Return False
    _lastTickSecond = secondCount
    Return True
  End Function
#End Region

  ''' <summary>
  ''' Three view modes numbered 0 to 2.
  ''' </summary>
  Public Enum ViewMode
    Thumbnail = 0
    List = 1
    Detail = 2
  End Enum

  ''' <summary>
  ''' Geometry for the preview scroll strip, under the same field names the paint and click handlers
  ''' read through DisplaySettings. _arrowHeight is rewritten on each paint, the click handler keeps
  ''' _scrollValue within 0.._scrollMax, and _thumbSize is the thumb's height.
  ''' </summary>
  Public Structure DisplaySettings2

    Public _origin As Integer
    Public _padding As Integer
    Public _arrowHeight As Integer
    Public _trackWidth As Integer
    Public _trackLength As Integer
    Public _scrollValue As Integer
    Public _scrollMax As Integer
    Public _thumbSize As Integer ''つかみ部の高さ
  End Structure


End Class
