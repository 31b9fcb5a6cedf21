' Supports the viewer form with drawing and lookup helpers that all work through the shared
' ViewerState object. The helpers read a shortcut's target and icon through the WScript.Shell COM
' object, paint the round 48-pixel button bitmaps, find the help and manual files, render an
' analog clock face into ViewerState.IconAbout, collect installed font names, and size the label
' font. InitializeFontScale sets LabelScale and LabelFont. DrawButtonImages, DrawClock and
' LoadFontNames all read LabelFont, so those values must be set before any of the three runs.
' Drawing helpers keep their results as bitmaps in ViewerState and dispose of every pen, brush,
' font and Graphics object they create.
Imports System.Drawing.Text
Imports System.IO

Partial Public Class ViewerForm
    Inherits Form

    ''' <summary>
    ''' Binds late to WScript.Shell to open the shortcut and returns three values by reference: the
    ''' target path, the icon file without its trailing icon index, and whether the target exists.
    ''' As a side effect it stores the shortcut's argument string in the form's ShortcutArguments
    ''' field.
    ''' </summary>
    Public Sub ReadShortcut(ByVal linkPath As String, ByRef targetPath As String, ByRef iconPath As String, ByRef targetExists As Boolean)
        Dim dt As String, i As Integer
        Dim wshShell = CreateObject("WScript.Shell")
        Dim MyShortcut, Shortcut
        Shortcut = wshShell.CreateShortcut(linkPath)
        targetPath = Shortcut.targetpath
        ShortcutArguments = Shortcut.arguments
        targetExists = False
        ' The target counts as existing if it is either a file or a directory; an empty target
        ' path passes neither check and so stays False.
        If System.IO.File.Exists(targetPath) = True Then targetExists = True
        If System.IO.Directory.Exists(targetPath) = True Then targetExists = True
        iconPath = Shortcut.Iconlocation.ToString
        ' IconLocation has the form "path,index"; the loop below keeps everything before the last
        ' comma. Example: "C:\a.exe,0" has length 10 and its comma at position 9, so j becomes 8
        ' and the result is "C:\a.exe".
        dt = Shortcut.Iconlocation.ToString()
        Dim j As Integer = Len(dt)
        For i = Len(dt) To 1 Step -1
            If Mid(dt, i, 1) = "," Then
                ' Setting i to 1 ends the backward scan after this pass, so only the rightmost
                ' comma counts; with no comma, j keeps the full length and the text is returned
                ' whole.
                j = i - 1 : i = 1
            End If
        Next
        dt = Mid(dt, 1, j)
        iconPath = dt
    End Sub

    ''' <summary>
    ''' Builds five 48x48 button bitmaps. The four arrow icons start as copies of one ringed disc,
    ''' and two of them are made by rotating an already finished icon 180 degrees, so the order of
    ''' the steps below matters; the play and pause icons get their own discs.
    ''' </summary>
    Public Sub DrawButtonImages()
        Dim vt As Integer = 48
        ' Only the four arrow discs use this colour: blue when settings auto-load is off, red
        ' otherwise.
        Dim blueBase As Boolean = Not (ViewerState.IsSettingsAutoLoad)
        Dim g As Graphics
        Dim txt As String
        Dim sz As SizeF
        Dim fon1 As Font
        Dim br1 As SolidBrush
        Dim pn1 As Pen, pn2 As Pen
        Dim br11, br12, br13 As SolidBrush
        br1 = New SolidBrush(Color.Red)
        pn1 = New Pen(Color.Snow, 1)
        pn2 = New Pen(Color.Snow, 2)
        br11 = New SolidBrush(Color.Snow)
        br12 = New SolidBrush(Color.Cyan)
        br13 = New SolidBrush(Color.Yellow)
        fon1 = New Font(ViewerState.LabelFont.Name, 24 * ViewerState.LabelScale)
        txt = ""
        If blueBase = True Then
            br1.Dispose() : br1 = New SolidBrush(Color.Blue)
        End If
        ' This first bitmap serves only for measuring the empty string and is disposed at once;
        ' the disc is drawn on the fresh bitmap created next.
        ViewerState.IconRotateLeft = New Bitmap(vt, vt) : g = Graphics.FromImage(ViewerState.IconRotateLeft)
        sz = g.MeasureString(txt, fon1)
        Dim cx As Integer = 0
        Dim cy As Integer = 0
        g.Dispose() : ViewerState.IconRotateLeft.Dispose()
        ViewerState.IconRotateLeft = New Bitmap(vt, vt) : g = Graphics.FromImage(ViewerState.IconRotateLeft)
        ' Disc: a filled circle inset by 1 pixel, a 2-pixel outer ring, and a 1-pixel inner ring 3
        ' pixels further in.
        g.FillEllipse(br1, cx + 1, cy + 1, vt - 2, vt - 2)
        g.DrawEllipse(pn2, cx + 1, cy + 1, vt - 2, vt - 2)
        g.DrawEllipse(pn1, cx + 1 + 3, cy + 1 + 3, vt - 2 - 6, vt - 2 - 6)
        ' The copies are taken before any text is drawn, so all four arrow icons share the same
        ' plain disc.
        ViewerState.IconZoomIn = ViewerState.IconRotateLeft.Clone()
        ViewerState.IconRotateRight = ViewerState.IconRotateLeft.Clone()
        ViewerState.IconZoomOut = ViewerState.IconRotateLeft.Clone()
        g.Dispose() : g = Graphics.FromImage(ViewerState.IconZoomOut)
        txt = "<<" : sz = g.MeasureString(txt, fon1)
        ' Centres the text in the icon. For example, a 30-wide by 36-high measurement gives cx =
        ' 24 - 15 = 9 and cy = 24 - 18 + 2 = 8; the extra 2 moves the glyph slightly down.
        cx = CInt(vt / 2 - sz.Width / 2)
        cy = CInt(vt / 2 - sz.Height / 2 + 2)
        ' Four copies offset by one pixel left, right, up and down form an outline, and the
        ' coloured copy drawn last sits on top of it.
        g.DrawString(txt, fon1, br11, cx - 1, cy - 0)
        g.DrawString(txt, fon1, br11, cx + 1, cy - 0)
        g.DrawString(txt, fon1, br11, cx - 0, cy - 1)
        g.DrawString(txt, fon1, br11, cx - 0, cy + 1)
        g.DrawString(txt, fon1, br12, cx, cy)
        g.Dispose() : g = Graphics.FromImage(ViewerState.IconZoomIn)
        txt = ">>" : sz = g.MeasureString(txt, fon1)
        cx = CInt(vt / 2 - sz.Width / 2)
        cy = CInt(vt / 2 - sz.Height / 2 + 2)
        ' A 180-degree rotation maps (x, y) to (-x, -y), so drawing the finished zoom-out image
        ' into the rectangle from (-48,-48) to (0,0) fills this bitmap with that image turned
        ' upside down; the text measured above is not drawn here.
        g.RotateTransform(180)
        g.DrawImage(ViewerState.IconZoomOut, 0 - vt, 0 - vt, vt, vt)
        g.Dispose() : g = Graphics.FromImage(ViewerState.IconRotateRight)
        txt = "<" : sz = g.MeasureString(txt, fon1)
        ' Only the full-width character's measurement is kept; the earlier measurement is
        ' overwritten.
        txt = "＜" : sz = g.MeasureString(txt, fon1)
        cx = CInt(vt / 2 - sz.Width / 2)
        cy = CInt(vt / 2 - sz.Height / 2 + 2)
        g.DrawString(txt, fon1, br11, cx - 1, cy - 0)
        g.DrawString(txt, fon1, br11, cx + 1, cy - 0)
        g.DrawString(txt, fon1, br11, cx - 0, cy - 1)
        g.DrawString(txt, fon1, br11, cx - 0, cy + 1)
        g.DrawString(txt, fon1, br13, cx, cy)
        ' IconRotateLeft is made the same way, as IconRotateRight rotated 180 degrees, so
        ' IconRotateRight must be finished before this step.
        g.Dispose() : g = Graphics.FromImage(ViewerState.IconRotateLeft)
        txt = ">>" : sz = g.MeasureString(txt, fon1)
        cx = CInt(vt / 2 - sz.Width / 2)
        cy = CInt(vt / 2 - sz.Height / 2 + 2)
        g.RotateTransform(180)
        g.DrawImage(ViewerState.IconRotateRight, 0 - vt, 0 - vt, vt, vt)

        ' Play and pause use a black outline, a 22-point scaled font, and fixed disc colours (blue
        ' for play, red for pause) that do not depend on the auto-load setting.
        br11.Dispose() : br11 = New SolidBrush(Color.Black)
        fon1.Dispose() : fon1 = New Font(ViewerState.LabelFont.Name, 22 * ViewerState.LabelScale)
        br1.Dispose() : br1 = New SolidBrush(Color.Blue)
        g.Dispose() : ViewerState.IconPlay = New Bitmap(vt, vt) : g = Graphics.FromImage(ViewerState.IconPlay)
        txt = "速" : sz = g.MeasureString(txt, fon1)
        cx = 0 : cy = 0
        g.FillEllipse(br1, cx + 1, cy + 1, vt - 2, vt - 2)
        g.DrawEllipse(pn2, cx + 1, cy + 1, vt - 2, vt - 2)
        g.DrawEllipse(pn1, cx + 1 + 3, cy + 1 + 3, vt - 2 - 6, vt - 2 - 6)
        cx = CInt(vt / 2 - sz.Width / 2)
        cy = CInt(vt / 2 - sz.Height / 2 + 2)
        g.DrawString(txt, fon1, br11, cx - 1, cy - 0)
        g.DrawString(txt, fon1, br11, cx + 1, cy - 0)
        g.DrawString(txt, fon1, br11, cx - 0, cy - 1)
        g.DrawString(txt, fon1, br11, cx - 0, cy + 1)
        g.DrawString(txt, fon1, br13, cx, cy)
        br1.Dispose() : br1 = New SolidBrush(Color.Red)
        g.Dispose() : ViewerState.IconPause = New Bitmap(vt, vt) : g = Graphics.FromImage(ViewerState.IconPause)
        txt = "滑" : sz = g.MeasureString(txt, fon1)
        cx = 0 : cy = 0
        g.FillEllipse(br1, cx + 1, cy + 1, vt - 2, vt - 2)
        g.DrawEllipse(pn2, cx + 1, cy + 1, vt - 2, vt - 2)
        g.DrawEllipse(pn1, cx + 1 + 3, cy + 1 + 3, vt - 2 - 6, vt - 2 - 6)
        cx = CInt(vt / 2 - sz.Width / 2)
        cy = CInt(vt / 2 - sz.Height / 2 + 2)
        g.DrawString(txt, fon1, br11, cx - 1, cy - 0)
        g.DrawString(txt, fon1, br11, cx + 1, cy - 0)
        g.DrawString(txt, fon1, br11, cx - 0, cy - 1)
        g.DrawString(txt, fon1, br11, cx - 0, cy + 1)
        g.DrawString(txt, fon1, br13, cx, cy)
        ' Every drawing object created in this method is released here; the five bitmaps remain in
        ' ViewerState.
        g.Dispose() : fon1.Dispose() : br1.Dispose()
        br11.Dispose() : br12.Dispose() : br13.Dispose() : pn1.Dispose() : pn2.Dispose()
    End Sub

    ''' <summary>
    ''' Resolves four document files. Each one is tried through FindResourceFile first. For the two
    ''' .chm files, the fallback is a viewer folder under Program Files, then the same path with "
    ''' (x86)" appended. The result goes into the matching *LinkText field as the text of a Boolean,
    ''' and on success the full path replaces the stored name.
    ''' </summary>
    Private Sub ResolveViewerPaths()
        Dim fp_ As String
        fp_ = CStr(FindResourceFile(ViewerState.FirstUseChmAlias, False))
        If File.Exists(fp_) = True Then
            ViewerState.EmptyLinkText = CStr(True) : ViewerState.FirstUseChmAlias = fp_
        Else
            ' The " (x86)" path is tried only when this folder is missing; if the folder exists
            ' but the file does not, the lookup ends as not found.
            If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Galrero\半透明Viewer") = True Then
                fp_ = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Galrero\半透明Viewer"
                fp_ = fp_ & "\" & ViewerState.FirstUseChmName
                If File.Exists(fp_) = True Then
                    ViewerState.EmptyLinkText = CStr(True) : ViewerState.FirstUseChmAlias = fp_
                Else
                    ' CStr(False) stores the text "False", so readers of these fields compare
                    ' strings, not Booleans.
                    ViewerState.EmptyLinkText = CStr(False)
                End If
            Else
                fp_ = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\Galrero\半透明Viewer"
                fp_ = fp_ & "\" & ViewerState.FirstUseChmName
                If File.Exists(fp_) = True Then
                    ViewerState.EmptyLinkText = CStr(True) : ViewerState.FirstUseChmAlias = fp_
                Else
                    ViewerState.EmptyLinkText = CStr(False)
                End If
            End If
        End If
        Dim fp1_, fp2_ As String
        ' The first search uses ManualChmName, but both install-folder fallbacks look for
        ' HelpChmName; a hit from any of the three places stores its path in ManualChmName.
        fp1_ = CStr(FindResourceFile(ViewerState.ManualChmName, False))
        If File.Exists(fp1_) = True Then
            ViewerState.HelpLinkText = CStr(True) : ViewerState.ManualChmName = fp1_
        Else
            If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Galrero\半透明Viewer") = True Then
                fp1_ = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Galrero\半透明Viewer"
                fp1_ = fp1_ & "\" & ViewerState.HelpChmName
                If File.Exists(fp1_) = True Then
                    ViewerState.HelpLinkText = CStr(True) : ViewerState.ManualChmName = fp1_
                Else
                    ViewerState.HelpLinkText = CStr(False)
                End If
            Else
                fp1_ = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\Galrero\半透明Viewer"
                fp1_ = fp1_ & "\" & ViewerState.HelpChmName
                If File.Exists(fp1_) = True Then
                    ViewerState.HelpLinkText = CStr(True) : ViewerState.ManualChmName = fp1_
                Else
                    ViewerState.HelpLinkText = CStr(False)
                End If
            End If
        End If
        ' The two .txt files have no install-folder fallback; when a file is not found, the GoTo
        ' skips the assignment that stores its path.
        fp2_ = CStr(FindResourceFile(ViewerState.ManualTxtName, False))
        If File.Exists(fp2_) = True Then
        Else
            ViewerState.ManualLinkText = CStr(False) : GoTo labelBFSkip
        End If
        ViewerState.ManualLinkText = CStr(True) : ViewerState.ManualTxtName = fp2_
labelBFSkip:
        fp2_ = CStr(FindResourceFile(ViewerState.CommandListTxtName, False))
        If File.Exists(fp2_) = True Then
        Else
            ViewerState.CommandLinkText = CStr(False) : GoTo labelBFSkip1
        End If
        ViewerState.CommandLinkText = CStr(True) : ViewerState.CommandListTxtName = fp2_
labelBFSkip1:
    End Sub

    ''' <summary>
    ''' Renders the analog clock face into ViewerState.IconAbout, at most once per wall-clock second
    ''' unless the viewer window is moving. The tiled preview temporarily overrides several
    ''' ViewerState flags, and they are restored before returning.
    ''' </summary>
    Public Sub DrawClock()
        Dim sec As Integer
        Dim showTime, centered, anchored, precise, stretched, legacy, pinned As Boolean
        Dim cr, ty As Integer
        Dim dtm As Date
        Dim fs As Single
        Dim g As Graphics
        Dim hh As Single
        Dim dot As Bitmap
        Dim mm As Single
        Dim br1 As SolidBrush
        Dim thinW, penW, ss As Single
        Dim cs As Integer
        Dim x1, x2, x3, y1, y2, y3 As Single
        Dim k As Integer
        Dim fon1 As Font
        Dim fw As Single
        Dim msz As SizeF
        Dim txt As String
        Dim sc, ln, hx2, hx1, hy2, hy1 As Single
        Dim pnH, pnM As Pen
        Dim dw As Single
        Dim pnS As Pen
        Dim fon2 As Font
        Dim msz2 As SizeF
        Dim txt2 As String
        Dim oy, ox As Integer

        ' While the window moves, the once-per-second check is skipped; on this path sec is still
        ' 0, so 0 is recorded as the last drawn second.
        If ViewerState.ViewerWindowInstance.IsMoving Then GoTo labelDraw
        ' Static keeps the last drawn second across calls; the initial -1 matches no real second,
        ' so the first call always draws.
        Static _lastSecond As Integer = -1
        sec = Now.Second
        If _lastSecond = sec Then Exit Sub
labelDraw:
        _lastSecond = sec
        centered = ViewerState.IsCentered
        legacy = ViewerState.IsLegacyMode
        precise = ViewerState.IsPrecise
        anchored = ViewerState.IsAnchored
        pinned = ViewerState.IsPinned
        stretched = ViewerState.IsStretched
        ' The tiled preview forces a fixed look: tick marks, time label and stretched sizing on,
        ' second hand and date off. The original values saved just above are written back at the
        ' end.
        If ViewerState.IsTiled Then
            ViewerState.IsLegacyMode = True
            ViewerState.IsPrecise = True
            ViewerState.IsAnchored = True
            ViewerState.IsPinned = False
            ViewerState.IsStretched = True
            centered = False
        End If
        showTime = True
        ' Face size in pixels is CommandScale, capped by CommandRatio, at least 96, and at most
        ' 300 when stretched. Example: CommandScale 400 and CommandRatio 350 give 350; if
        ' stretched, that drops to 300.
        cs = CInt(ViewerState.CommandScale)
        If ViewerState.CommandScale > ViewerState.CommandRatio Then
            cs = CInt(ViewerState.CommandRatio)
        End If
        If cs < 96 Then cs = 96
        If ViewerState.IsStretched AndAlso cs > 300 Then cs = 300
        If ViewerState.IsTiled Then
            ' In tiled mode the size is instead the image's shorter side scaled so the longer side
            ' is 96, which can fall below 96. Example: a 200x100 image gives 96 / 200 * 100 = 48.
            If ViewerState.ImageHover.Width >= ViewerState.ImageHover.Height Then
                cs = CInt(96 / ViewerState.ImageHover.Width * ViewerState.ImageHover.Height)
            Else
                cs = CInt(96 / ViewerState.ImageHover.Height * ViewerState.ImageHover.Width)
            End If
        End If
        Static _faceSize As Integer = 0
        ' A new bitmap is allocated only when the size changes; otherwise the existing one is
        ' cleared and reused.
        If _faceSize <> cs Then
            ViewerState.IconAbout = New Bitmap(cs, cs)
            _faceSize = cs
        Else
            ViewerState.ViewerWindowInstance.ClearBitmap(ViewerState.IconAbout)
        End If
        ' cr is the face centre; every tick and hand is computed around (0,0) and then shifted by
        ' cr. For cs = 96, cr = 47.
        cr = CInt(0.5 * cs - 1)
        ' A 32-pixel black disc with a white ring and a white centre is built on each call and
        ' later scaled down to form the hub.
        dot = New Bitmap(32, 32)
        g = Graphics.FromImage(dot)
        g.FillEllipse(Brushes.Black, 0, 0, 31, 31)
        Using pnD As New Pen(Color.White, 2)
            g.DrawEllipse(pnD, 1, 1, 29, 29)
        End Using
        g.FillRectangle(Brushes.White, 15, 15, 2, 2)
        g.Dispose()
        g = Graphics.FromImage(ViewerState.IconAbout)
        penW = CSng(5 / 96 * cs / 2)
        thinW = CSng(3 / 96 * cs / 2)
        ' The first penW value is discarded; for cs = 96, thinW = 1.5 and penW = 3.5.
        penW = thinW + 2
        If ViewerState.IsPrecise Then
            ' Twelve hour ticks at radius 46/96 of the face. Each gets a light stroke from the
            ' full radius in to 78%, then a thin black stroke from 46/47 in to 80% on top, giving
            ' a dark line with a light edge.
            For k = 0 To 11
                x1 = CSng(Math.Cos(2 * Math.PI * k / 12) * 46 / 96 * cs)
                y1 = CSng(Math.Sin(2 * Math.PI * k / 12) * 46 / 96 * cs)
                x2 = CSng(x1 * 0.78)
                y2 = CSng(y1 * 0.78)
                DrawLineWithPen(g, Color.FromArgb(255, 250, 250, 250), penW, x1 + cr, y1 + cr, x2 + cr, y2 + cr)
                x3 = x1 * 46 / 47
                y3 = y1 * 46 / 47
                x2 = CSng(x1 * 0.8)
                y2 = CSng(y1 * 0.8)
                DrawLineWithPen(g, Color.Black, thinW, x3 + cr, y3 + cr, x2 + cr, y2 + cr)
            Next
        End If
        dtm = Now
        ty = CInt(55 / 96 * cs)
        br1 = New SolidBrush(Color.FromArgb(255, 250, 250, 250))
        fs = CSng(12 / 96 * cs * ViewerState.LabelScale)
        ' The date line appears only in centred mode and never in the tiled preview. For 7 March
        ' it reads " 03/07 (", then the abbreviated day name, then ")".
        If centered AndAlso Not ViewerState.IsTiled Then
            fw = CSng(fs / 539.55 * 270.44)
            fon1 = New Font(ViewerState.LabelFont.Name, fs, FontStyle.Bold)
            txt = Strings.Right("00" & CStr(Now.Month), 2) & "/" & Strings.Right("00" & CStr(Now.Day), 2) & " (" & Format(Now, "ddd") & ")"
            txt = " " & txt
            msz = g.MeasureString(txt, fon1)
            ty = CInt(28 / 96 * cs)
            ' Centres the text horizontally on 47/96 of the face width.
            x3 = CSng(-msz.Width / 2 + 47 / 96 * cs)
            y3 = ty
            g.DrawString(txt, fon1, br1, x3 - 1, y3)
            g.DrawString(txt, fon1, br1, x3 + 1, y3)
            g.DrawString(txt, fon1, br1, x3, y3 - 1)
            g.DrawString(txt, fon1, br1, x3, y3 + 1)
            g.DrawString(txt, fon1, Brushes.Black, x3, y3)
            fon1.Dispose()
        End If
        sc = CSng(cs / 96)
        ' The hands show the time one second after now; the tiled preview always shows 22:10:00.
        dtm = DateAdd(DateInterval.Second, 1, Now)
        hh = dtm.Hour
        mm = dtm.Minute
        ss = dtm.Second
        If ViewerState.IsTiled Then
            hh = 22
            mm = 10
            ss = 0
        End If
        ln = 30
        ln *= sc
        ' The hour hand includes the minute fraction. Example: 22:10 gives 22.1667, then 10.1667
        ' after subtracting 12, which is about 305 degrees from twelve o'clock.
        hh += mm / 60
        If hh > 11 Then
            hh -= 12
        End If
        ' Sin gives x and -Cos gives y, so angle 0 points up and angles grow clockwise in screen
        ' coordinates.
        x1 = CSng(Math.Sin(2 * Math.PI * hh / 12) * ln)
        y1 = CSng(-Math.Cos(2 * Math.PI * hh / 12) * ln)
        ' The tail reaches 10% of the hand length behind the centre.
        x2 = CSng(-x1 * 0.1)
        y2 = CSng(-y1 * 0.1)
        hx1 = CSng(Math.Sin(2 * Math.PI * hh / 12) * (ln + 1))
        hy1 = CSng(-Math.Cos(2 * Math.PI * hh / 12) * (ln + 1))
        hx2 = CSng(-hx1 * 0.1 * (ln + 9) / ln)
        hy2 = CSng(-hy1 * 0.1 * (ln + 9) / ln)
        ' Each hand is drawn in three passes: a dark 3-pixel line, then a translucent white halo
        ' slightly longer at both ends, then the narrower dark core again, so the halo shows only
        ' as an edge.
        DrawLineWithPen(g, Color.Black, 3, x1 + cr, y1 + cr, x2 + cr, y2 + cr)
        pnH = New Pen(Color.FromArgb(100, 255, 255, 255), penW + 2)
        g.DrawLine(pnH, hx1 + cr, hy1 + cr, hx2 + cr, hy2 + cr)
        pnH.Dispose()
        DrawLineWithPen(g, Color.Black, thinW + 2, x1 + cr, y1 + cr, x2 + cr, y2 + cr)
        ln = 40
        ln *= sc
        ' The minute angle uses whole minutes only, so the minute hand moves once per minute.
        x1 = CSng(Math.Sin(2 * Math.PI * mm / 60) * ln)
        y1 = CSng(-Math.Cos(2 * Math.PI * mm / 60) * ln)
        x2 = CSng(-x1 * 0.1)
        y2 = CSng(-y1 * 0.1)
        hx1 = CSng(Math.Sin(2 * Math.PI * mm / 60) * (ln + 1))
        hy1 = CSng(-Math.Cos(2 * Math.PI * mm / 60) * (ln + 1))
        hx2 = CSng(-hx1 * 0.1 * (ln + 9) / ln)
        hy2 = CSng(-hy1 * 0.1 * (ln + 9) / ln)
        DrawLineWithPen(g, Color.Black, 3, x1 + cr, y1 + cr, x2 + cr, y2 + cr)
        pnM = New Pen(Color.FromArgb(100, 255, 255, 255), penW)
        g.DrawLine(pnM, hx1 + cr, hy1 + cr, hx2 + cr, hy2 + cr)
        pnM.Dispose()
        DrawLineWithPen(g, Color.Black, thinW, x1 + cr, y1 + cr, x2 + cr, y2 + cr)
        dw = CSng(2 * sc)
        ' The hub is drawn after both hands so it covers the point where they meet; for cs = 96 it
        ' is 4 pixels across.
        g.DrawImage(dot, cr - dw, cr - dw, dw + dw, dw + dw)
        dot.Dispose()
        ' The second hand is drawn only when pinned and the window is not moving; the tiled
        ' preview forces pinned off.
        If Not ViewerState.ViewerWindowInstance.IsMoving AndAlso ViewerState.IsPinned Then
            ln = 40
            ln *= sc
            x1 = CSng(Math.Sin(2 * Math.PI * ss / 60) * ln)
            y1 = CSng(-Math.Cos(2 * Math.PI * ss / 60) * ln)
            x2 = CSng(-x1 * 0.2)
            y2 = CSng(-y1 * 0.2)
            hx1 = CSng(Math.Sin(2 * Math.PI * ss / 60) * (ln + 1))
            hy1 = CSng(-Math.Cos(2 * Math.PI * ss / 60) * (ln + 1))
            hx2 = CSng(-hx1 * 0.2)
            hy2 = CSng(-hy1 * 0.2)
            DrawLineWithPen(g, Color.Red, 1, x1 + cr, y1 + cr, x2 + cr, y2 + cr)
            pnS = New Pen(Color.FromArgb(100, 255, 255, 255), 3)
            g.DrawLine(pnS, hx1 + cr, hy1 + cr, hx2 + cr, hy2 + cr)
            pnS.Dispose()
            DrawLineWithPen(g, Color.Red, 1, x1 + cr, y1 + cr, x2 + cr, y2 + cr)
        End If
        ty = CInt(55 / 96 * cs)
        If ViewerState.IsAnchored And showTime Then
            hh = dtm.Hour
            mm = dtm.Minute
            ss = dtm.Second
            fon2 = New Font(ViewerState.LabelFont.Name, fs, FontStyle.Bold)
            txt2 = Strings.Right("00" & CStr(hh), 2) & ":" & Strings.Right("00" & CStr(mm), 2)
            ' The width is measured on the fixed text "6789", not on the actual time, so the
            ' label's position depends only on the font and face size.
            msz2 = g.MeasureString("6789", fon2)
            If ViewerState.IsTiled Then
                txt2 = "時計"
                txt2 = ""
                msz2 = g.MeasureString(txt2, fon2)
            End If
            x3 = CSng(-msz2.Width / 2 + 47 / 96 * cs)
            y3 = ty
            If ViewerState.IsTiled Then
                For oy = -2 To 2
                    For ox = -2 To 2
                        g.DrawString(txt2, fon2, br1, x3 + ox, y3 + oy)
                    Next
                Next
            End If
            g.DrawString(txt2, fon2, br1, x3 - 1, y3)
            g.DrawString(txt2, fon2, br1, x3 + 1, y3)
            g.DrawString(txt2, fon2, br1, x3, y3 - 1)
            g.DrawString(txt2, fon2, br1, x3, y3 + 1)
            g.DrawString(txt2, fon2, Brushes.Black, x3, y3)
            fon2.Dispose()
        End If
        g.Dispose() : br1.Dispose()
        ' Restores the flags saved on entry, undoing the tiled-mode overrides.
        ViewerState.IsLegacyMode = legacy
        ViewerState.IsPrecise = precise
        ViewerState.IsAnchored = anchored
        ViewerState.IsPinned = pinned
        ViewerState.IsStretched = stretched
    End Sub

    ''' <summary>
    ''' Creates and disposes a pen for each line, so callers never manage pens themselves.
    ''' </summary>
    Private Shared Sub DrawLineWithPen(ByVal g As Graphics, ByVal c As Color, ByVal w As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Using pn As New Pen(c, w)
            g.DrawLine(pn, x1, y1, x2, y2)
        End Using
    End Sub

    ''' <summary>
    ''' Runs once per process, guarded by the static flag. It goes through installed font families
    ''' that have a regular style, test-draws two characters at 200 points into a 10x10 bitmap, and
    ''' appends each family whose drawing does not throw to ViewerState.RecentFiles.
    ''' </summary>
    Public Sub LoadFontNames()
        Dim cnt As Integer
        Dim fonts As InstalledFontCollection
        Dim bmp As Bitmap
        Dim ff As FontFamily
        Dim g As Graphics
        Dim ok As Boolean
        Dim nm As String
        Dim fon1 As Font
        Dim dmy As Integer
        Dim ex As Exception
        Static _fontsLoaded As Boolean = False
        If _fontsLoaded Then Exit Sub
        _fontsLoaded = True
        bmp = New Bitmap(10, 10)
        g = Graphics.FromImage(bmp)
        fonts = New InstalledFontCollection()
        ' Starting at -1 makes the first accepted font land at index 0; ReDim Preserve grows the
        ' array by one slot for each accepted font.
        cnt = -1
        For Each ff In fonts.Families
            If ff.IsStyleAvailable(FontStyle.Regular) Then
                ok = True
                fon1 = New Font(ff.Name, 200)
                nm = "AR P行楷書体H"
                If ff.Name = nm Then
                    dmy = 0
                End If
                Try
                    g.DrawString("あ", fon1, Brushes.Black, 0, 0)
                    g.DrawString("―", fon1, Brushes.Black, 0, 0)
                    cnt += 1
                    ReDim Preserve ViewerState.RecentFiles(cnt)
                    ViewerState.RecentFiles(cnt) = ff.Name
                Catch ex
                    ' A family that throws while drawing is skipped and nothing is appended for
                    ' it.
                    ok = False
                End Try
                fon1.Dispose()
            End If
        Next
        g.Dispose() : bmp.Dispose()
        ' CommandLabel takes the name of the label font current at this point.
        ViewerState.CommandLabel = ViewerState.LabelFont.Name
    End Sub

    Public Sub RedrawViewer()
        ViewerState.CanvasInstance.Redraw()
    End Sub

    ''' <summary>
    ''' Sets LabelScale to the reference width 156.3542 divided by the measured width of a square
    ''' glyph at 80 points, so narrower rendering gives a scale above 1 (a measured 130 gives about
    ''' 1.2). LabelFont then becomes the default control font scaled by LabelScale.
    ''' </summary>
    Private Sub InitializeFontScale()
        Dim rt As Single
        Dim msz As SizeF
        Dim bmp As New Bitmap(96, 96)
        Dim w0, w1 As Single
        Dim g As Graphics = Graphics.FromImage(bmp)
        msz = g.MeasureString("■", New Font(" ", 80))
        Dim wStd As Single = 156.3542F
        w0 = 156.3542F
        w1 = msz.Width
        ViewerState.LabelScale = w0 / w1
        w1 = Control.DefaultFont.Size * ViewerState.LabelScale
        ' This ratio is held at a minimum of 1. CurrentIndex 1920 gives 1.5, so the font grows by
        ' half again; any value up to 1280 leaves the size unchanged.
        rt = CSng(ViewerState.CurrentIndex / 1280)
        If rt <= 1.0 Then
            rt = 1
        End If
        w1 = Control.DefaultFont.Size * ViewerState.LabelScale * rt
        ViewerState.LabelFont = New Font(Control.DefaultFont.Name, w1)
    End Sub
End Class
