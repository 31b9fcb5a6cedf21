' Paints a six-column thumbnail grid onto SecondPictureBox, with a settings notice box and usage
' hints on top, fills the SelectedLabel and CursorLabel captions, and turns mouse-wheel motion
' into a new row position. DrawImageGrid walks every visible cell and maps each cell position to
' an item through ResolveItemIndex. It then draws the thumbnail, overlays, frames and caption for
' that item. While painting it writes the cursor cell's item into SelectedImageIndex and the
' current item's cell into HoverColumn, HoverRow and HoverOffset, and it reads those Hover fields
' after the loop to build SelectedLabel. DrawNoticeBox is called from inside that paint with the
' same scrolled Graphics. HandleMouseWheel stores the new row in DisplaySettings._scrollValue,
' then calls ShowCurrentTile and repaints both picture boxes.
Partial Public Class ImageBrowserForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paint handler that redraws the whole grid on each paint, so state it writes
    ''' (SelectedImageIndex, Hover fields, IsActive, FlashStartTime, both labels) changes with every
    ''' repaint.
    ''' </summary>
    Private Sub DrawImageGrid(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SecondPictureBox.Paint

        Dim k_bb As Boolean
        Dim k_cs As Boolean

        ' When the view is blank or either lock is set, only a plain gray fill is drawn, and
        ' neither label is updated on that paint.
        If IsBlank = True Or ViewerState.IsGridLocked = True Or IsLocked Then
            e.Graphics.FillRectangle(Brushes.Gray, 0, 0, SecondPictureBox.Width, SecondPictureBox.Height)
            Exit Sub
        End If

        Dim i_gx As Integer

        Dim k_iz As Integer

        ' Used for both the column count and the row count. Lines further down hard-code 6 when
        ' they rebuild a position (cursor, hover, wheel step), so those must change along with
        ' this value.
        Dim am_gy As Integer = 6 '縦グリッドと横グリッド

        Dim k_jd As Integer
        Dim af_gz As Integer

        Dim k_hi As Integer

        ' Last valid item index. With no files it is -1, so every cell at a non-negative position
        ' fails the bounds test and gets the placeholder.
        Dim i_ha As Integer = FilePaths.Length - 1

        Dim k_gp As SolidBrush
        Dim k_hg As SolidBrush
        Dim k_gq As SolidBrush
        Dim k_os As Boolean
        Dim k_gn As Color

        Dim k_fa As Font
        Dim k_gb As Font
        Dim k_ji As Boolean
        Dim k_jg As Pen

        Dim afd_ihm As Integer
        Dim f_gg_hn As Integer
        Dim a_hp As Integer

        Dim k_jj As Integer
        Dim af_ar As Integer

        ' Cell width; the height k_jb is set equal to it, so cells are square. For example, a
        ' 600-pixel-wide box gives 100-pixel cells.
        Dim k_er As Integer = CInt(SecondPictureBox.Width / am_gy)
        Dim k_jb As Integer = k_er

        Dim k_jp As Graphics
        Dim f_gg_ic As Integer
        Dim af_hq As Integer
        Dim k_fq As Single

        Dim k_hp As Integer
        Dim k_hy As Integer
        Dim k_hz As Integer
        Dim af_gy As Integer
        Dim k_nm As Integer
        Dim k_hw As Integer
        Dim k_ee As Boolean
        Dim k_bj As String
        Dim k_fd As Font
        Dim k_gs As Color
        Dim k_dc As Integer
        Dim k_gw As SolidBrush
        Dim k_lo As Integer
        Dim k_bn As Integer
        Dim k_lc As Font
        Dim k_ld As Font
        Dim k_lr As String
        Dim k_lq As String
        Dim k_lj As Integer
        Dim k_lk As Integer

        '全体に合わせた文字サイズとペンサイズ
        k_jp = e.Graphics
        ' Shifts every following drawing call down by ScrollOffsetY, including the notice box and
        ' info panel drawn after the loop.
        k_jp.TranslateTransform(0, ScrollOffsetY)

        ' For a 100-pixel cell, 100 / 40 / 2 = 1.25, so the index-number font k_gb is 12 × 1.25 =
        ' 15 points and grows with the cell.
        k_fq = k_er / 40 / 2 '1マス大きさと全体の大きさの比から文字サイズ変更
        k_fa = New Font(ViewerState.LabelFont.Name, 12 * ViewerState.LabelScale / DisplayScale, FontStyle.Bold)
        k_gb = New Font(ViewerState.LabelFont.Name, 12 * k_fq, FontStyle.Bold)


        'スクロールバーの値と表示マス目数最大

        af_gz = Int(i_ha / am_gy)
        If af_gz >= am_gy Then af_gz = am_gy - 1 '最終行
        af_hq = Int(i_ha - (af_gz * am_gy)) '最終行の残り
        If af_gz >= am_gy Then af_hq = am_gy - 1 '返り値負
        ' Default colours, used while IsSettingsLocked is False: a black dimming overlay at alpha
        ' 100, a near-white grid pen, a gray background, and a near-white brush for backing
        ' rectangles and the outline of index numbers.
        k_hg = New SolidBrush(Color.FromArgb(100, 0, 0, 0))
        k_jg = New Pen(Color.FromArgb(255, 255, 255, 250))
        k_gp = New SolidBrush(Color.Gray)
        k_gq = New SolidBrush(Color.FromArgb(255, 254, 254, 254))
        k_gn = Color.Snow
        '背景を透明にする

        If ViewerState.IsSettingsLocked = False Then
        ElseIf ViewerState.BorderWidth = 0 Then
            ' With IsSettingsLocked set, BorderWidth 0, 1 and 2 each replace the pen, background
            ' and overlay. Any other value keeps the defaults above.
            k_jg = New Pen(Color.Gray)
            k_gp = New SolidBrush(Color.FromArgb(255, 230, 230, 230)) '画像裏面色透明背景の時
            k_hg = New SolidBrush(Color.FromArgb(20, 0, 0, 0))
        ElseIf ViewerState.BorderWidth = 1 Then
            k_jg = New Pen(Color.LightGray)
            k_gp = New SolidBrush(Color.Black)
            k_hg = New SolidBrush(Color.FromArgb(120, 250, 255, 255)) '背景白色
        ElseIf ViewerState.BorderWidth = 2 Then
            k_jg = New Pen(Color.Gray)
            k_gp = New SolidBrush(Color.LightGray)
            k_hg = New SolidBrush(Color.FromArgb(120, 250, 255, 255)) '背景灰色
        End If
        k_jp.FillRectangle(k_gp, 0, 0, SecondPictureBox.Width, SecondPictureBox.Height)

        k_jj = CInt(k_er / 2)

        ' Rows 0 to 5 are drawn normally. When ScrollOffsetY shifts the grid, one extra row is
        ' added on the side the shift uncovers: row -1 when the offset is positive, row 6 when it
        ' is negative.
        i_gx = 0
        k_iz = am_gy - 1
        If ScrollOffsetY > 0 Then i_gx = -1
        If ScrollOffsetY < 0 Then k_iz = k_iz + 1


        For k_jd = i_gx To k_iz '1行目-1行目
            For af_ar = 0 To am_gy - 1 '1列目-6列目
                ' Grid position of the cell. For example, row 2, column 3 with BandOffset 12 gives
                ' 2 × 6 + 3 + 12 = 27.
                k_hi = k_jd * am_gy + af_ar + BandOffset  '何枚目を描くか
                f_gg_ic = ResolveItemIndex(k_hi, k_bb)
                ' When locked, the position is used as the item index as it is, bypassing
                ' ResolveItemIndex.
                If _isLocked = True Then f_gg_ic = k_hi
                a_hp = af_ar * k_er '描く位置
                k_jj = k_jd * k_jb
                k_ji = False
                k_os = False
                ' SelectedImageIndex is reassigned only when the loop reaches the cursor cell, so
                ' cells drawn before that one are compared with the value left by the previous
                ' paint.
                If f_gg_ic = SelectedImageIndex Then k_ji = True
                If f_gg_ic = CurrentIndex Then k_os = True
                ' Both the position and the resolved item must be within range; otherwise the cell
                ' takes the placeholder branch.
                If k_hi <= i_ha And f_gg_ic <= i_ha Then

                    '描く枚数-1より小さいとき
                    If af_ar = RowIndex And k_jd = PageIndex Then

                    ElseIf f_gg_ic = CurrentIndex And k_hi <= i_ha Then '大きくするやつ
                    Else
                        ' The dimming overlay is skipped for the cursor cell (column RowIndex, row
                        ' PageIndex) and for the current item, which makes those two stand out.
                        k_jp.FillRectangle(k_hg, a_hp, k_jj, k_er, k_jb)

                    End If

                    ' The divisor is the larger of ContentWidth and AlphaValues, and at least 1,
                    ' so the longer side fills the cell and there is no division by zero.
                    afd_ihm = ContentWidth(f_gg_ic) '伸張点数
                    If afd_ihm < AlphaValues(f_gg_ic) Then afd_ihm = AlphaValues(f_gg_ic)
                    If afd_ihm <= 0 Then afd_ihm = 1

                    ' Each value is scaled by divisor/cell. For example, ContentWidth 400,
                    ' AlphaValues 300 and a 100-pixel cell give a 100 × 75 backing rectangle
                    ' offset by ContentX and BlueValues in the same ratio.
                    f_gg_hn = ContentX(f_gg_ic) / afd_ihm * k_er   'X+（適当）
                    k_hp = ContentWidth(f_gg_ic) / afd_ihm * k_er   'WIDTH
                    k_hy = BlueValues(f_gg_ic) / afd_ihm * k_er   'Y+（適当）
                    k_hz = AlphaValues(f_gg_ic) / afd_ihm * k_er   'HEIGHT

                    ' The backing rectangle's colour follows the same IsSettingsLocked/BorderWidth
                    ' choice as the background menu in DrawNoticeBox.
                    If ViewerState.IsSettingsLocked = False Then
                        k_jp.FillRectangle(Brushes.LightGray, a_hp + f_gg_hn, k_jj + k_hy, k_hp, k_hz)
                    Else
                        Select Case ViewerState.BorderWidth
                            Case 0
                                k_jp.FillRectangle(k_gq, a_hp + f_gg_hn, k_jj + k_hy, k_hp, k_hz) '画像裏面色透明背景の時
                            Case 1
                                k_jp.FillRectangle(Brushes.Black, a_hp + f_gg_hn, k_jj + k_hy, k_hp, k_hz)
                            Case 2
                                k_jp.FillRectangle(Brushes.LightGray, a_hp + f_gg_hn, k_jj + k_hy, k_hp, k_hz)
                        End Select
                    End If

                    Try
                        ' The thumbnail is stretched over the whole cell minus a 1-pixel inset,
                        ' independent of the backing rectangle. Any exception from the draw is
                        ' swallowed and the cell keeps what was already painted.
                        k_jp.DrawImage(Thumbnails(f_gg_ic), a_hp + 1, k_jj + 1, (k_er - 1), k_jb - 1)
                    Catch ex As Exception
                        Try

                        Catch ex2 As Exception

                        End Try

                        af_gy = 0
                    End Try

                    If ShowShadow = True Then
                        ' And binds tighter than Or, so this reads as: not (cursor cell, or
                        ' current item). Those two cells are never shaded.
                        If Not (af_ar = RowIndex And k_jd = PageIndex Or f_gg_ic = CurrentIndex) Then
                            Using k_sh As New SolidBrush(Color.FromArgb(100, 0, 0, 0))
                                k_jp.FillRectangle(k_sh, a_hp + 1, k_jj + 1, k_er - 1, k_jb - 1)
                            End Using
                        End If
                    End If

                    If ShowIndexNumbers = True Then
                        ' Shows the 1-based grid position, not the resolved item index.
                        k_nm = k_hi + 1
                        ' Drawing the number four times at ±2 horizontally and ±1 vertically in
                        ' the light brush, then once in black, gives an outlined number.
                        k_jp.DrawString(k_nm, k_gb, k_gq, a_hp + 2 - 2, k_jj + 2 + 0)
                        k_jp.DrawString(k_nm, k_gb, k_gq, a_hp + 2 + 2, k_jj + 2 + 0)
                        k_jp.DrawString(k_nm, k_gb, k_gq, a_hp + 2 + 0, k_jj + 2 + 1)
                        k_jp.DrawString(k_nm, k_gb, k_gq, a_hp + 2 + 0, k_jj + 2 - 1)
                        k_jp.DrawString(k_nm, k_gb, Brushes.Black, a_hp + 2, k_jj + 2)
                    End If

                    If ShowFileNames = True Then

                        ' Selected or current cells raise the caption by a DisplayScale-based
                        ' amount, unless NextIndex is 1600 or more.
                        k_hw = 0
                        If k_ji Or k_os Then
                            k_hw = k_hw - 2 * DisplayScale
                        End If

                        If ViewerState.NextIndex >= 1600 Then
                            k_hw = 0
                        End If

                        '文字の色
                        k_ee = False
                        ' A non-empty caption switches the text colour to yellow as a marker.
                        If Captions(f_gg_ic) <> "" Then
                            k_ee = True
                        End If

                        k_bj = "" '表示に使う変数

                        k_fd = New Font(ViewerState.LabelFont.Name, 9 * ViewerState.LabelScale / DisplayScale)

                        ' These cases line up with the display-order menu in DrawNoticeBox: 0 or 4
                        ' name, 3 size, 2 created, 1 modified.
                        Select Case ViewerState.SelectedToolIndex

                            Case 0, 4
                                k_bj = FilePaths(f_gg_ic)
                                ' A custom caption, when present, replaces the file path.
                                If Captions(f_gg_ic) <> "" Then k_bj = Captions(f_gg_ic)
                                DrawWrappedCaption(k_bj, CInt(a_hp + k_er / 2 + 1), CInt(k_jj + k_jb / 6 + k_hw * 2), k_jp, k_ee)

                            Case 3
                                Dim k_hm As Integer
                                Dim draw_height As Integer
                                k_hm = ViewerState.PictureEntries(f_gg_ic).ImageWidth
                                draw_height = ViewerState.PictureEntries(f_gg_ic).ImageHeight
                                k_bj = k_hm & "×" & draw_height
                                ' UseLargeLabel stays true only for this one DrawWrappedCaption
                                ' call and is reset right after it.
                                If k_hm >= 10000 And draw_height >= 10000 Then UseLargeLabel = True

                                DrawWrappedCaption(k_bj, CInt(a_hp + k_er / 2), CInt(k_jj + k_jb / 6 * 2 + k_hw), k_jp, k_ee)
                                UseLargeLabel = False

                            Case 1
                                If k_hw = 0 Then
                                    ' Mid(…, 3, 8) keeps characters 3 through 10 of the date text.
                                    ' The shorter prefix is used when the caption is raised.
                                    k_bj = "更新" & Mid(ViewerState.PictureEntries(f_gg_ic).ModifiedDate, 3, 8)
                                Else
                                    k_bj = " 更" & Mid(ViewerState.PictureEntries(f_gg_ic).ModifiedDate, 3, 8)
                                End If

                                k_gs = Color.Snow
                                If k_ee = True Then k_gs = Color.Yellow
                                DrawCenteredTextWithShadowGraphics(k_bj, a_hp, CInt(k_jj + k_jb / 6 * 5 + k_hw * 2), 3, k_fd, Color.Black, k_gs, k_jp)

                            Case 2
                                If k_hw = 0 Then
                                    k_bj = "作成" & Mid(ViewerState.PictureEntries(f_gg_ic).CreatedDate, 3, 8)
                                Else
                                    k_bj = " 作" & Mid(ViewerState.PictureEntries(f_gg_ic).CreatedDate, 3, 8)
                                End If
                                k_gs = Color.Snow
                                If k_ee = True Then k_gs = Color.Yellow
                                DrawCenteredTextWithShadowGraphics(k_bj, a_hp, CInt(k_jj + k_jb / 6 * 5 + k_hw * 2), 3, k_fd, Color.Black, k_gs, k_jp)

                        End Select
                        k_fd.Dispose()

                    End If
                Else

                    '画像文字がない場合
                    k_dc = 2
                    ' Out-of-range cells get the background fill plus PlaceholderImage inset 2
                    ' pixels on each side.
                    k_jp.FillRectangle(k_gp, a_hp, k_jj, k_er, k_jb)
                    k_jp.DrawImage(PlaceholderImage, a_hp + k_dc, k_jj + k_dc, (k_er - k_dc - k_dc), k_jb - k_dc - k_dc)

                End If

                ' Every cell, filled or empty, gets the grid-pen border.
                k_jp.DrawRectangle(k_jg, a_hp, k_jj, k_er, k_jb)

                If ShowMarker = True Then
                    If MarkerColumn = af_ar And MarkerRow = k_jd Then
                        ' The marker overlay appears only while the viewer window reports a drag
                        ' and the marker cell holds a valid item.
                        If ViewerState.ViewerWindowInstance.IsDragging And k_hi <= i_ha And f_gg_ic <= i_ha Then
                            k_ee = False
                            If Captions(f_gg_ic) <> "" Then
                                k_ee = True
                            End If

                            k_fa = New Font(ViewerState.LabelFont.Name, 17 * ViewerState.LabelScale / DisplayScale)

                            k_gn = Color.Snow
                            If k_ee = True Then k_gn = Color.Yellow

                            k_gw = New SolidBrush(Color.FromArgb(150, 255, 255, 255))
                            k_jp.FillRectangle(k_gw, a_hp + 1 + 1, k_jj + 1 + 1, k_er - 1 - 1 - 1 - 1 - 1, k_jb - 1 - 1 - 1 - 1 - 1)

                            k_lo = ViewerState.PictureEntries(f_gg_ic).ImageWidth
                            Dim k_lp As Integer = ViewerState.PictureEntries(f_gg_ic).ImageHeight

                            ' "Wait" is drawn only when the image's width and height reach
                            ' ViewerState.SelectedIndex and PreviousIndex respectively.
                            If k_lo >= ViewerState.SelectedIndex And k_lp >= ViewerState.PreviousIndex Then
                                DrawCenteredTextWithShadowGraphics("Wait", CInt(a_hp + k_er / 6 * 1), CInt(k_jj + k_jb / 6 * 2), 3, k_fa, Color.Black, k_gn, k_jp)
                            End If

                        End If

                    End If


                End If

                ' Frame for the current item: a thick yellow stroke with a thin red line on top,
                ' unless HideSelectionFrame is set.
                If f_gg_ic = CurrentIndex And k_hi <= i_ha Then
                    '枠を描く

                    If HideSelectionFrame = False Then

                        k_jp.DrawRectangle(New Pen(Color.Yellow, 5.0!), a_hp + 1 + 1, k_jj + 1 + 1, k_er - 1 - 1 - 1 - 1 - 1, k_jb - 1 - 1 - 1 - 1 - 1)
                        k_jp.DrawRectangle(New Pen(Color.Red), a_hp + 1 + 1, k_jj + 1 + 1, k_er - 1 - 1 - 1 - 1 - 1, k_jb - 1 - 1 - 1 - 1 - 1)
                    End If


                    ' The current item's cell is recorded here, and the SelectedLabel code after
                    ' the loop reads it. If the current item is not visible, the values from an
                    ' earlier paint remain.
                    HoverColumn = af_ar
                    HoverRow = k_jd
                    HoverOffset = BandOffset
                End If

                If af_ar = RowIndex And k_jd = PageIndex Then

                    If SuppressCursor = False Then

                        ' The cursor cell's resolved item becomes SelectedImageIndex during
                        ' painting. The frame colour shows IsFullScreen: lime/green when set,
                        ' red/pink otherwise.
                        SelectedImageIndex = f_gg_ic

                        If IsFullScreen = True Then
                            k_jp.DrawRectangle(New Pen(Color.Lime, 5.0!), a_hp + 1 + 1, k_jj + 1 + 1, k_er - 1 - 1 - 1 - 1 - 1, k_jb - 1 - 1 - 1 - 1 - 1)
                            k_jp.DrawRectangle(New Pen(Color.Green), a_hp + 1 + 1, k_jj + 1 + 1, k_er - 1 - 1 - 1 - 1 - 1, k_jb - 1 - 1 - 1 - 1 - 1)
                        Else
                            k_jp.DrawRectangle(New Pen(Color.Red, 5.0!), a_hp + 1 + 1, k_jj + 1 + 1, k_er - 1 - 1 - 1 - 1 - 1, k_jb - 1 - 1 - 1 - 1 - 1)
                            k_jp.DrawRectangle(New Pen(Color.Pink), a_hp + 1 + 1, k_jj + 1 + 1, k_er - 1 - 1 - 1 - 1 - 1, k_jb - 1 - 1 - 1 - 1 - 1)
                        End If

                    End If

                End If

            Next
        Next
        ' The info panel is drawn, and FlashStartTime reset, only when the cursor points at a real
        ' position and map mode is on.
        If SuppressCursor = False Then
            '読み取り座標 
            If (RowIndex + (PageIndex * 6) + BandOffset) <= i_ha Then

                If IsMapMode = True Then
                    IsActive = True
                    FlashStartTime = Now
                    DrawInfoPanel(e.Graphics)
                End If
            End If

        End If

        ' Receives the already-translated Graphics, so the notice box scrolls with the grid.
        DrawNoticeBox(k_jp)

        ' The usage guide appears only when every one of these flags permits it.
        If ViewerState.IsPreview Then
            If MainForm2._isDoubleClickEnabled = False Then
                '選択非選択共通
                If _isLocked = False Then
                    If ShowShadow = False Then '設定
                        If SuppressHint = False Then
                            If IsMenuVisible = False Then
                                '各種情報
                                '選択時スキップ
                                'ガイドの座標

                                '文字の色
                                k_fa = New Font(ViewerState.LabelFont.Name, 22 * ViewerState.LabelScale / DisplayScale)
                                k_gb = New Font(ViewerState.LabelFont.Name, 17 * ViewerState.LabelScale / DisplayScale)

                                k_gn = Color.Snow
                                ' Line spacing is one twelfth of the width. For example, a width
                                ' of 600 gives 50-pixel steps, text x = 150 and a first line at
                                ' one third of the height.
                                k_bn = CInt(SecondPictureBox.Width / 12)

                                k_bj = "画像変更　：　なぞり"
                                k_er = CInt(SecondPictureBox.Width / 4)
                                k_jj = CInt(SecondPictureBox.Height / 3)
                                DrawCenteredTextWithShadowGraphics(k_bj, k_er, k_jj, 8, k_fa, Color.Black, k_gn, k_jp)
                                k_jj = k_jj + k_bn
                                k_bj = "画像固定　：　クリック"
                                DrawCenteredTextWithShadowGraphics(k_bj, k_er, k_jj, 8, k_fa, Color.Black, k_gn, k_jp)
                                k_jj = k_jj + k_bn
                                k_bj = "固定解除　：　画面外　"
                                DrawCenteredTextWithShadowGraphics(k_bj, k_er, k_jj, 8, k_fa, Color.Black, k_gn, k_jp)

                                ' The smaller lines move left by k_bn × 2.6. With k_bn = 50 that
                                ' is 150 - 130 = 20, and they start two steps below the previous
                                ' line.
                                k_er = k_er - (k_bn * 2 * 1.3)
                                k_jj = k_jj + (k_bn * 2)
                                k_bj = "毎画像(移動/ｸﾘｯｸ)切り替え　：　移動ボタン"
                                DrawCenteredTextWithShadowGraphics(k_bj, k_er, k_jj, 8, k_gb, Color.Black, k_gn, k_jp)
                                k_jj = k_jj + k_bn
                                k_bj = "縦ﾎﾞﾀﾝ(移動/ｸﾘｯｸ)切り替え　：　即/押ボタン"
                                DrawCenteredTextWithShadowGraphics(k_bj, k_er, k_jj, 8, k_gb, Color.Black, k_gn, k_jp)
                            End If
                        End If
                    End If
                End If 'ガイド
            End If
        End If


        ' A clone of the label font is used only for measuring and is disposed after the text
        ' fits.
        k_lc = HintLabelOne.Font.Clone
        ' Rebuilds the grid position of the current item's cell from the Hover fields written in
        ' the loop.
        af_gy = HoverColumn + (HoverRow * 6) + HoverOffset
        If af_gy <= i_ha And CurrentIndex <= i_ha Then

            Dim k_lf As String
            Dim k_lg As String
            Dim k_lh As String
            Dim k_li As String

            k_lf = " 選択画像 " & af_gy + 1 & " "

            k_lg = System.IO.Path.GetFileNameWithoutExtension(FilePaths(CurrentIndex))
            k_lh = System.IO.Path.GetExtension(FilePaths(CurrentIndex))

            k_li = "  ( " & FolderNames(CurrentIndex) & " )  "
            k_lr = k_lf & k_li & k_lg & k_lh

            Dim k_ls As SizeF
            Dim k_lt As Integer

            ' The 2000-pixel layout width keeps the measure from wrapping at the label's width, so
            ' the true single-line width is compared.
            k_ls = k_jp.MeasureString(k_lr, k_lc, 2000)
            k_lt = HintLabelOne.Width - (HintLabelOne.Height * 3)
            ' Each pass drops two characters and appends "～", a net loss of one real character
            ' because the last one is the previous "～". For example, "abcdef" becomes "abcd～",
            ' then "abc～", "ab～", "a～" and finally "～", where it stops at length 1.
            Do While k_ls.Width > k_lt And Len(k_lg) >= 2
                k_lg = Mid(k_lg, 1, Len(k_lg) - 2) & "～"
                k_lr = k_lf & k_li & k_lg & k_lh
                k_ls = k_jp.MeasureString(k_lr, k_lc, 2000)
            Loop
            SelectedLabel = k_lr
        Else
            SelectedLabel = ""
        End If
        k_lc.Dispose()
        ' Forces HintLabelOne to repaint now rather than at a later message.
        HintLabelOne.Refresh()

        k_ld = HintLabelTwo.Font.Clone
        ' Cursor position from RowIndex/PageIndex. It is resolved through ResolveItemIndex without
        ' the _isLocked override used in the grid loop.
        k_lj = RowIndex + (PageIndex * 6) + BandOffset
        k_lk = ResolveItemIndex(k_lj, k_cs)
        If k_lj <= i_ha And k_lk <= i_ha Then

            Dim k_lu As String
            Dim k_lv As String
            Dim k_lw As String
            Dim k_lx As String

            k_lu = " カーソル " & k_lj + 1 & " "
            k_lv = System.IO.Path.GetFileNameWithoutExtension(FilePaths(k_lk))
            k_lw = System.IO.Path.GetExtension(FilePaths(k_lk))
            k_lx = "  ( " & FolderNames(k_lk) & " )  "
            k_lq = k_lu & k_lx & k_lv & k_lw

            ' The fitting width comes from HintLabelOne's size (width minus three heights), while
            ' the font is taken from HintLabelTwo.
            Dim k_ly As Integer = HintLabelOne.Width - (HintLabelOne.Height * 3)
            Dim k_lz As SizeF
            k_lz = k_jp.MeasureString(k_lq, k_ld)
            ' Same trimming as for SelectedLabel: one real character is removed per pass and "～"
            ' marks the cut.
            Do While k_lz.Width > k_ly And Len(k_lv) >= 2
                k_lv = Mid(k_lv, 1, Len(k_lv) - 2) & "～"
                k_lq = k_lu & k_lx & k_lv & k_lw
                k_lz = k_jp.MeasureString(k_lq, k_ld)
            Loop
            CursorLabel = k_lq
        Else
            CursorLabel = ""
        End If
        k_ld.Dispose()
        HintLabelTwo.Refresh()

    End Sub

    ''' <summary>
    ''' Draws, right-aligned in SecondPictureBox, a box describing the menu row under MenuY, with a
    ''' check mark on the option that matches current settings. Nothing is drawn unless
    ''' IsMenuVisible is set.
    ''' </summary>
    Private Sub DrawNoticeBox(ByRef e As System.Drawing.Graphics)


        If IsMenuVisible = True Then


            Dim af_gm As Integer = ThumbnailPictureBox.Width
            ' Snaps MenuY down to the top of its row. For example, width 80 and MenuY 130 give 80.
            Dim f_gg_iy As Integer = Int(MenuY / af_gm) * af_gm


            Dim af_hd As String = ""

            Dim f_hf As String

            Dim a_ax As String

            f_hf = " □"
            a_ax = " □"
            Dim k_iq As String = " □"
            Dim k_ir As String = " □"

            If MenuY <= af_gm * 1 Then '通し
                If ShowIndexNumbers Then
                    If IsFullScreen2 Then
                        f_hf = " ☑"
                    Else
                        k_ir = " ☑"
                    End If
                Else
                    If IsFullScreen2 Then
                        a_ax = " ☑"
                    Else
                        k_iq = " ☑"
                    End If
                End If

                af_hd = _
                "※　通し番号表示選択" & vbCrLf & vbCrLf _
                & f_hf & "　一覧番号表示＿　画像番号表示　" & vbCrLf _
                & a_ax & "　一覧番号非表示　画像番号表示　" & vbCrLf _
                & k_ir & "　一覧番号表示＿　画像番号非表示 ." & vbCrLf _
                & k_iq & "　一覧番号非表示　画像番号非表示" & vbCrLf

            ElseIf MenuY <= af_gm * 2 Then
                If ShowFileNames Then
                    If ViewerState.IsClickSound Then
                        f_hf = " ☑"
                    Else
                        k_ir = " ☑"
                    End If
                Else
                    If ViewerState.IsClickSound Then
                        a_ax = " ☑"
                    Else
                        k_iq = " ☑"
                    End If
                End If

                af_hd = _
                "※　ファイル名表示選択　　." & vbCrLf & vbCrLf _
                & f_hf & "　一覧表示＿　画像表示  " & vbCrLf _
                & a_ax & "　一覧非表示　画像表示" & vbCrLf _
                & k_ir & "　一覧表示＿　画像非表示" & vbCrLf _
                & k_iq & "　一覧非表示　画像非表示 ." & vbCrLf

            ElseIf MenuY <= af_gm * 3 Then
                If IsMapMode Then
                    If ConfirmExit Then
                        f_hf = " ☑"
                    Else
                        k_ir = " ☑"
                    End If
                Else
                    If ConfirmExit Then
                        a_ax = " ☑"
                    Else
                        k_iq = " ☑"
                    End If
                End If

                af_hd = _
                "※　　各種情報表示選択　　." & vbCrLf & vbCrLf _
                & f_hf & "　一覧表示＿　画像表示  " & vbCrLf _
                & a_ax & "　一覧非表示　画像表示" & vbCrLf _
                & k_ir & "　一覧表示＿　画像非表示" & vbCrLf _
                & k_iq & "　一覧非表示　画像非表示 ." & vbCrLf & vbCrLf _
                & "※　各画像ﾀﾞﾌﾞﾙｸﾘｯｸでも切り替え可" & vbCrLf

            ElseIf MenuY <= af_gm * 4 Then
                ' This value is overwritten a few lines down before use.
                af_hd = "　なぞり"
                If IsFullScreen Then
                    f_hf = " ☑"
                Else
                    a_ax = " ☑"
                End If
                af_hd = _
                "※　画像変更方法選択　　." & vbCrLf & vbCrLf _
                & f_hf & "　画像なぞりのみで変更 " & vbCrLf _
                & a_ax & "　画像クリックで変更　 "

            ElseIf MenuY <= af_gm * 5 Then

                ' No settings lock checks "transparent"; otherwise BorderWidth 0, 1 or 2 checks
                ' white, black or gray, which matches the colours the grid uses.
                If ViewerState.IsSettingsLocked = False Then
                    f_hf = " ☑"
                Else
                    Select Case ViewerState.BorderWidth
                        Case 0
                            a_ax = " ☑"
                        Case 1
                            k_ir = " ☑"
                        Case 2
                            k_iq = " ☑"
                    End Select
                End If

                af_hd = _
                "※　背景色選択　　." & vbCrLf & vbCrLf _
                & f_hf & "　背景色　透明" & vbCrLf _
                & a_ax & "　背景色　白色" & vbCrLf _
                & k_ir & "　背景色　黒色" & vbCrLf _
                & k_iq & "　背景色　灰色" & vbCrLf

            ElseIf MenuY <= af_gm * 6 Then '表示順番
                ' Tool index 0 and 4 both map to the file-name order line.
                Select Case ViewerState.SelectedToolIndex
                    Case 0, 4
                        f_hf = " ☑"
                    Case 3
                        a_ax = " ☑"
                    Case 2
                        k_ir = " ☑"
                    Case 1
                        k_iq = " ☑"
                End Select
                af_hd = _
                "※　画像表示順番選択　." & vbCrLf & vbCrLf _
                & f_hf & "　ファイル名順　　" & vbCrLf _
                & a_ax & "　大きさ順　　" & vbCrLf _
                & k_ir & "　作成日時順　　" & vbCrLf _
                & k_iq & "　更新日時順　　" & vbCrLf

            ElseIf MenuY <= af_gm * 7 Then '重ね順
                If StackFront = True Then
                    f_hf = " ☑"
                Else
                    a_ax = " ☑"
                End If
                af_hd = _
                "※　36陣重ね合わせ　　" & vbCrLf & vbCrLf _
                & f_hf & "　最前面に表示." & vbCrLf _
                & a_ax & "　最背面に表示　 "

            ElseIf MenuY <= af_gm * 8 Then '方法
                If ButtonStrokeMode = True Then
                    f_hf = " ☑"
                Else
                    a_ax = " ☑"
                End If
                af_hd = _
                "※　ボタン変更方法選択　　" & vbCrLf & vbCrLf _
                & f_hf & "　ボタンなぞりのみで変更." & vbCrLf _
                & a_ax & "　ボタンクリックで変更　 "

            End If

            ' Rows below the third band show one box only. The first three may get a second box
            ' from ShowOverlayMenu.
            Dim f_ha As Boolean = False
            If MenuY > af_gm * 3 Then
                f_ha = True
            End If
            Dim afh As Font
            Dim af_gh As SizeF
fss:
            ' Re-entered through GoTo fss for the second box. The font is rebuilt and the text
            ' re-measured each pass.
            afh = New Font(ViewerState.LabelFont.Name, 12 * ViewerState.LabelScale / DisplayScale, FontStyle.Bold)
            af_gh = e.MeasureString(af_hd, afh)
            Dim f_gv As Integer
            ' Right-aligns the box against the picture box's right edge.
            f_gv = CInt(SecondPictureBox.Width - af_gh.Width)

            Dim f_it As Integer
            ' Converts the row top from ThumbnailPictureBox placement to SecondPictureBox
            ' coordinates by using the difference between the two controls' Top values.
            f_it = (f_gg_iy - SecondPictureBox.Top) + ThumbnailPictureBox.Top
            e.FillRectangle(Brushes.Black, CSng(f_gv - 2.0), CSng(f_it - 2.0), af_gh.Width + 2, af_gh.Height + 4.0!)
            e.DrawRectangle(Pens.Snow, CSng(f_gv - 2.0), CSng(f_it - 2.0), af_gh.Width + 2, af_gh.Height + 4.0!)

            e.DrawString(af_hd, afh, Brushes.Snow, f_gv, f_it)

            ' Ends after the single box for lower bands, and after the second pass, because f_ha
            ' is set to True before the jump.
            If f_ha = True Then Exit Sub


            ' Adds the button-method box at the seventh row's position, then repeats the drawing
            ' code. Setting f_ha first guarantees the method ends after that second pass.
            If ShowOverlayMenu = True Then
                f_hf = " □"
                a_ax = " □"
                If ButtonStrokeMode Then
                    f_hf = " ☑"
                Else
                    a_ax = " ☑"
                End If
                af_hd = _
                "※　ボタン変更方法選択　　" & vbCrLf & vbCrLf _
                & f_hf & "　ボタンなぞりのみで変更." & vbCrLf _
                & a_ax & "　ボタンクリックで変更　 "
                f_ha = True
                f_gg_iy = af_gm * 7
                GoTo fss
            End If

        End If

    End Sub

    ''' <summary>
    ''' Mouse-wheel handler for the form that moves the visible band by one row of 6 per notch
    ''' event.
    ''' </summary>
    Private Sub HandleMouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseWheel

        Dim k_hi As Integer = BandOffset
        ' Wheel delta is negated, so wheel-down (negative delta) advances the offset and wheel-up
        ' moves it back.
        Dim f_io As Single = 0 - e.Delta

        '移動量

        If f_io > 0 Then
            k_hi = k_hi + 6
            ' Caps the offset at last index minus 24. For example, 40 files give 39 - 24 = 15, so
            ' going from 12 lands on 15 rather than 18. Fewer than 25 files would make the cap
            ' negative, and the next line raises it to 0.
            If k_hi >= (FilePaths.Length - 1) - 24 Then k_hi = (FilePaths.Length - 1) - 24
            If k_hi < 0 Then k_hi = 0
        ElseIf f_io < 0 Then
            k_hi = k_hi - 6
            If k_hi <= 0 Then k_hi = 0
        End If
        Try

            ' Only the row number, rounded down, is stored (15 gives 2). BandOffset itself is not
            ' assigned in this method.
            DisplaySettings._scrollValue = Int(k_hi / 6)

            ShowCurrentTile()

            ' Both picture boxes repaint immediately. Any exception from the update or repaint is
            ' swallowed.
            SecondPictureBox.Refresh()
            PreviewPictureBox.Refresh()
        Catch ex As Exception
            Dim k_in As Integer = 0
        End Try

    End Sub

End Class
