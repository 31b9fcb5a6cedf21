' Shows an image preview when the user clicks a listing line in InputTextBox, and supports the
' form's progress display and layout settings. HandleLineClick reads the file name from the
' clicked line and finds its index in ViewerState. It matches either the plain file name or a
' "<n>"-suffixed name built by MarkDuplicateFileNames. LoadThumbnail draws that file into a square
' bitmap for Picture, and PreviewTimer hides Picture once the click time stored in _lastSavedTime
' is more than 5 seconds old. ApplyControlLayout and CreateFontFromSpec turn "-"-or-value strings
' into sizes, positions and fonts, and remember font defaults between calls.
Option Explicit On

Imports System.IO
Imports System.Threading

Partial Public Class OptionsForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Third field of the progress text in UpdateProgress; when it is zero, no progress text is
    ''' written.
    ''' </summary>
    Dim _maxCount As Integer

#Region "TabPageActive"
#End Region

#Region "Preview"

    ''' <summary>
    ''' Expects a line like "(x) 1 2 3 4 5 pic.jpg": the first ")" is at 3, so scanning starts at 4,
    ''' and the sixth space is at 14, so the name is "pic.jpg" from 15 to the end. Later spaces
    ''' raise the count past 6 without moving the start, so names containing spaces stay whole.
    ''' </summary>
    Private Sub HandleLineClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles InputTextBox.MouseClick
        '「（ファイル名）」っぽい部分があるか検査
        '　括弧の開閉が１つだけであることを前提として検査している
        Dim lr As Integer = InputTextBox.GetFirstCharIndexOfCurrentLine
        ' lp is used as the index into Lines for the line holding the caret.
        Dim lp As Integer = 行番号(InputTextBox, lr)
        Dim ls As String = InputTextBox.Lines(lp)

        If Mid(ls, 1, 1) <> "(" Then Exit Sub

        Dim ls0 As Integer = -1
        '' ls0 閉じ括弧の次の位置
        For i As Integer = 1 To Len(ls)
            Dim s As String = Mid(ls, i, 1)
            If s = ")" Then
                ls0 = i + 1
                ' Pushing the loop variable past the bound ends the loop at the first ")".
                i = 100000
            End If
        Next
        If ls0 < 0 Then Exit Sub
        Dim vbk As Integer = 0
        Dim fn As Integer = -1
        ' The last character is not scanned, so a trailing space is never counted.
        For li As Integer = ls0 To Len(ls) - 1
            Dim s As String = Mid(ls, li, 1)
            If s = " " Then
                vbk += 1
                If vbk = 6 Then
                    s = Mid(ls, li + 1, 4)
                    fn = li + 1
                End If
            End If
        Next
        If fn < 0 Then Exit Sub
        Dim lf As String = Mid(ls, fn, Len(ls) - fn + 1)
        Dim ix As Integer = -1
        ' A trailing ">" means the name carries a duplicate suffix, so it is matched against
        ' ViewFlags.Names rather than the real file names.
        If Mid(lf, Len(lf), 1) = ">" Then
            For j As Integer = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
                Dim tm As String = ViewFlags.Names(j)
                If lf = tm Then
                    ix = j
                    j = 100000
                End If
            Next
        Else
            ' Either the bare file name of the path or the entry's display name is accepted; the
            ' first index that matches wins.
            For j As Integer = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
                Dim tm0 As String = Path.GetFileName(ViewerState.ThumbnailInstance.FilePaths(j))
                Dim tm1 As String = ViewerState.PictureEntries(j).DisplayName
                If tm0 = lf Then
                    ix = j
                    j = 100000
                ElseIf tm1 = lf Then
                    ix = j
                    j = 100000
                End If
            Next
        End If
        If ix < 0 Then Exit Sub

        ' The clone is assigned before the old image is disposed, so Picture never holds a
        ' disposed image; the source bitmap is freed once it is cloned.
        ViewerState.CropText = ViewerState.ThumbnailInstance.FilePaths(ix)
        Dim thumb As Bitmap = LoadThumbnail(ViewerState.CropText)
        Dim oldImage As Image = Picture.Image
        Picture.Image = CType(thumb.Clone, Image)
        thumb.Dispose()
        If oldImage IsNot Nothing Then oldImage.Dispose()
        Dim df As String = Path.GetDirectoryName(ViewerState.CropText)
        TwelfthCaption.Text = "フォルダ ： " & df
        Picture.Visible = True
        Picture.BringToFront()
        ' Selects the whole clicked line so it shows which file is being previewed.
        InputTextBox.SelectionStart = lr '行の先頭から
        InputTextBox.SelectionLength = Len(ls)
        ' Start time for the 5-second auto-hide in HidePreviewAfterDelay.
        _lastSavedTime = Now()
    End Sub

    Private Sub OnEmptyEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputTextBox.MouseLeave
    End Sub

    Private Sub OnEmptyMouseEvent(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles InputTextBox.MouseUp
    End Sub

    ''' <summary>
    ''' Returns a new bitmap whose width and height both equal Picture's width, and the caller owns
    ''' it. A missing file, or a load that throws, yields ViewerState.IconLarge stretched over the
    ''' whole square instead.
    ''' </summary>
    Private Function LoadThumbnail(ByVal s As Object) As Bitmap
        Dim wd, sx, sy, dx, dy As Integer
        wd = Picture.Width
        Dim bm As New Bitmap(wd, wd)
        Dim need As Boolean = False
        If Not System.IO.File.Exists(CStr(s)) Then
            need = True
        Else
            App.Settings.Core.Imaging2.CanvasController.WaitCursor = True '' ウェイトカーソル
            Dim pcx As Bitmap
            Try
                pcx = ViewerState.LoadBitmap(CStr(s))
            Catch ex As Exception
                GoTo Q1
            End Try
            ' A non-zero stored rotation for this path is applied before drawing, passed on as a
            ' string.
            Dim rr As Integer = ViewerState.ZoomInstance.GetRotation(CStr(s))
            '' 回転チェック
            If rr <> 0 Then
                App.Settings.Core.Imaging2.CanvasController.RotateImage(pcx, CStr(rr))
            End If
            Dim gf As Graphics = Graphics.FromImage(bm)
            If pcx.Width < pcx.Height Then
            End If
            ' Source corners (0,0) and (Width,Height) are mapped to dx,dy and sx,sy; these are the
            ' top-left and bottom-right of the drawing rectangle inside the square.
            ViewerState.ThumbnailInstance.CalculateCenteredPositionCopy(0, 0, dx, dy, wd, wd, pcx.Width, pcx.Height)
            ViewerState.ThumbnailInstance.CalculateCenteredPositionCopy(pcx.Width, pcx.Height, sx, sy, wd, wd, pcx.Width, pcx.Height)
            gf.DrawImage(pcx, dx, dy, sx - dx - 1, sy - dy - 1)
            gf.Dispose()
            pcx.Dispose()
            Return bm
        End If
Q1:
        Dim g As Graphics = Graphics.FromImage(bm)
        g.DrawImage(ViewerState.IconLarge, 0, 0, wd, wd)
        g.Dispose()
        Return bm
    End Function

    ''' <summary>
    ''' 進捗の表示処理
    ''' </summary>
    Private Sub UpdateProgress()
        ' Throttles the progress text with counter mCntT, which cycles 0..8 and keeps its value
        ' between calls.
        Dim finished As Boolean = False
        Static mCntT As Integer = 0
        Dim es As Integer
        Dim ms, s As String
        mCntT = (mCntT + 1) Mod 9
        If Not _suppressEvents Then
            ' Normal mode shows every 9th call; with more than 200 entries mCntS adds a further
            ' 1-in-4 gate, so only every 36th call shows.
            If mCntT <> 0 Then Exit Sub
            If ViewerState.PictureEntries.Length > 200 Then
                '' 200 枚を越える画像では、さらに4回に1回だけ表示する
                Static mCntS As Integer = 0
                mCntS = (mCntS + 1) Mod 4
                If mCntS <> 0 Then Exit Sub
            End If
        Else
            ' When _suppressEvents is set, an index past the last entry marks the run as finished.
            ' That still goes through the sleep and the display, then pauses 250 ms.
            If _currentIndex2 <= ViewerState.PictureEntries.Length - 1 Then
                If ViewerState.PictureEntries.Length > 50 Then
                    '' 50 枚を越える画像では9回に1回表示する
                    If mCntT <> 0 Then Exit Sub
                End If
            Else
                finished = True
            End If
            ' Slows each call according to FrameWidth: width 10 gives 500/10/2 = 25 ms, and width
            ' 250 gives 5000/250/5*5/2 = 10 ms. A width of 1000 or more adds no delay.
            If ViewerState.ThumbnailInstance.FrameWidth < 50 Then
                es = 500 / ViewerState.ThumbnailInstance.FrameWidth / 2
                Thread.Sleep(es)
            ElseIf ViewerState.ThumbnailInstance.FrameWidth < 100 Then
                Thread.Sleep(25)
            ElseIf ViewerState.ThumbnailInstance.FrameWidth < 1000 Then
                es = 5000 / ViewerState.ThumbnailInstance.FrameWidth / 5 * 5 / 2 - 0
                Thread.Sleep(es)
            End If
        End If

        ' Any non-zero value counts as True here.
        If _maxCount Then
            '' 0 の時表示しない
            Dim zm As String
            zm = ""
            ms = ViewerState.PictureEntries.Length.ToString
            ' Pads the index with zeros to the digit count of the total, at most four zeros: total
            ' 123 and index 7 give "007/123/…".
            s = Strings.Right("0000" & _currentIndex2.ToString, Len(ms))
            zm = s & "/" & ViewerState.PictureEntries.Length & "/" & _maxCount & _countSuffix
            NinthCaption.Text = zm
            NinthCaption.Refresh()
            If _suppressEvents Then
                _imageQueue.Text = zm
            End If
            ' Lets the form repaint and handle input while the caller keeps working.
            System.Windows.Forms.Application.DoEvents()
            If finished Then
                Thread.Sleep(250)
                Exit Sub
            End If
        End If

    End Sub

    Private Sub HidePreviewAfterDelay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewTimer.Tick
        If Picture.Visible = True Then
            ' Seconds since the last line click, taken as an absolute value so the comparison
            ' order does not matter.
            Dim vs As Long = Math.Abs(DateDiff(DateInterval.Second, Now(), _lastSavedTime))
            If vs > 5 Then
                Picture.Visible = False
            End If
        End If
    End Sub

    Private Sub OnIdleTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture.Click
    End Sub

    Private Sub OnRefreshRequested(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture.DoubleClick
        ShowPreviewIfReady()
    End Sub

    ''' <summary>
    ''' Leaving Picture hides it at once, without waiting for the timer.
    ''' </summary>
    Private Sub HidePreview(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture.MouseLeave

        Picture.Visible = False

    End Sub

    Private Sub HighlightOnEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TwelfthOptionCheck.MouseEnter
        TwelfthOptionCheck.BackColor = Color.Orange
    End Sub

    Private Sub ResetHighlightOnLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TwelfthOptionCheck.MouseLeave
        TwelfthOptionCheck.BackColor = Control.DefaultBackColor
    End Sub

    Private Sub SyncOptionCheck(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SixteenthOptionCheck.CheckedChanged

        ' Guard so that setting the checkbox from code does not write back to ViewerState.
        If _suppressEvents Then Exit Sub

        ViewerState.IsScreenSaverOn = SixteenthOptionCheck.Checked
        ' Keeps the viewer window's menu item in step with the checkbox.
        ViewerState.ViewerWindowInstance.ScreenSaverItem.Checked = ViewerState.IsScreenSaverOn
    End Sub

    ''' <summary>
    ''' Builds ViewFlags.Names with one slot per picture entry; only file names that occur more than
    ''' once, ignoring case, get a suffix. For a.jpg, b.jpg, A.JPG, a.jpg this gives
    ''' "a.jpg&lt;1&gt;", "", "A.JPG&lt;2&gt;", "a.jpg&lt;3&gt;". Each name keeps its own casing,
    ''' and entries already suffixed are skipped on later passes. With no entries, the loops do not
    ''' run.
    ''' </summary>
    Private Sub MarkDuplicateFileNames()
        Dim ek As Integer
        ek = ViewerState.PictureEntries.Length - 1
        ReDim ViewFlags.Names(ek)
        For i As Integer = 0 To ek - 1
            Dim uu As String = Path.GetFileName(ViewerState.ThumbnailInstance.FilePaths(i))
            Dim pls As Integer = 1
            For ii As Integer = i + 1 To ek
                Dim ww As String = Path.GetFileName(ViewerState.ThumbnailInstance.FilePaths(ii))
                ' After ReDim the slots hold Nothing, which compares equal to "".
                If ViewFlags.Names(ii) = "" Then
                    If uu.ToLower = ww.ToLower Then
                        pls += 1
                        ViewFlags.Names(ii) = ww & "<" & pls & ">"
                        If ViewFlags.Names(i) = "" Then
                            ViewFlags.Names(i) = uu & "<" & 1 & ">"
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    Private Sub OnSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectionCombo.SelectedIndexChanged
        _savedSelection = SelectionCombo.SelectedIndex
    End Sub

#End Region

    ''' <summary>
    ''' cfg から
    ''' </summary>
    ''' <param name="wid">-</param>
    ''' <param name="hgt">-</param>
    ''' <param name="fon">-</param>
    ''' <param name="fsz">-</param>
    ''' <param name="fst">-</param>
    Public Sub ApplyControlLayout(ByVal sender As Object, ByVal pox As String, ByVal poy As String,
           ByVal wid As String, ByVal hgt As String,
           ByVal fon As String, ByVal fsz As String, ByVal fst As String)
        ' A "-" means leave unchanged, but only when both values of a pair are "-". A lone "-"
        ' reads as 0 through Val, so wid "-" with hgt "300" at scale 1.5 gives 0 by 450.
        If sender.Equals(_footerLabel) Then
            If wid = "-" And hgt = "-" Then
            Else
                Dim w As Integer = Val(wid) * _scaleFactor
                Dim h As Integer = Val(hgt) * _scaleFactor
                Me.ClientSize = New Size(w, h)
            End If
            Me.Refresh()
        ElseIf sender.Equals(_fontLabel) Then
            ' Calls with store set, so this spec becomes the default that later "-" fields fall
            ' back to.
            Dim fnt As Font = CreateFontFromSpec(fon, fsz, fst, True)
        Else
            ' Late-bound so any control can be passed in; Location, Size and font are set by name
            ' at run time.
            Dim ob As Object = sender
            If pox = "-" And poy = "-" Then
            Else
                Dim x As Integer = Val(pox) * _scaleFactor
                Dim y As Integer = Val(poy) * _scaleFactor
                ob.Location = New Point(x, y)
            End If
            If wid = "-" And hgt = "-" Then
            Else
                Dim w As Integer = Val(wid) * _scaleFactor
                Dim h As Integer = Val(hgt) * _scaleFactor
                ob.Size = New Point(w, h)
            End If
            If fon = "-" And fsz = "-" And fst = "-" Then
            Else
                ob.font = CreateFontFromSpec(fon, fsz, fst, False)
            End If
            ob = Nothing
        End If
    End Sub

    ''' <summary>
    ''' （ 字体 、 サイズ 、 スタイル ） return any
    ''' </summary>
    ''' <param name="rfo">-</param>
    ''' <param name="rsi">-or 1</param>
    ''' <param name="rsy">-or RB</param>
    ''' <param name="store">-</param>
    ''' <returns>Any</returns>
    Private Function CreateFontFromSpec(ByVal rfo As String, ByVal rsi As String, ByVal rsy As String, ByVal store As Boolean) As Font
        ' Static defaults start from Control.DefaultFont and persist between calls on this form; a
        ' call with store set replaces them.
        Static DefaultFontName As String = Control.DefaultFont.Name
        Static DefaultFontSize As Single = Control.DefaultFont.Size
        Static DefaultFontStyle As FontStyle = Control.DefaultFont.Style
        Static DefaultFont As Font = Control.DefaultFont
        Dim dNowFontName As String
        Dim NowFontSize As Single
        Dim NowFontStyle As FontStyle
        Dim fz As Font
        ' All three "-" returns the stored default font object itself, not a new font.
        If rfo = "-" And rsi = "-" And rsy = "-" Then
            Return DefaultFont
        End If

        ' Size is the number in rsi times _scaleFactor and LabelScale. With rsi "10" and both
        ' factors 1, the size is 10.
        NowFontSize = Val(rsi) * _scaleFactor * ViewerState.LabelScale
        Dim i As Integer
        ' Each letter R, B, I, U or S adds its style and other characters are ignored. "BI" gives
        ' Bold and Italic; R adds nothing because Regular is zero.
        For i = 1 To Len(rsy)
            dNowFontName = Mid(rsy, i, 1)
            If dNowFontName = "R" Then NowFontStyle = NowFontStyle Or FontStyle.Regular
            If dNowFontName = "B" Then NowFontStyle = NowFontStyle Or FontStyle.Bold
            If dNowFontName = "I" Then NowFontStyle = NowFontStyle Or FontStyle.Italic
            If dNowFontName = "U" Then NowFontStyle = NowFontStyle Or FontStyle.Underline
            If dNowFontName = "S" Then NowFontStyle = NowFontStyle Or FontStyle.Strikeout
        Next

        ' Each field that is "-" falls back to its stored default separately, so "-", "10", "B"
        ' keeps the default face name.
        If rfo = "-" Then rfo = DefaultFontName
        If rsi = "-" Then NowFontSize = DefaultFontSize
        If rsy = "-" Then NowFontStyle = DefaultFontStyle
        fz = New Font(rfo, NowFontSize, NowFontStyle)
        If store Then
            DefaultFontName = rfo
            DefaultFontSize = NowFontSize
            DefaultFontStyle = NowFontStyle
            DefaultFont = fz
        End If

        Return fz
    End Function

End Class
