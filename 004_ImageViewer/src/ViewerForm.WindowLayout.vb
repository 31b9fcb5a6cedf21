' Computes the viewer's window geometry and saves a composite strip of its button icons.
' ApplyLayout reads the shared ViewerState, resizes and recentres the main window (PanX/PanY as
' size, ZoomX/ZoomY as position), and then derives several fitted rectangles: a full-area fit with
' a margin, a viewport letterboxed to the layout, a screen-level fit, two half-screen fits and a
' 2×2 grid of cells. The caller string selects the branches, so the same routine serves several
' call sites, and some of them restore the values captured on entry. SaveButtonImage draws every
' icon into one PNG at the path held in ViewerState.LayoutText, retrying the write before shutting
' the application down.
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.IO

Partial Public Class ViewerForm
    Inherits Form

#Region "範囲選択"
    ''' <summary>
    ''' Several late steps undo earlier ones, so the order of the blocks matters. The size is
    ''' rescaled, then fitted or clamped, then given a minimum and recentred, and the restore checks
    ''' can then put every saved value back. The derived rectangles below read only the image size,
    ''' the display sizes and the undo/redo offsets, so the restores do not affect them.
    ''' </summary>
    Public Sub ApplyLayout(ByVal caller As String)
        Dim tolerance, layoutAspect, aspectMax, aspectMin As Single
        Dim oldWidth, oldHeight, prevCenterX, prevCenterY, centerX, centerY As Integer
        Dim savedZoomX, savedZoomY, savedPanX, savedPanY As Single
        Dim fitted, isInitial As Boolean
        Dim screenRatio As Single
        Dim imageDiagonal, currentDiagonal As Integer
        Dim edgeMargin As Integer

        ' Pixel slack used for the aspect-ratio band below and for the unconditional layout test
        ' further down.
        tolerance = 5

        ' The layout aspect is matched against a band made by widening SelectedIndex by ±tolerance
        ' over PreviousIndex. With 1920×1080 the band is 1915/1080 ≈ 1.7731 to 1925/1080 ≈ 1.7824,
        ' so a 1920×1080 layout (1.7778) falls inside it.
        layoutAspect = ViewerState.LayoutColumns / ViewerState.LayoutRows
        aspectMax = (ViewerState.SelectedIndex + tolerance) / ViewerState.PreviousIndex
        aspectMin = (ViewerState.SelectedIndex - tolerance) / ViewerState.PreviousIndex
        ' The window size before any change, kept so the near-full-size check further down can
        ' compare it with SelectedIndex×PreviousIndex.
        oldWidth = CInt(ViewerState.PanX)
        oldHeight = CInt(ViewerState.PanY)
        screenRatio = 0.875F

        ' A Static local keeps its value between calls on the same form instance. The restore
        ' block further down therefore fires on the first call only, and the layout computed on
        ' that call is replaced by the values saved on entry.
        Static _restorePending As Boolean = True

        ' Snapshot of position and size, used by every restore branch further down to discard this
        ' call's changes.
        savedZoomX = ViewerState.ZoomX
        savedZoomY = ViewerState.ZoomY
        savedPanX = ViewerState.PanX
        savedPanY = ViewerState.PanY
        ' Current window centre. CInt rounds halves to even, so a centre at 100.5 becomes 100. It
        ' is kept in prevCenterX/Y for the "LocationSetから" path.
        centerX = CInt(ViewerState.ZoomX + ViewerState.PanX / 2)
        centerY = CInt(ViewerState.ZoomY + ViewerState.PanY / 2)
        prevCenterX = centerX
        prevCenterY = centerY

        ' The recentring step after the size is settled centres on SortKey/SortDirection, not on
        ' the old centre.
        centerX = ViewerState.SortKey
        centerY = ViewerState.SortDirection

        ' Keeps the window diagonal and adopts the image's aspect. For example, an 800×600 window
        ' (diagonal 1000) showing a 1600×900 image (diagonal CInt(1835.76) = 1836) becomes about
        ' 871.5×490.2.
        currentDiagonal = CInt(Math.Sqrt(ViewerState.PanX ^ 2 + ViewerState.PanY ^ 2))
        imageDiagonal = CInt(Math.Sqrt(ViewerState.ImageHover.Width ^ 2 + ViewerState.ImageHover.Height ^ 2))
        ViewerState.PanX = ViewerState.ImageHover.Width / imageDiagonal * currentDiagonal
        ViewerState.PanY = ViewerState.ImageHover.Height / imageDiagonal * currentDiagonal

        isInitial = False
        ' On the "_初期CG作成" call the window starts at the image's own size. When either layout
        ' dimension is 96 or less, the smaller layout side is set to BlinkRate and the other side
        ' keeps the layout ratio. For example, Columns 64, Rows 128 and BlinkRate 200 give
        ' 200×400.
        If caller = "_初期CG作成" Then
            isInitial = True
            ViewerState.PanX = ViewerState.ImageHover.Width
            ViewerState.PanY = ViewerState.ImageHover.Height
            If ViewerState.LayoutColumns <= 96 Or ViewerState.LayoutRows <= 96 Then
                ' LayoutColumns / LayoutColumns is 1, so PanX becomes exactly BlinkRate here, and
                ' PanY becomes exactly BlinkRate in the Else branch.
                If ViewerState.LayoutColumns <= ViewerState.LayoutRows Then
                    ViewerState.PanX = ViewerState.LayoutColumns / ViewerState.LayoutColumns * ViewerState.BlinkRate
                    ViewerState.PanY = ViewerState.LayoutRows / ViewerState.LayoutColumns * ViewerState.BlinkRate
                Else
                    ViewerState.PanX = ViewerState.LayoutColumns / ViewerState.LayoutRows * ViewerState.BlinkRate
                    ViewerState.PanY = ViewerState.LayoutRows / ViewerState.LayoutRows * ViewerState.BlinkRate
                End If
            End If
        End If

        fitted = False
        Dim mustFit As Boolean = False

        ' Fitting is required when not overwriting but editable, or when overwriting with delete
        ' confirmation. The third test turns it off again for the initial call when not
        ' overwriting, so that call uses the screenRatio clamp instead.
        If ViewerState.IsExportOverwrite = False And ViewerState.IsEditable = True Then
            mustFit = True
        End If

        If ViewerState.IsExportOverwrite = True And ViewerState.IsConfirmDelete = True Then
            mustFit = True
        End If

        If ViewerState.IsExportOverwrite = False And caller = "_初期CG作成" And isInitial = True Then
            mustFit = False
        End If

        If mustFit = True Then
            ' The window snaps to exactly SelectedIndex×PreviousIndex at origin 0,0 only if the
            ' layout aspect lies in the band and the pre-call size was already within 5 px of that
            ' size on both axes. Setting fitted skips the clamps, the minimum-size step and the
            ' recentring.
            If layoutAspect >= aspectMin And layoutAspect <= aspectMax Then
                If Math.Abs(oldWidth - ViewerState.SelectedIndex) <= 5 And Math.Abs(oldHeight - ViewerState.PreviousIndex) <= 5 Then
                    ViewerState.PanY = ViewerState.PreviousIndex
                    ViewerState.PanX = ViewerState.SelectedIndex
                    ViewerState.ZoomY = 0
                    ViewerState.ZoomX = 0
                    fitted = True
                End If
            End If

            If fitted = False Then
                ' The size is clamped to the display less a 24 px margin, first by height and then
                ' by width, rescaling the other side each time to keep the image aspect. With
                ' ReplaceCount 1080 the height limit is 1056.
                edgeMargin = 24
                If ViewerState.PanY > ViewerState.ReplaceCount / 4 * 4 - edgeMargin Then
                    ViewerState.PanY = ViewerState.ReplaceCount / 4 * 4 - edgeMargin
                    ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.PanY
                End If

                ' The width check runs after the height check, so a window too large on both axes
                ' ends up limited by whichever side binds last, and the aspect is still preserved.
                If ViewerState.PanX > ViewerState.SearchEnd / 4 * 4 - edgeMargin Then
                    ViewerState.PanX = ViewerState.SearchEnd / 4 * 4 - edgeMargin
                    ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.PanX
                End If
            End If
        Else
            ' Without forced fitting, the window may occupy at most 87.5% of each display side.
            ' For example, 1080 × 0.875 = 945 px of height, and the width is then rescaled from
            ' the image ratio.
            If ViewerState.PanY > ViewerState.ReplaceCount * screenRatio Then
                ViewerState.PanY = ViewerState.ReplaceCount * screenRatio
                ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.PanY
            End If

            If ViewerState.PanX > ViewerState.SearchEnd * screenRatio Then
                ViewerState.PanX = ViewerState.SearchEnd * screenRatio
                ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.PanX
            End If
        End If

        If fitted = False Then
            ' The size is raised to a minimum. If either side is at or below BlinkRate, one side
            ' is set to BlinkRate and the other follows the image aspect. With small layouts the
            ' layout's shape picks the side. Otherwise the currently smaller side is chosen: for a
            ' 400×300 image at 100×75 with BlinkRate 120, PanX > PanY, so the height becomes 120
            ' and the width 160.
            If ViewerState.PanX <= ViewerState.BlinkRate Or ViewerState.PanY <= ViewerState.BlinkRate Then
                If ViewerState.LayoutColumns <= 96 Or ViewerState.LayoutRows <= 96 Then
                    If ViewerState.LayoutColumns <= ViewerState.LayoutRows Then
                        ViewerState.PanX = ViewerState.ImageHover.Width * ViewerState.BlinkRate / ViewerState.ImageHover.Width
                        ViewerState.PanY = ViewerState.ImageHover.Height * ViewerState.BlinkRate / ViewerState.ImageHover.Width
                    Else
                        ViewerState.PanX = ViewerState.ImageHover.Width * ViewerState.BlinkRate / ViewerState.ImageHover.Height
                        ViewerState.PanY = ViewerState.ImageHover.Height * ViewerState.BlinkRate / ViewerState.ImageHover.Height
                    End If
                Else
                    If ViewerState.PanX <= ViewerState.PanY Then
                        ViewerState.PanX = ViewerState.ImageHover.Width * ViewerState.BlinkRate / ViewerState.ImageHover.Width
                        ViewerState.PanY = ViewerState.ImageHover.Height * ViewerState.BlinkRate / ViewerState.ImageHover.Width
                    Else
                        ViewerState.PanX = ViewerState.ImageHover.Width * ViewerState.BlinkRate / ViewerState.ImageHover.Height
                        ViewerState.PanY = ViewerState.ImageHover.Height * ViewerState.BlinkRate / ViewerState.ImageHover.Height
                    End If

                End If

            End If

            ' Centres the resized window on SortKey/SortDirection by offsetting half the new size.
            ViewerState.ZoomX = centerX - ViewerState.PanX / 2
            ViewerState.ZoomY = centerY - ViewerState.PanY / 2
        End If

        ' The "LocationSetから" path centres on the window's pre-call centre instead, unless the
        ' window was fitted to origin 0,0.
        If caller = "LocationSetから" And fitted = False Then
            ViewerState.ZoomX = prevCenterX - ViewerState.PanX / 2
            ViewerState.ZoomY = prevCenterY - ViewerState.PanY / 2
        Else

            ' For "BoundSetから" the whole block is skipped, so no unfreeze happens and none of the
            ' restore branches can fire.
            If caller = "BoundSetから" Then
            Else
                ' "_円から" always unfreezes the thumbnail. "Layerから" unfreezes it only when the
                ' window was not snapped to full size.
                If caller = "_円から" Then
                    ViewerState.ThumbnailInstance.Unfreeze()
                End If


                If fitted = False Then
                    If caller = "Layerから" Then
                        ViewerState.ThumbnailInstance.Unfreeze()
                    End If
                End If

                ' Each of the following conditions independently puts back the position and size
                ' captured on entry: the "マルチから" caller, the first call, a frozen viewer window or
                ' ResetLayout, and a wrapped cursor. Any one of them cancels everything computed
                ' above.
                If caller = "マルチから" Then
                    ViewerState.PanX = savedPanX
                    ViewerState.PanY = savedPanY
                    ViewerState.ZoomX = savedZoomX
                    ViewerState.ZoomY = savedZoomY
                End If

                If _restorePending Then
                    _restorePending = False
                    ViewerState.PanX = savedPanX
                    ViewerState.PanY = savedPanY
                    ViewerState.ZoomX = savedZoomX
                    ViewerState.ZoomY = savedZoomY
                End If

                If ViewerState.ViewerWindowInstance.IsFrozen = True Or ResetLayout = True Then
                    ViewerState.PanX = savedPanX
                    ViewerState.PanY = savedPanY
                    ViewerState.ZoomX = savedZoomX
                    ViewerState.ZoomY = savedZoomY
                End If

                If ViewerState.IsCursorWrapped = True Then
                    ViewerState.PanX = savedPanX
                    ViewerState.PanY = savedPanY
                    ViewerState.ZoomX = savedZoomX
                    ViewerState.ZoomY = savedZoomY

                End If

            End If

        End If


        ' The image is fitted into the SelectedIndex×PreviousIndex area less 24 px. When not
        ' windowed the width is tried first and the result is clamped by height; the windowed
        ' branch tries the height first. MouseX/MouseY centre the result on the free axis. For
        ' example, 1920×1080 with a 1600×900 image gives 1896×1066, which is clamped to 1877×1056,
        ' with MouseX = 9.5 + UndoDepth before CInt rounding.
        If ViewerState.IsWindowed = False Then
            ViewerState.DragStartX = ViewerState.SelectedIndex - 16 - 8
            ViewerState.DragStartY = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.DragStartX)

            If ViewerState.DragStartY >= ViewerState.PreviousIndex - 16 - 8 Then
                ViewerState.DragStartY = ViewerState.PreviousIndex - 16 - 8
                ViewerState.DragStartX = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.DragStartY)

                ' On the bound axis the offset is a fixed 12 px plus the redo/undo depth. On the
                ' other axis it is half the leftover space after 24 px of margin.
                ViewerState.MouseY = 12 + ViewerState.RedoDepth
                ViewerState.MouseX = CInt((ViewerState.SelectedIndex - ViewerState.DragStartX - (12 * 2)) / 2 + ViewerState.UndoDepth)
            Else
                ViewerState.MouseX = 12 + ViewerState.UndoDepth
                ViewerState.MouseY = CInt((ViewerState.PreviousIndex - ViewerState.DragStartY - (12 * 2)) / 2 + ViewerState.RedoDepth)
            End If

        Else
            ViewerState.DragStartY = ViewerState.PreviousIndex - 16 - 8
            ViewerState.DragStartX = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.DragStartY)

            If ViewerState.DragStartX >= ViewerState.SelectedIndex - 16 - 8 Then
                ViewerState.DragStartX = ViewerState.SelectedIndex - 16 - 8
                ViewerState.DragStartY = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.DragStartX)

                ViewerState.MouseX = 12 + ViewerState.UndoDepth
                ViewerState.MouseY = CInt((ViewerState.PreviousIndex - ViewerState.DragStartY - (12 * 2)) / 2 + ViewerState.RedoDepth)
            Else
                ViewerState.MouseY = 12 + ViewerState.RedoDepth
                ViewerState.MouseX = CInt((ViewerState.SelectedIndex - ViewerState.DragStartX - (12 * 2)) / 2 + ViewerState.UndoDepth)
            End If

        End If

        ' The final Or term is always true, so this block runs on every call whatever the layout
        ' sizes are.
        If ViewerState.LayoutColumns >= ViewerState.SelectedIndex - tolerance And ViewerState.LayoutRows >= ViewerState.PreviousIndex - tolerance Or 1 = 1 Then

            If ViewerState.IsWindowed = False Then
                ViewerState.ViewportX = ViewerState.SelectedIndex
                ViewerState.ViewportY = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.ViewportX)

                ' Letterboxes LayoutColumns×LayoutRows inside SelectedIndex×PreviousIndex. If the
                ' aspects match within the band, the viewport fills the area at 0,0. Otherwise the
                ' tighter ratio decides: a 1600×1200 layout in 1920×1080 compares 0.833 with
                ' 1.111, so the height binds, giving 1440×1080 with SelectEndX = 240.
                If layoutAspect >= aspectMin And layoutAspect <= aspectMax Then
                    ViewerState.ViewportY = ViewerState.PreviousIndex
                    ViewerState.ViewportX = ViewerState.SelectedIndex
                    ViewerState.SelectEndY = 0
                    ViewerState.SelectEndX = 0

                ElseIf (ViewerState.LayoutColumns / ViewerState.SelectedIndex <= ViewerState.LayoutRows / ViewerState.PreviousIndex) Then
                    ViewerState.ViewportY = ViewerState.PreviousIndex
                    ViewerState.ViewportX = CInt(ViewerState.LayoutColumns / ViewerState.LayoutRows * ViewerState.ViewportY)

                    ViewerState.SelectEndY = 0
                    ViewerState.SelectEndX = CInt((ViewerState.SelectedIndex - ViewerState.ViewportX) / 2)

                Else
                    ViewerState.ViewportX = ViewerState.SelectedIndex
                    ViewerState.ViewportY = CInt(ViewerState.LayoutRows / ViewerState.LayoutColumns * ViewerState.ViewportX)

                    ViewerState.SelectEndX = 0
                    ViewerState.SelectEndY = CInt((ViewerState.PreviousIndex - ViewerState.ViewportY) / 2)

                End If
            Else
                ViewerState.ViewportY = ViewerState.PreviousIndex
                ViewerState.ViewportX = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.ViewportY)

                ' The windowed branch tests the two ratios with exact floating-point equality, not
                ' the tolerance band, so only an exact match fills the whole area.
                If ViewerState.LayoutRows / ViewerState.PreviousIndex = ViewerState.LayoutColumns / ViewerState.SelectedIndex Then
                    ViewerState.ViewportX = ViewerState.SelectedIndex
                    ViewerState.ViewportY = ViewerState.PreviousIndex
                    ViewerState.SelectEndX = 0
                    ViewerState.SelectEndY = 0
                ElseIf (ViewerState.LayoutRows / ViewerState.PreviousIndex <= ViewerState.LayoutColumns / ViewerState.SelectedIndex) Then
                    ViewerState.ViewportX = ViewerState.SelectedIndex

                    ViewerState.ViewportY = CInt(ViewerState.LayoutRows / ViewerState.LayoutColumns * ViewerState.ViewportX)

                    ViewerState.SelectEndX = 0
                    ViewerState.SelectEndY = CInt((ViewerState.PreviousIndex - ViewerState.ViewportY) / 2)
                Else
                    ViewerState.ViewportY = ViewerState.PreviousIndex

                    ViewerState.ViewportX = CInt(ViewerState.LayoutColumns / ViewerState.LayoutRows * ViewerState.ViewportY)

                    ViewerState.SelectEndY = 0
                    ViewerState.SelectEndX = CInt((ViewerState.SelectedIndex - ViewerState.ViewportX) / 2)
                End If
            End If
        End If

        ' Only the "_円から" caller calls UpdateScreenLayout, after the viewport values are set and
        ' before the screen-sized values below are computed.
        If caller = "_円から" Then
            UpdateScreenLayout()
        End If


        ' The values below use the display size (SearchEnd×ReplaceCount) for the screen-level fits
        ' and SelectedIndex×PreviousIndex for the full-area fit.
        Dim screenWidth, screenHeight, fullWidth, fullHeight As Integer

        screenWidth = ViewerState.SearchEnd
        screenHeight = ViewerState.ReplaceCount


        ' This is the same two-step fit as DragStart, but against the display with 24 px removed.
        ' The centring offsets subtract no margin (0 * 2), so the leftover is split evenly.
        If ViewerState.IsWindowed = False Then
            ViewerState.DragEndX = screenWidth - 16 - 8
            ViewerState.DragEndY = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.DragEndX)

            If ViewerState.DragEndY >= screenHeight - 16 - 8 Then
                ViewerState.DragEndY = screenHeight - 16 - 8
                ViewerState.DragEndX = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.DragEndY)

                ViewerState.SelectStartY = ViewerState.RedoDepth + 12
                ViewerState.SelectStartX = CInt((screenWidth - ViewerState.DragEndX - (0 * 2)) / 2 + ViewerState.UndoDepth)
            Else
                ViewerState.SelectStartX = ViewerState.UndoDepth + 12
                ViewerState.SelectStartY = CInt((screenHeight - ViewerState.DragEndY - (0 * 2)) / 2 + ViewerState.RedoDepth)
            End If

        Else
            ViewerState.DragEndY = screenHeight - 16 - 8
            ViewerState.DragEndX = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.DragEndY)

            If ViewerState.DragEndX >= screenWidth - 16 - 8 Then
                ViewerState.DragEndX = screenWidth - 16 - 8
                ViewerState.DragEndY = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.DragEndX)

                ViewerState.SelectStartX = 12 + ViewerState.UndoDepth
                ViewerState.SelectStartY = CInt((screenHeight - ViewerState.DragEndY - 0 * 2) / 2 + ViewerState.RedoDepth)
            Else
                ViewerState.SelectStartY = 12 + ViewerState.RedoDepth
                ViewerState.SelectStartX = CInt((screenWidth - ViewerState.DragEndX - (0 * 2)) / 2 + ViewerState.UndoDepth)
            End If

        End If

        ' Fits the image into the full SelectedIndex×PreviousIndex area with no margin. The
        ' padding is 0 plus the depth on the bound axis and half the leftover on the other axis.
        fullWidth = ViewerState.SelectedIndex
        fullHeight = ViewerState.PreviousIndex

        ViewerState.MarginLeft = fullWidth
        ViewerState.MarginTop = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.MarginLeft)

        If ViewerState.MarginTop >= fullHeight Then
            ViewerState.MarginTop = fullHeight
            ViewerState.MarginLeft = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.MarginTop)

            ViewerState.PaddingBottom = 0 + ViewerState.RedoDepth
            ViewerState.PaddingRight = CInt((fullWidth - ViewerState.MarginLeft) / 2 + ViewerState.UndoDepth)
        Else
            ViewerState.PaddingRight = 0 + ViewerState.UndoDepth
            ViewerState.PaddingBottom = CInt((fullHeight - ViewerState.MarginTop) / 2 + ViewerState.RedoDepth)
        End If


        ' Fits the image into one half of the display: the left half when not windowed, the top
        ' half when windowed. MaxSize and DefaultSize record the bounding box used for that half.
        If ViewerState.IsWindowed = False Then
            ViewerState.PaddingLeft = screenWidth / 2 - 16 - 8
            ViewerState.PaddingTop = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.PaddingLeft)

            ViewerState.MaxSize = screenWidth / 2 - 16 - 8
            ViewerState.DefaultSize = screenHeight - 16 - 8

            If ViewerState.PaddingTop >= screenHeight - 16 - 8 Then
                ViewerState.PaddingTop = screenHeight - 16 - 8
                ViewerState.PaddingLeft = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.PaddingTop)


                ViewerState.ClipHeight = 12 + ViewerState.RedoDepth
                ' This value is not wrapped in CInt, so the conversion to the property's type
                ' governs how it rounds.
                ViewerState.ClipWidth = (screenWidth / 2 - ViewerState.PaddingLeft - 0) / 2 + ViewerState.UndoDepth
            Else
                ViewerState.ClipWidth = 12 + ViewerState.UndoDepth
                ViewerState.ClipHeight = CInt((screenHeight - ViewerState.PaddingTop - 0) / 2 + ViewerState.RedoDepth)
            End If
        Else
            ViewerState.PaddingTop = screenHeight / 2 - 16 - 8
            ViewerState.PaddingLeft = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.PaddingTop)

            ViewerState.DefaultSize = screenHeight / 2 - 16 - 8
            ViewerState.MaxSize = screenWidth - 16 - 8

            If ViewerState.PaddingLeft >= screenWidth - 16 - 8 Then
                ViewerState.PaddingLeft = screenWidth - 16 - 8
                ViewerState.PaddingTop = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.PaddingLeft)


                ViewerState.ClipWidth = 12 + ViewerState.UndoDepth
                ViewerState.ClipHeight = (screenHeight / 2 - ViewerState.PaddingTop - 0) / 2 + ViewerState.RedoDepth
            Else
                ViewerState.ClipHeight = 12 + ViewerState.RedoDepth
                ' The assignment on the next line replaces this value, so ClipWidth ends up using
                ' a zero margin.
                ViewerState.ClipWidth = CInt((screenWidth - ViewerState.PaddingLeft - (12 * 2)) / 2 + ViewerState.UndoDepth)
                ViewerState.ClipWidth = CInt((screenWidth - ViewerState.PaddingLeft - 0) / 2 + ViewerState.UndoDepth)

            End If

        End If

        ' The half-display fit is the same as in the Padding block, but the viewport offsets add
        ' screenWidth/2 (or screenHeight/2 when windowed). This places the rectangle in the other
        ' half from the Padding one.
        If ViewerState.IsWindowed = False Then
            ViewerState.ClipX = screenWidth / 2 - 16 - 8
            ViewerState.ClipY = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.ClipX)


            If ViewerState.ClipY >= screenHeight - 16 - 8 Then
                ViewerState.ClipY = screenHeight - 16 - 8
                ViewerState.ClipX = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.ClipY)


                ViewerState.ViewportHeight = 12 + ViewerState.RedoDepth
                ViewerState.ViewportWidth = CInt((screenWidth / 2 - ViewerState.ClipX - 0) / 2 + screenWidth / 2 + ViewerState.UndoDepth)

            Else
                ViewerState.ViewportWidth = 12 + screenWidth / 2 + ViewerState.UndoDepth
                ViewerState.ViewportHeight = CInt((screenHeight - ViewerState.ClipY - 0) / 2 + ViewerState.RedoDepth)
            End If

        Else
            ViewerState.ClipY = screenHeight / 2 - 16 - 8
            ViewerState.ClipX = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.ClipY)

            If ViewerState.ClipX >= screenWidth - 16 - 8 Then
                ViewerState.ClipX = screenWidth - 16 - 8
                ViewerState.ClipY = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.ClipX)


                ViewerState.ViewportWidth = 12 + ViewerState.UndoDepth
                ViewerState.ViewportHeight = CInt((screenHeight / 2 - ViewerState.ClipY - 0) / 2 + screenHeight / 2 + ViewerState.RedoDepth)


            Else
                ViewerState.ViewportHeight = 12 + screenHeight / 2 + ViewerState.RedoDepth
                ViewerState.ViewportWidth = CInt((screenWidth - ViewerState.ClipX - 0) / 2 + ViewerState.UndoDepth)
            End If

        End If


        ' Builds a 2×2 grid of cells, each the image fitted into a half-width, half-height quarter
        ' less 24 px. Slot 2 is top-left, 3 bottom-left, 0 top-right and 1 bottom-right. The four
        ' arrays are indexed 0 to 3, so each needs at least four elements.
        Dim j As Integer
        Dim cellWidth, cellHeight, cellX, cellY As Integer

        j = 2


        cellWidth = screenWidth / 2 - 16 - 8
        cellHeight = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * cellWidth)

        ' The cell is width-first. If its height would exceed half the screen less 24, the height
        ' binds and the cell is centred horizontally in the quarter; otherwise it sits 12 px plus
        ' depth from the quarter's left edge and is centred vertically.
        If cellHeight > screenHeight / 2 - 24 Then

            cellHeight = screenHeight / 2 - 16 - 8


            cellWidth = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * cellHeight)

            cellX = CInt((screenWidth / 2 - cellWidth) / 2 + ViewerState.UndoDepth)
            cellY = 12 + ViewerState.RedoDepth
        Else
            cellX = 12 + ViewerState.UndoDepth
            cellY = CInt((screenHeight / 2 - cellHeight - (0)) / 2 + ViewerState.RedoDepth)

        End If


        ' The four results are stored by slot: RecentIndices holds widths, HistoryCounts heights,
        ' ZoomLevels X positions and ZoomSteps Y positions.
        ViewerState.RecentIndices(j) = cellWidth
        ViewerState.HistoryCounts(j) = cellHeight
        ViewerState.ZoomLevels(j) = cellX
        ViewerState.ZoomSteps(j) = cellY


        j = 3
        cellWidth = screenWidth / 2 - 16 - 8
        cellHeight = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * cellWidth)

        If cellHeight > screenHeight / 2 - 24 Then

            cellHeight = screenHeight / 2 - 16 - 8


            cellWidth = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * cellHeight)

            cellX = CInt((screenWidth / 2 - cellWidth) / 2 + ViewerState.UndoDepth)
            ' The bottom row adds half the screen height to Y. The right column (slots 0 and 1)
            ' adds half the screen width to X instead.
            cellY = 12 + ViewerState.RedoDepth + (screenHeight / 2)
        Else
            cellX = 12 + ViewerState.UndoDepth
            cellY = CInt((screenHeight / 2 - cellHeight - (0)) / 2 + ViewerState.RedoDepth + (screenHeight / 2))

        End If


        ViewerState.RecentIndices(j) = cellWidth
        ViewerState.HistoryCounts(j) = cellHeight
        ViewerState.ZoomLevels(j) = cellX
        ViewerState.ZoomSteps(j) = cellY


        j = 0
        cellWidth = screenWidth / 2 - 16 - 8

        cellHeight = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * cellWidth)

        If cellHeight > screenHeight / 2 - 24 Then

            cellHeight = screenHeight / 2 - 16 - 8

            cellWidth = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * cellHeight)

            cellX = CInt((screenWidth / 2 - cellWidth) / 2 + ViewerState.UndoDepth + (screenWidth / 2))
            ' The * 0 term makes this offset 0, keeping slot 0 in the top row.
            cellY = 12 + ViewerState.RedoDepth + (screenHeight / 2 * 0)
        Else
            cellX = 12 + ViewerState.UndoDepth + (screenWidth / 2)
            cellY = CInt((screenHeight / 2 - cellHeight - (0)) / 2 + ViewerState.RedoDepth + (screenHeight / 2 * 0))

        End If


        ViewerState.RecentIndices(j) = cellWidth
        ViewerState.HistoryCounts(j) = cellHeight
        ViewerState.ZoomLevels(j) = cellX
        ViewerState.ZoomSteps(j) = cellY


        j = 1
        cellWidth = screenWidth / 2 - 16 - 8
        cellHeight = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * cellWidth)


        If cellHeight > screenHeight / 2 - 24 Then

            cellHeight = screenHeight / 2 - 16 - 8

            cellWidth = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * cellHeight)

            cellX = CInt((screenWidth / 2 - cellWidth) / 2 + ViewerState.UndoDepth + (screenWidth / 2))
            cellY = 12 + ViewerState.RedoDepth + (screenHeight / 2)
        Else
            cellX = 12 + ViewerState.UndoDepth + (screenWidth / 2)
            cellY = CInt((screenHeight / 2 - cellHeight - (0)) / 2 + ViewerState.RedoDepth + (screenHeight / 2))

        End If


        ViewerState.RecentIndices(j) = cellWidth
        ViewerState.HistoryCounts(j) = cellHeight
        ViewerState.ZoomLevels(j) = cellX
        ViewerState.ZoomSteps(j) = cellY


        ' With a wrapped cursor, the "LocationSetから" path only asks the viewer window to update
        ' its location. Every other caller resizes the window to the display width less 24, sets
        ' the height from the image aspect and places the left edge 12 px plus UndoDepth in; ZoomY
        ' is left as it is.
        If caller = "LocationSetから" Then
            If ViewerState.IsCursorWrapped = True Then
                ViewerState.ViewerWindowInstance.UpdateLocation()
            End If


        Else
            If ViewerState.IsCursorWrapped = True Then
                ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * (ViewerState.SearchEnd - ((12 * 2)))
                ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * (ViewerState.SearchEnd - ((12 * 2)))
                ViewerState.ZoomX = 12 + ViewerState.UndoDepth
            End If

        End If
    End Sub

    ''' <summary>
    ''' Composes every button icon into one 800×200 bitmap on a 48 px (16 * 3) grid with four rows
    ''' at y = 0, 48, 96 and 144. It writes the result as a PNG to ViewerState.LayoutText.
    ''' </summary>
    Private Sub SaveButtonImage()
        Dim tempbitmap As Bitmap
        tempbitmap = New Bitmap(800, 200)
        Dim tempgra3 As Graphics
        tempgra3 = Graphics.FromImage(tempbitmap)


        tempgra3.DrawImage(ViewerState.IconNormal, 0, 0)
        tempgra3.DrawImage(ViewerState.IconHover, 0 + (16 * 3), 0)
        tempgra3.DrawImage(ViewerState.IconPressed, 0 + (16 * 3) * 2, 0)

        tempgra3.DrawImage(ViewerState.IconChecked, 0 + (16 * 3) * 3, 0)
        tempgra3.DrawImage(ViewerState.IconDisabled, 0 + (16 * 3) * 4, 0)
        tempgra3.DrawImage(ViewerState.IconActive, 0 + (16 * 3) * 5, 0)
        tempgra3.DrawImage(ViewerState.IconInactive, 0 + (16 * 3) * 6, 0)

        tempgra3.DrawImage(ViewerState.IconSelected, 0 + (16 * 3) * 7, 0)

        tempgra3.DrawImage(ViewerState.IconRotateLeft, 0 + (16 * 3) * 8, 0)

        tempgra3.DrawImage(ViewerState.IconRotateRight, 0 + (16 * 3) * 9, 0)

        tempgra3.DrawImage(ViewerState.IconZoomIn, 0, 16 * 3)

        tempgra3.DrawImage(ViewerState.IconZoomOut, 0 + (16 * 3), 16 * 3)

        tempgra3.DrawImage(ViewerState.IconPlay, 0 + (16 * 3) * 2, 16 * 3)
        tempgra3.DrawImage(ViewerState.IconPause, 0 + (16 * 3) * 3, 16 * 3)

        tempgra3.DrawImage(ViewerState.IconSave, 0 + (16 * 3) * 5, 16 * 3)
        tempgra3.DrawImage(ViewerState.IconOpen, 0 + (16 * 3) * 6, 16 * 3)
        tempgra3.DrawImage(ViewerState.IconDelete, 0 + (16 * 3) * 7, 16 * 3)

        tempgra3.DrawImage(ViewerState.IconCopy, 0 + (16 * 3) * 8, 16 * 3)

        tempgra3.DrawImage(ViewerState.IconPaste, 0 + (16 * 3) * 9, 16 * 3)

        ' The frame and stop icons extend the top row past column 9. The stop icon starts at 480 +
        ' 120 + 20 = 620 px.
        tempgra3.DrawImage(ViewerState.IconFrame, 0 + (16 * 3) * 10, 0)

        tempgra3.DrawImage(ViewerState.IconStop, 0 + (16 * 3) * 10 + 10 * 6 * 2 + 20, 0)

        ' The third and fourth rows start at column 0 and then continue from x = 5 × 48 + 16 =
        ' 256, so they are offset 16 px from the upper rows' grid.
        tempgra3.DrawImage(ViewerState.IconRedo, 0, 16 * 3 * 2)

        tempgra3.DrawImage(ViewerState.IconSettings, 0, 16 * 3 * 3)

        tempgra3.DrawImage(ViewerState.IconClose, 0 + (16 * 3) * 5 + 16, 16 * 3 * 2)


        tempgra3.DrawImage(ViewerState.IconMinimize, 0 + (16 * 3) * 6 + 16, 16 * 3 * 2)
        tempgra3.DrawImage(ViewerState.IconPin, 0 + (16 * 3) * 7 + 16, 16 * 3 * 2)
        tempgra3.DrawImage(ViewerState.IconUnpin, 0 + (16 * 3) * 8 + 16, 16 * 3 * 2)

        tempgra3.DrawImage(ViewerState.IconMaximize, 0 + (16 * 3) * 6 + 16, 16 * 3 * 3)
        tempgra3.DrawImage(ViewerState.IconRestore, 0 + (16 * 3) * 7 + 16, 16 * 3 * 3)
        ' The drawing surface is released before the bitmap is saved. The bitmap itself is kept
        ' until after the save loop.
        tempgra3.Dispose()

        ' The target folder is created first so that a missing directory does not make every save
        ' attempt fail.
        Dim pathname As String = Path.GetDirectoryName(ViewerState.LayoutText)
        If Directory.Exists(pathname) = False Then
            Directory.CreateDirectory(pathname)
        End If

        ' Up to ten attempts are made, with a 500 ms sleep after each failure, so this thread can
        ' block for about 5 seconds. After the tenth failure a message is stored in NotYetText and
        ' the application is shut down.
        Dim i As Integer = 10

        While i > 0
            Try
                tempbitmap.Save(ViewerState.LayoutText, System.Drawing.Imaging.ImageFormat.Png)
            Catch ex As Exception
                Thread.Sleep(500)
                i = i - 1
                If i > 0 Then
                    Continue While
                End If

                ViewerState.NotYetText = "使用ボタン画像保存失敗"
                ShutdownApp()

            End Try

            ' Reached after a successful save, and also after the shutdown call if that call
            ' returns, so the loop runs at most once past its last attempt.
            Exit While

        End While
        tempbitmap.Dispose()
    End Sub

#End Region

End Class
