' Drives the image editor's main form in-process as a user would, with a fresh editor for each
' test: xUnit builds a new instance per test, the constructor calls Restart and Dispose calls
' Done. Tests make solid images in Dir and queue answers with Answer before the click that opens
' the windows. They then press buttons through Click, which selects the button's tab first, and
' raise mouse events on PreviewPictureBox through Mouse and Drag. BoxPoint turns background pixels
' into box points, and Shown measures the red overlay on a screenshot of the box.
Imports ImageEditor

''' <summary>
''' The jobs of 半透明貼付, each through the running main form as a user drives it: its buttons, its
''' picture box's mouse events and the windows they open, on images made in a temp folder.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' The folder for all image files the tests make.
    ''' </summary>
    Private ReadOnly Dir As String = WorkFolder()

    ' Each job starts on a new editor, as after a new start of the program.
    Public Sub New()
        Restart()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Done()
    End Sub

    ' A 400 × 300 background, as the box (4:3) shows it whole.
    Private Function LoadBackground(ByVal c As Color, Optional ByVal w As Integer = 400, Optional ByVal h As Integer = 300) As MainForm
        ' The name carries the colour's ARGB, for example bg-16776961.png for Color.Blue, which
        ' the info test later looks for.
        Dim file = SolidImage(Dir & "/bg" & c.ToArgb() & ".png", w, h, c)
        ' Main is read before the click, and the same form is returned.
        Dim form = Main
        ' The file picker gets the file and the next window gets Yes; LoadOverlay answers No
        ' instead and clicks ActionButton5.
        Answer(PickFile(file), Yes)
        Click(form.ActionButton6)
        Return form
    End Function

    Private Sub LoadOverlay(ByVal file As String)
        Answer(PickFile(file), No)
        Click(Main.ActionButton5)
    End Sub

    ' A button on a tab is clicked after choosing its tab, as a user does.
    Private Sub Click(ByVal button As Button)
        Dim page = TryCast(button.Parent, TabPage)
        ' A button placed directly on the form is clicked without changing the tab.
        If page IsNot Nothing Then Main.MainTabControl.SelectedTab = page
        button.PerformClick()
    End Sub

    Private Function Background() As Bitmap
        Return CType(Main.PreviewPictureBox.Image, Bitmap)
    End Function

    ' A box point of the shown 4:3 background, given in background pixels.
    Private Function BoxPoint(ByVal x As Single, ByVal y As Single) As Point
        ' rt is the box width divided by the background width. For example, a box 800 wide and a
        ' background 400 wide give rt 2, so background (100,75) becomes box point (200,150).
        Dim rt = Main.PreviewPictureBox.Width / Background().Width
        Return New Point(CInt(x * rt), CInt(y * rt))
    End Function

    Private Sub Mouse(ByVal onEvent As String, ByVal button As MouseButtons, ByVal p As Point)
        Raise(Main.PreviewPictureBox, onEvent, New MouseEventArgs(button, 1, p.X, p.Y, 0))
    End Sub

    ' A press, a move and a release; presses less than half a second apart count as one click.
    Private Sub Drag(ByVal button As MouseButtons, ByVal from As Point, ByVal [to] As Point)
        ' Waiting 600 ms first keeps this press from being taken as the second click of the
        ' previous one.
        Threading.Thread.Sleep(600)
        Mouse("OnMouseDown", button, from)
        ' There is one move straight to the end point, with no steps in between.
        Mouse("OnMouseMove", button, [to])
        Mouse("OnMouseUp", button, [to])
    End Sub

    <Fact>
    Public Sub LoadBackgroundReplacesTheCanvasAndAFileThatIsNoImageChangesNothing()
        Dim form = LoadBackground(Color.Blue, 80, 60)
        Assert.Equal(New Size(80, 60), Background().Size)
        Assert.Equal(Color.Blue.ToArgb(), Background().GetPixel(10, 10).ToArgb())
        Assert.Contains("( 80 × 60 )", form.InfoLabel1.Text)

        ' Text saved under a .png name, so the load has to fail.
        File.WriteAllText(Dir & "/bad.png", "not an image")
        Dim said As String = ""
        Answer(PickFile(Dir & "/bad.png"), Sub(f)
                                               ' The text is read from the message window's private
                                               ' msgbox_text field before Ok closes it.
                                               said = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                                               Ok(f)
                                           End Sub)
        Click(form.ActionButton6)
        Assert.Equal("画像読み込みに失敗しました", said)
        ' The failed load leaves the 80 × 60 canvas unchanged.
        Assert.Equal(New Size(80, 60), Background().Size)
    End Sub

    <Fact>
    Public Sub LoadOverlayCropsTheMarkedPartThroughTheCropDialog()
        LoadBackground(Color.White)
        Dim file = SolidImage(Dir & "/ov.png", 40, 20, Color.Red)
        Using bmp As New Bitmap(file), g = Graphics.FromImage(bmp)
            ' A lime block 20 × 10 at (10,5) on the red image.
            g.FillRectangle(Brushes.Lime, 10, 5, 20, 10)
            bmp.Save(Dir & "/ov2.png")
        End Using
        ' The dialog starts on the middle half; a drag marks its left half instead.
        Answer(PickFile(Dir & "/ov2.png"), Yes,
               Sub(f)
                   Dim crop = CType(f, CropDialog)
                   ' rt fits the 40 × 20 image into the crop box. oy is the empty band above the
                   ' image when the box is taller than 2:1.
                   Dim rt = Math.Min(crop.CropPictureBox.Width / 40, crop.CropPictureBox.Height / 20)
                   Dim oy = (crop.CropPictureBox.Height - 20 * rt) / 2
                   ' Half-pixel points (10.5,5.5) and (19.5,14.5) fall inside pixels (10,5) and
                   ' (19,14), so rounding can't move the mark into a neighbouring pixel.
                   Raise(crop.CropPictureBox, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(10.5 * rt), CInt(oy + 5.5 * rt), 0))
                   Raise(crop.CropPictureBox, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, CInt(19.5 * rt), CInt(oy + 14.5 * rt), 0))
                   crop.CropButton.PerformClick()
               End Sub)
        Click(Main.ActionButton5)
        ' The inclusive spans 10..19 and 5..14 give 10 × 10 pixels, all lime, so (9,9) is the last
        ' pixel.
        Assert.Equal(New Size(10, 10), Main.EditedImage.Size)
        Assert.Equal(Color.Lime.ToArgb(), Main.EditedImage.GetPixel(9, 9).ToArgb())
        ' The limits hold the marked part's inclusive edges in source pixels.
        Assert.Equal({10, 5, 19, 14}, {Main.LeftLimitX, Main.SelectionTop, Main.RightLimitX, Main.BottomLimitY})
    End Sub

    <Fact>
    Public Sub LoadOverlayReadsWebpThroughTheDecoder()
        LoadBackground(Color.White)
        Dim png = SolidImage(Dir & "/w.png", 30, 20, Color.Red)
        ' cwebp writes a lossless webp of the red PNG, and the test waits for it before loading.
        Process.Start("cwebp", "-quiet -lossless """ & png & """ -o """ & Dir & "/w.webp""").WaitForExit()
        ' The decoder installed where the viewer's webp setup puts it.
        Dim webpFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/Galrero/Webp設定"
        Directory.CreateDirectory(webpFolder)
        ' The system dwebp is copied as dwebp.exe into the folder the program reads it from, and
        ' it is deleted at the end.
        Process.Start("cp", "/usr/bin/dwebp """ & webpFolder & "/dwebp.exe""").WaitForExit()
        LoadOverlay(Dir & "/w.webp")
        Assert.Equal(New Size(30, 20), Main.EditedImage.Size)
        Assert.Equal(Color.Red.ToArgb(), Main.EditedImage.GetPixel(15, 10).ToArgb())
        File.Delete(webpFolder & "/dwebp.exe")
    End Sub

    <Fact>
    Public Sub SizeBoxMakesANewCanvasOfAListedOrATypedSize()
        Dim form = LoadBackground(Color.Blue)
        ' Index 1 asks two questions; answering Yes to both gives a white 400 × 300 canvas.
        Answer(Yes, Yes)
        form.OptionComboBox2.SelectedIndex = 1
        Assert.Equal(New Size(400, 300), Background().Size)
        Assert.Equal(Color.White.ToArgb(), Background().GetPixel(15, 15).ToArgb())

        ' サイズ指定: a width out of 48 - 8000 is asked again; No to white leaves it transparent.
        Dim typeIn = Function(t As String) CType(Sub(f As Form)
                                                     AllControls(f).OfType(Of TextBox)().First().Text = t
                                                     CType(f.AcceptButton, Button).PerformClick()
                                                 End Sub, Action(Of Form))
        ' 20 is out of range and is asked again; 640 and 480 are taken; the final No leaves the
        ' canvas at alpha 0.
        Answer(Yes, typeIn("20"), typeIn("640"), typeIn("480"), No)
        form.OptionComboBox2.SelectedIndex = 11
        Assert.Equal(New Size(640, 480), Background().Size)
        Assert.Equal(0, Background().GetPixel(5, 5).A)
        Assert.Contains("( 640 × 480 )", form.InfoLabel1.Text)
    End Sub

    <Fact>
    Public Sub SizeBoxTypedSizeCancelledKeepsTheSize()
        Dim form = LoadBackground(Color.Blue)
        Answer(Yes, Sub(f) CType(f.CancelButton, Button).PerformClick(), Yes)
        form.OptionComboBox2.SelectedIndex = 11
        Assert.Equal(New Size(400, 300), Background().Size)
    End Sub

    <Fact>
    Public Sub DraggingMovesAndScalesTheOverlay()
        Dim form = LoadBackground(Color.White)
        LoadOverlay(SolidImage(Dir & "/r.png", 40, 40, Color.Red))
        Click(form.ActionButton16)
        ' Left drag: the centre follows. Right drag: the corner follows at the image's ratio, the
        ' distance taken at the window's scale (30 background pixels at scale 1).
        Drag(MouseButtons.Left, BoxPoint(100, 75), BoxPoint(100, 75))
        Drag(MouseButtons.Right, BoxPoint(100, 75), BoxPoint(130, 105))
        Click(form.ActionButton4)
        ' half is the overlay's half side in background pixels. At ScaleFactor 1 it is 30, so
        ' (124,51) must be red while (136,75) and (64,75) are white.
        Dim half = 30 / form.ScaleFactor
        Assert.Equal(Color.Red.ToArgb(), Background().GetPixel(CInt(100 + half * 0.8), CInt(75 - half * 0.8)).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Background().GetPixel(CInt(100 + half * 1.2), 75).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Background().GetPixel(CInt(100 - half * 1.2), 75).ToArgb())
    End Sub

    <Fact>
    Public Sub RotationFollowsTheDragStepsByRightClickAndResetsToFront()
        Dim form = LoadBackground(Color.White)
        LoadOverlay(SolidImage(Dir & "/bar.png", 60, 10, Color.Red))
        Click(form.ButtonTwo)
        Click(form.ButtonOne)
        Click(form.ActionButton12)
        Dim centre As New Point(form.PreviewPictureBox.Width \ 2, form.PreviewPictureBox.Height \ 2)
        Drag(MouseButtons.Left, centre + New Size(200, 0), centre + New Size(200, 0))
        ' Mid from position 4 drops "回転 ", so "回転 090.0°" becomes "090.0°", and Val reads 90 up to
        ' the °.
        Assert.InRange(Val(Mid(form.ActionButton12.Text, 4)), 89.5, 90.5)
        Click(form.ActionButton4)
        ' The bar, as wide as the canvas before, now stands upright through the centre.
        Assert.Equal(Color.Red.ToArgb(), Background().GetPixel(200, 20).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Background().GetPixel(20, 150).ToArgb())

        ' Front, then each right click turns to the next multiple of 45 degrees.
        Click(form.ActionButton17)
        Assert.Equal("回転 0°", form.ActionButton12.Text)
        ' The angles are zero-padded to one decimal, as the button shows them.
        For Each angle In {"045.0", "090.0"}
            ' The pause keeps two right presses in a row from counting as one click.
            Threading.Thread.Sleep(600)
            Mouse("OnMouseDown", MouseButtons.Right, centre + New Size(60, 0))
            Mouse("OnMouseUp", MouseButtons.Right, centre + New Size(60, 0))
            Assert.Equal("回転 " & angle & "°", form.ActionButton12.Text)
        Next
    End Sub

    <Fact>
    Public Sub FixedSizeModeWritesTheOverlayAtItsOwnPixelsAndFitCoversTheCanvas()
        Dim form = LoadBackground(Color.White)
        LoadOverlay(SolidImage(Dir & "/s.png", 20, 20, Color.Red))
        form.OptionComboBox1.SelectedIndex = 2
        ' Fixed size mode disables ActionButton12.
        Assert.False(form.ActionButton12.Enabled)
        Click(form.ButtonOne)
        Click(form.ActionButton4)
        ' A 20 × 20 overlay centred at (200,150) covers 190..209, so (208,158) is red and
        ' (212,150) is white.
        Assert.Equal(Color.Red.ToArgb(), Background().GetPixel(200 + 8, 150 + 8).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Background().GetPixel(200 + 12, 150).ToArgb())

        form.OptionComboBox1.SelectedIndex = 0
        ' Back at index 0, ButtonTwo makes the overlay cover the canvas, so both (15,15) and
        ' (384,284) are red after the write.
        Click(form.ButtonTwo)
        Click(form.ActionButton4)
        Assert.Equal(Color.Red.ToArgb(), Background().GetPixel(15, 15).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), Background().GetPixel(384, 284).ToArgb())
    End Sub

    <Fact>
    Public Sub OpacityAndWhiteFrameShowInTheWrittenImage()
        Dim form = LoadBackground(Color.Blue)
        LoadOverlay(SolidImage(Dir & "/o.png", 40, 40, Color.Red))
        Click(form.ButtonOne)
        form.ValueScrollBar1.Value = 128
        ' Setting Value alone raises no Scroll event, so OnScroll is raised to run the handler.
        ' 128 of 255 shows as 50%.
        Raise(form.ValueScrollBar1, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, 128))
        Assert.Equal("透明度 50%", form.InfoLabel4.Text)
        Click(form.ActionButton4)
        Dim mid = Background().GetPixel(200, 150)
        ' Red over blue at half opacity puts both R and B near 255 × 0.5 ≈ 127.
        Assert.InRange(CInt(mid.R), 120, 135)
        Assert.InRange(CInt(mid.B), 120, 135)
        ' The white frame lies just outside the overlay, at the same opacity.
        Dim half = Field(Of Single)("_halfWidth") * 400 / form.PreviewPictureBox.Width
        ' Before the frame is turned on, the pixel just outside the overlay is plain blue.
        Assert.Equal(Color.Blue.ToArgb(), Background().GetPixel(CInt(200 + half + 1), 150).ToArgb())
        Click(form.ActionButton9)
        Click(form.ActionButton4)
        ' The white frame at 50% over blue gives G ≈ 127, because the blue background has G 0.
        Assert.InRange(CInt(Background().GetPixel(CInt(200 + half + 1), 150).G), 120, 135)
    End Sub

    <Fact>
    Public Sub GridLinesAreDrawnOnTheBoxOnlyWhileOn()
        Dim form = LoadBackground(Color.White)
        Dim lineAt = Function()
                         Using shot As New Bitmap(form.PreviewPictureBox.Width, form.PreviewPictureBox.Height)
                             form.PreviewPictureBox.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
                             ' Checks the screenshot pixel at x = 100 × ScaleFactor, y = 3 against
                             ' Gray.
                             Return shot.GetPixel(CInt(100 * form.ScaleFactor), 3).ToArgb() = Color.Gray.ToArgb()
                         End Using
                     End Function
        ' The starting state may be on or off; one click has to flip it.
        Dim wasOn = lineAt()
        Click(form.ActionButton11)
        Assert.NotEqual(wasOn, lineAt())
        ' The written background has no line at that point.
        Assert.Equal(Color.White.ToArgb(), Background().GetPixel(CInt(100 * form.ScaleFactor), 3).ToArgb())
    End Sub

    <Fact>
    Public Sub CircleHoleMirrorAndOpaqueWorkOnTheOverlay()
        Dim form = LoadBackground(Color.White)
        Dim file = SolidImage(Dir & "/m.png", 40, 20, Color.Red)
        Using bmp As New Bitmap(file), g = Graphics.FromImage(bmp)
            ' The right half is lime and the left half red.
            g.FillRectangle(Brushes.Lime, 20, 0, 20, 20)
            bmp.Save(Dir & "/m2.png")
        End Using
        LoadOverlay(Dir & "/m2.png")
        Click(form.ActionButton13)
        ' After the circle, the corner (0,0) is transparent and the centre (20,10) is opaque.
        Assert.Equal(0, form.EditedImage.GetPixel(0, 0).A)
        Assert.Equal(255, form.EditedImage.GetPixel(20, 10).A)
        ' ButtonFifteen swaps these: a hole, with the corner opaque and the centre transparent.
        Click(form.ButtonFifteen)
        Assert.Equal(255, form.EditedImage.GetPixel(0, 0).A)
        Assert.Equal(0, form.EditedImage.GetPixel(20, 10).A)
        Click(form.ButtonFourteen)
        ' The mirror swaps the halves, so (2,2), red before, is now lime.
        Assert.Equal(Color.Lime.ToArgb(), form.EditedImage.GetPixel(2, 2).ToArgb())
        Click(form.ActionButton13)
        ' The circle again, then ActionButton14 makes the corner opaque and sets the opacity back
        ' to 100%.
        Click(form.ActionButton14)
        Assert.Equal(255, form.EditedImage.GetPixel(0, 0).A)
        Assert.Equal("透明度 100%", form.InfoLabel4.Text)
    End Sub

    <Fact>
    Public Sub FadeRunsFromTheCentreAlphaToTheEdgeAlphaAndFillsWithTheChosenColour()
        Dim form = LoadBackground(Color.White)
        LoadOverlay(SolidImage(Dir & "/f.png", 40, 40, Color.Red))
        Click(form.ActionButton15)
        Assert.Equal(255, form.EditedImage.GetPixel(20, 20).A)
        ' (30,20) lies halfway from the centre to the edge at x 40, so its alpha is about half of
        ' 255.
        Assert.InRange(CInt(form.EditedImage.GetPixel(30, 20).A), 120, 135)
        Assert.Equal(0, form.EditedImage.GetPixel(0, 0).A)

        ' The edge alpha holds outside the circle unless 外周透明 is on.
        form.ScrollBarSeven.Value = 100
        Raise(form.ScrollBarSeven, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, 100))
        ' OnMouseLeave follows the scroll, as when the pointer leaves the bar; after that the
        ' corner holds alpha 100.
        Raise(form.ScrollBarSeven, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal(100, form.EditedImage.GetPixel(0, 0).A)
        ' ButtonEight turns 外周透明 on, which drops the corner to 0, and the second click turns it
        ' off again.
        Click(form.ButtonEight)
        Assert.Equal(0, form.EditedImage.GetPixel(0, 0).A)
        Click(form.ButtonEight)

        Answer(Sub(f)
                   ' The colour is set on the form's ColorDialogOne while it is open, then OK
                   ' closes it.
                   form.ColorDialogOne.Color = Color.Blue
                   f.DialogResult = DialogResult.OK
               End Sub)
        Click(form.ButtonNine)
        Assert.Equal(Color.Blue.ToArgb(), form.EditedImage.GetPixel(20, 20).ToArgb())
        Click(form.ButtonNine)
        form.ScrollBarSeven.Value = 0
        Raise(form.ScrollBarSeven, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, 0))
    End Sub

    ' The overlay as the box shows it: the bounds of its red pixels (its scaled edges, half red).
    Private Function Shown() As Rectangle
        Dim box = Main.PreviewPictureBox
        ' Nothing is an empty rectangle, so the first matching pixel starts the bounds.
        Dim found As Rectangle = Nothing
        Using shot As New Bitmap(box.Width, box.Height)
            box.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
            For x = 0 To shot.Width - 1
                For y = 0 To shot.Height - 1
                    Dim c = shot.GetPixel(x, y)
                    ' R above 200 and G below 128 match full red and red half-blended with white
                    ' (about 255,127,127), but not white or lime.
                    If c.G < 128 AndAlso c.R > 200 Then
                        found = If(found.IsEmpty, New Rectangle(x, y, 1, 1), Rectangle.Union(found, New Rectangle(x, y, 1, 1)))
                    End If
                Next
            Next
        End Using
        Return found
    End Function

    ' The crops fit the new image from the overlay's corner, where it stands.
    Private Sub AssertFitted(ByVal before As Rectangle, ByVal width As Integer, ByVal height As Integer)
        Dim after = Shown()
        ' The size must be within 2 pixels of the expected size and the centre within 2 pixels of
        ' the earlier centre.
        Assert.InRange(after.Width, width - 2, width + 2)
        Assert.InRange(after.Height, height - 2, height + 2)
        Assert.InRange(after.X + after.Width / 2, before.X + before.Width / 2 - 2, before.X + before.Width / 2 + 2)
        Assert.InRange(after.Y + after.Height / 2, before.Y + before.Height / 2 - 2, before.Y + before.Height / 2 + 2)
    End Sub

    <Fact>
    Public Sub RecropAndSquareCutTheOverlayAgainAtItsSizeAndPlace()
        Dim form = LoadBackground(Color.White)
        LoadOverlay(SolidImage(Dir & "/q.png", 60, 30, Color.Red))
        Dim whole As Action(Of Form) = Sub(f)
                                           ' Select all, then crop: the whole source image.
                                           CType(f, CropDialog).SelectAllButton.PerformClick()
                                           CType(f, CropDialog).CropButton.PerformClick()
                                       End Sub
        Click(form.ActionButton16)
        ' Moves the overlay from the canvas centre to (170,140) before it is measured.
        Drag(MouseButtons.Left, BoxPoint(200, 150), BoxPoint(170, 140))
        Dim moved = Shown()
        Answer(whole)
        Click(form.ActionButton20)
        Assert.Equal(New Size(60, 30), form.EditedImage.Size)
        ' RightLimitX is inclusive, so 60 columns give 59.
        Assert.Equal(59, form.RightLimitX)
        AssertFitted(moved, moved.Width, moved.Height)
        ' 真四角 cuts the middle square; it keeps the overlay's width.
        Click(form.ActionButton16)
        Drag(MouseButtons.Left, BoxPoint(170, 140), BoxPoint(200, 150))
        moved = Shown()
        ' The square cut of the 60 × 30 overlay keeps its 30 × 30 middle, shown as wide as before
        ' in both directions.
        Click(form.ActionButton23)
        Assert.Equal(New Size(30, 30), form.EditedImage.Size)
        AssertFitted(moved, moved.Width, moved.Width)
        Click(form.ActionButton16)
        ' The right drag scales the overlay. The full recrop that follows brings back the 2:1
        ' ratio at the scaled height, so the expected width is twice that height.
        Drag(MouseButtons.Right, BoxPoint(200, 150), BoxPoint(230, 180))
        Dim scaled = Shown()
        Answer(whole)
        Click(form.ActionButton20)
        AssertFitted(scaled, scaled.Height * 2, scaled.Height)
    End Sub

    <Fact>
    Public Sub WriteTakesSnapshotsThatBackAndForwardStepThrough()
        Dim form = LoadBackground(Color.White)
        LoadOverlay(SolidImage(Dir & "/w.png", 40, 40, Color.Red))
        Click(form.ButtonOne)
        Click(form.ActionButton4)
        Assert.Equal(Color.Red.ToArgb(), Background().GetPixel(200, 150).ToArgb())
        Assert.Equal("戻る 2/2", form.InfoLabel8.Text)
        Assert.True(File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "/半透明仮保存/仮0002.png"))
        ' Two steps back leave the counter at 1/2; one step forward brings the red centre back.
        Click(form.ActionButton28)
        Assert.Equal(Color.White.ToArgb(), Background().GetPixel(200, 150).ToArgb())
        Click(form.ActionButton28)
        Assert.Equal("戻る 1/2", form.InfoLabel8.Text)
        Click(form.ActionButton27)
        Assert.Equal(Color.Red.ToArgb(), Background().GetPixel(200, 150).ToArgb())
    End Sub

    <Fact>
    Public Sub ColourTabBarsSetTheMatrixAndTheirLabelsResetIt()
        Dim form = Main
        ' Sets a bar and raises OnScroll, because setting Value alone raises no Scroll.
        Dim scroll = Sub(bar As HScrollBar, v As Integer)
                         bar.Value = v
                         Raise(bar, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, v))
                     End Sub
        ' Bar values are hundredths: 50 gives Matrix40 0.5 and 30 gives Matrix01 0.3.
        scroll(form.ValueScrollBar4, 50)
        scroll(form.ScrollBarTwo, 30)
        Assert.Equal(0.5F, form._colorMatrix.Matrix40)
        ' ClickLabel2's back colour follows ValueScrollBar4: (128,0,0) for 50.
        Assert.Equal(Color.FromArgb(128, 0, 0).ToArgb(), form.ClickLabel2.BackColor.ToArgb())
        ' Each label resets only its own entry: ClickLabel2 clears Matrix40 and leaves Matrix01 at
        ' 0.3.
        Raise(form.ClickLabel2, "OnClick", EventArgs.Empty)
        Assert.Equal(0.0F, form._colorMatrix.Matrix40)
        Assert.Equal(0.3F, form._colorMatrix.Matrix01)
        Raise(form.ClickLabel4, "OnClick", EventArgs.Empty)
        Assert.Equal(0.0F, form._colorMatrix.Matrix01)
        scroll(form.ScrollBarFour, 20)
        ' LabelSix sets Matrix22 back to 1 and its bar back to 100.
        Raise(form.LabelSix, "OnClick", EventArgs.Empty)
        Assert.Equal(1.0F, form._colorMatrix.Matrix22)
        Assert.Equal(100, form.ScrollBarFour.Value)
    End Sub

    <Fact>
    Public Sub ColourDialogSetsTheMatrixAndTheWholeBackgroundTakesIt()
        Dim form = LoadBackground(Color.Blue)
        LoadOverlay(SolidImage(Dir & "/c.png", 20, 20, Color.Red))
        Dim compared As Color
        Answer(Sub(f)
                   Dim d = CType(f, AdjustmentDialog)
                   d.GrayButton.PerformClick()
                   ' The filtered overlay is sampled inside the dialog, right after Gray and
                   ' before the bar changes.
                   compared = form._filteredImage.GetPixel(10, 10)
                   Raise(d.RedGBar, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, 50))
                   d.CloseButton.PerformClick()
               End Sub)
        Raise(form.LabelSeven, "OnClick", EventArgs.Empty)
        ' Red 255 at weight 0.33 gives about 84 in G, matching ScrollBarThree at 33.
        Assert.InRange(CInt(compared.G), 83, 85)
        ' RedGBar at 50 is carried into Matrix01 as 0.5 and into ScrollBarTwo as 50 once the
        ' dialog closes.
        Assert.Equal(0.5F, form._colorMatrix.Matrix01)
        Assert.Equal(33, form.ScrollBarThree.Value)
        Assert.Equal(50, form.ScrollBarTwo.Value)
        ' The _applyingChanges flag is off again after the dialog has closed.
        Assert.False(form._applyingChanges)

        ' ButtonFive applies the matrix to the whole background: blue 255 becomes about 84, with R
        ' equal to B.
        Click(form.ButtonFive)
        Dim p = Background().GetPixel(10, 10)
        Assert.InRange(CInt(p.R), 83, 85)
        Assert.Equal(p.R, p.B)
        Raise(form.LabelSix, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub CopyingTheBackgroundIntoTheOverlayAndMovingACropBackToItsPlace()
        Dim form = LoadBackground(Color.Blue)
        ' ButtonSix copies the whole 400 × 300 background into the overlay.
        Click(form.ButtonSix)
        Assert.Equal(New Size(400, 300), form.EditedImage.Size)
        Assert.True(form.ButtonSeven.Enabled)
        ' The crop of the copy goes back where it was cut from, over a cleared canvas.
        Answer(Sub(f)
                   Dim crop = CType(f, CropDialog)
                   ' The crop box is taken as fitting the 400 width, with oy centring 300 × rt
                   ' vertically. The marks 20.5..99.5 and 20.5..79.5 select 80 × 60 pixels
                   ' starting at (20,20).
                   Dim rt = crop.CropPictureBox.Width / 400
                   Dim oy = (crop.CropPictureBox.Height - 300 * rt) / 2
                   Raise(crop.CropPictureBox, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(20.5 * rt), CInt(oy + 20.5 * rt), 0))
                   Raise(crop.CropPictureBox, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, CInt(99.5 * rt), CInt(oy + 79.5 * rt), 0))
                   crop.CropButton.PerformClick()
               End Sub)
        Click(form.ActionButton20)
        ' Yes answers ActionButton22's question, which clears the canvas to white before
        ' ButtonSeven puts the crop back.
        Answer(Yes)
        Click(form.ActionButton22)
        Click(form.ButtonSeven)
        Click(form.ActionButton4)
        ' (60,50) is inside the crop and keeps blue; (130,50) and (60,110) are outside it and
        ' white.
        Assert.Equal(Color.Blue.ToArgb(), Background().GetPixel(60, 50).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Background().GetPixel(130, 50).ToArgb())
        Assert.Equal(Color.White.ToArgb(), Background().GetPixel(60, 110).ToArgb())
    End Sub

    <Fact>
    Public Sub TextEditorMakesTheOverlayAndTheColourButtonsRedrawIt()
        Dim form = LoadBackground(Color.White)
        ' Yes first, then the text editor gets AB and finishes.
        Answer(Yes, Sub(f)
                        Dim d = CType(f, TextEditDialog)
                        d.InstructionTextBox.Text = "AB"
                        d.FinishTextButton.PerformClick()
                    End Sub)
        Click(form.ButtonTen)
        ' Every overlay pixel's ARGB, read fresh on each call.
        Dim colours = Function() Enumerable.Range(0, form.EditedImage.Width).SelectMany(Function(x) Enumerable.Range(0, form.EditedImage.Height).Select(Function(y) form.EditedImage.GetPixel(x, y).ToArgb())).ToList()
        Assert.Equal("AB", form._pasteLabel)
        Assert.Contains(Color.Black.ToArgb(), colours())
        Assert.True(form.ButtonEleven.Enabled)

        Answer(Sub(f)
                   form.ColorDialogOne.Color = Color.Red
                   f.DialogResult = DialogResult.OK
               End Sub)
        ' ButtonEleven redraws the text in the chosen red: no black remains, and the button shows
        ' the colour.
        Click(form.ButtonEleven)
        Assert.Contains(Color.Red.ToArgb(), colours())
        Assert.DoesNotContain(Color.Black.ToArgb(), colours())
        Assert.Equal(Color.Red.ToArgb(), form.ButtonEleven.BackColor.ToArgb())
    End Sub

    <Fact>
    Public Sub SaveWritesTheChosenFormatAndAskesAgainForAnUnknownExtension()
        Dim form = LoadBackground(Color.Blue)
        ' out.jpeg is refused: Ok dismisses the message, and the picker is answered again with
        ' out.bmp.
        Answer(PickFile(Dir & "/out.jpeg"), Ok, PickFile(Dir & "/out.bmp"))
        Click(form.ActionButton7)
        Assert.False(File.Exists(Dir & "/out.jpeg"))
        ' BMP files begin with the ASCII bytes BM.
        Assert.Equal("BM", Text.Encoding.ASCII.GetString(File.ReadAllBytes(Dir & "/out.bmp"), 0, 2))
        Assert.Equal(Dir & "/out.bmp", Field(Of String)("ViewerFilePath"))
    End Sub

    <Fact>
    Public Sub ATransparentEdgeMakesPngTheOfferedFormatAndAnUsedNameGetsANumber()
        Dim form = LoadBackground(Color.Transparent)
        Dim folder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "/半透明貼付"
        Directory.CreateDirectory(folder)
        Dim name = "bg" & Color.Transparent.ToArgb()
        ' A .jpg with the same base name in the default folder makes the offered .png name take
        ' (2).
        File.WriteAllText(folder & "/" & name & ".jpg", "")
        Dim offered As String = "", filter As String = ""
        Answer(Sub(f)
                   offered = form.SaveImageDialog.FileName
                   filter = form.SaveImageDialog.Filter
                   ' Cancel, so only the offered name and filter are read.
                   f.DialogResult = DialogResult.Cancel
               End Sub)
        Click(form.ActionButton7)
        Assert.Equal(name & "(2).png", Path.GetFileName(offered))
        Assert.StartsWith("PNG形式", filter)
    End Sub

    <Fact>
    Public Sub QuickSaveWritesNumberedPngsOnTheDesktop()
        Dim form = LoadBackground(Color.Blue)
        Dim desktop = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Directory.CreateDirectory(desktop)
        ' Old quick saves are removed so the numbering starts from the bare name.
        For Each old In Directory.GetFiles(desktop, "貼付仮保存*.png")
            File.Delete(old)
        Next
        ' The first click writes 貼付仮保存.png and the second writes 貼付仮保存1.png.
        Click(form.ActionButton21)
        Click(form.ActionButton21)
        Using saved As New Bitmap(desktop & "/貼付仮保存1.png")
            Assert.Equal(Color.Blue.ToArgb(), saved.GetPixel(1, 1).ToArgb())
        End Using
        Assert.True(File.Exists(desktop & "/貼付仮保存.png"))
    End Sub

    <Fact>
    Public Sub InfoButtonsShowTheFileAndTheVersion()
        Dim form = LoadBackground(Color.Blue, 80, 60)
        Dim shown As New List(Of String)
        Dim read = Sub(f As Form)
                       ' Each info window's message is read, then Yes closes it.
                       shown.Add(CType(f, ExitConfirmDialog).MessageLabel.Text)
                       CType(f, ExitConfirmDialog).ButtonYes.PerformClick()
                   End Sub
        Answer(read)
        Click(form.ActionButton24)
        Answer(read)
        Click(form.ActionButton25)
        ' The file name appears with an upper-case extension, and the size as 80 × 60 ピクセル.
        Assert.Contains("bg" & Color.Blue.ToArgb() & ".PNG", shown(0))
        Assert.Contains("80 × 60 ピクセル", shown(0))
        ' The version is that of the running program (here the test runner).
        Assert.Contains("ファイル名　　　" & Path.GetFileName(Application.ExecutablePath), shown(1))
    End Sub

    <Fact>
    Public Sub GuideChosenInTheNavigationDialogFramesTheNextButton()
        Dim form = Main
        ' Returns a handler that checks EndButton is disabled, picks ModeRadio plus the number,
        ' and presses OK.
        Dim choose = Function(mode As Integer) CType(Sub(f As Form)
                                                         Dim d = CType(f, NavigationDialog)
                                                         Assert.False(d.EndButton.Enabled)
                                                         CType(d.Controls("ModeRadio" & mode), RadioButton).Checked = True
                                                         d.OkButton.PerformClick()
                                                     End Sub, Action(Of Form))
        Answer(Yes, choose(1))
        Raise(form.LabelSeventeen, "OnClick", EventArgs.Empty)
        Assert.Equal("基本の貼り付け", form.LabelSeventeen.Text)
        ' Guide 1 first points at 全体読込, then at 画像読込 once a background is loaded.
        Assert.StartsWith("'全体読込'", form.LabelEleven.Text)
        LoadBackground(Color.White)
        Assert.StartsWith("'画像読込'", form.LabelEleven.Text)

        ' Guide 7: copy the background, compare colours, and on closing that window change them.
        Answer(Yes, choose(7))
        Raise(form.LabelSeventeen, "OnClick", EventArgs.Empty)
        LoadBackground(Color.White)
        ' Under guide 7, LabelFourteen is shown once a background is loaded.
        Assert.True(form.LabelFourteen.Visible)
        Click(form.ButtonSix)
        Assert.Contains("'色合い比較'", form.LabelEleven.Text)
        Answer(Sub(f) CType(f, AdjustmentDialog).CloseButton.PerformClick())
        Raise(form.LabelSeven, "OnClick", EventArgs.Empty)
        Assert.Contains("'全体画像の色合い変更'", form.LabelEleven.Text)

        ' Mode 0 turns the guide off.
        Answer(Yes, choose(0))
        Raise(form.LabelSeventeen, "OnClick", EventArgs.Empty)
        Assert.Equal("現在ナビゲーション機能は休止中です", form.LabelEleven.Text)
    End Sub

    <Fact>
    Public Sub ExitAsksToSaveAfterAWriteAndCancelKeepsTheEditorOpen()
        Dim form = LoadBackground(Color.White)
        LoadOverlay(SolidImage(Dir & "/x.png", 20, 20, Color.Red))
        Click(form.ActionButton4)
        Dim asked As String = ""
        Answer(Sub(f)
                   ' The No button's text is read, and the dialog is closed without a choice,
                   ' which keeps the editor open.
                   asked = CType(f, ExitConfirmDialog).ButtonNo.Text
                   f.Close()
               End Sub)
        form.Close()
        Assert.Equal("未保存終了(N)", asked)
        Assert.True(form.Visible)

        Dim snapshots = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "/半透明仮保存"
        Assert.True(Directory.Exists(snapshots))
        ' No ends without saving: the form is disposed and the snapshot folder removed.
        Answer(Sub(f) CType(f, ExitConfirmDialog).ButtonNo.PerformClick())
        form.Close()
        Assert.True(form.IsDisposed)
        Assert.False(Directory.Exists(snapshots))
    End Sub

End Class
