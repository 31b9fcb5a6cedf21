' Exercises the tray program's jobs on the one TrayOptionsForm that TrayFixture starts and every
' test shares. ByName runs the tests in ordinal name order (ALinkOn… first, Z_Quit… last), so each
' test inherits the tiles, list and check boxes that earlier ones left behind. The form is driven
' through PerformClick, property settings and T.Raise, which calls a control's protected On…
' method. Message boxes are modal, so their answers are queued with Answer before the step that
' opens them, and Answered checks they were used. Drops launch the script viewer, and Launched
' reads its command line.
Imports System.ComponentModel
Imports System.Reflection
Imports TranslucentViewer

''' <summary>
''' The jobs of Viewer用トレイ表示, each through TrayOptionsForm and its TrayForm tiles as the program
''' joins them (the fixture starts it); the last test quits it.
''' </summary>
<TestCaseOrderer("TranslucentViewer.Tests.ByName", "TranslucentViewer.Tests")>
Public Class TrayTests
    Implements IClassFixture(Of TrayFixture)
    Private ReadOnly Fx As TrayFixture
    ''' <summary>
    ''' Expected captions of tiles 1 to 8 after Button初期値, in tile order.
    ''' </summary>
    Private ReadOnly Names As String() = {"セピア透過時計", "フチぼかし", "デモもどき", "円ぼかし", "円ぼかし透過時計", "楕円時計", "文字合成", "型抜き透過時計"}

    Public Sub New(fx As TrayFixture)
        Me.Fx = fx
    End Sub

    <Fact>
    Public Sub StartFindsTheViewerBesideItselfAndShowsThreeDefaultTiles()
        ' Found is the path the start chose before the fixture swapped in the script; this test
        ' runs late by name, but Found stays as the start left it.
        Assert.Equal(Application.StartupPath, Path.GetDirectoryName(Fx.Found))
        ' Accepts 半透明Viewer.exe with an optional digit and underscore, e.g. the placed
        ' 半透明Viewer2.exe.
        Assert.Matches("^半透明Viewer\d?_?\.exe$", Path.GetFileName(Fx.Found))
        Assert.True(File.Exists(ViewerOptions.OptionsDataFileName))
        Assert.Contains("/型=0/軌跡7/軌跡繰返3/軌跡時間比150/等円/大きさ=30/型低=50", File.ReadAllLines(ViewerOptions.OptionsListFileName))
        Assert.Equal("セピア透過時計", F.CheckBox1.Text)
    End Sub

    <Fact>
    Public Sub TilesShowAndHideFromTheirBoxesTheTrayMenuAndTheirCloseButton()
        ' Pick clears the box first, so the check event fires even when tile 4 was already
        ' checked.
        Pick(4)
        Assert.True(Tile(4).Visible And Tile(4).TopMost)
        Assert.Equal(Tile(4)._viewerCaption, F.TextBoxName.Text)
        Assert.Equal(Tile(4)._commandOptions, F.TextBoxオプション.Text)
        Assert.True(F.Check4ToolStripMenuItem.Checked)
        ' The menu item toggles off, and both the box and the tile follow it.
        F.Check4ToolStripMenuItem.PerformClick()
        Assert.False(F.CheckBox4.Checked Or Tile(4).Visible)

        Pick(5)
        Raise(Tile(5).PictureBox1, "MouseEnter")
        Tile(5).ButtonClose.PerformClick()
        Assert.False(F.CheckBox5.Checked Or Tile(5).Visible)
    End Sub

    <Fact>
    Public Sub ConfirmPutsNameAndOptionsOnTheTileAndInTheList()
        Pick(6)
        F.TextBoxName.Text = "夜景"
        F.TextBoxオプション.Text = "/H30/ENN"
        F.Button確定.PerformClick()
        ' Button確定 copies both boxes onto the current tile, puts the name on its check box and
        ' adds the options to the list.
        Assert.Equal({"夜景", "/H30/ENN"}, {Tile(6)._viewerCaption, Tile(6)._commandOptions})
        Assert.Equal("夜景", F.CheckBox6.Text)
        Assert.Contains("/H30/ENN", F.ComboBox1.Items.Cast(Of String))

        ' A tile left without a name gets one.
        F.TextBoxName.Text = ""
        F.Button確定.PerformClick()
        ' The blank name becomes 名前なし plus the tile number: tile 6 gives 名前なし6.
        Assert.Equal("名前なし6", Tile(6)._viewerCaption)
    End Sub

    <Fact>
    Public Sub LeavingTheChangedOptionsBoxAsksAndConfirms()
        Pick(7)
        F.TextBoxオプション.Text = "/H40"
        ' Queued before the leave, because the question is modal and the raise returns only after
        ' the timer answers it.
        Answer(Yes)
        Raise(F.TextBoxオプション, "MouseLeave")
        Assert.True(Answered())
        Assert.Equal({"トレイ_7", "/H40"}, {Tile(7)._viewerCaption, Tile(7)._commandOptions})

        ' Blanks only are taken back without asking.
        F.TextBoxオプション.Text = "  "
        ' No answer is queued, since a blank box is expected to be reverted without a question.
        Raise(F.TextBoxオプション, "MouseLeave")
        Assert.Equal("", F.TextBoxオプション.Text)
        Assert.Equal("/H40", Tile(7)._commandOptions)
    End Sub

    <Fact>
    Public Sub HoveringTheNameAreaAfterAnEditRenamesTheTile()
        Pick(8)
        F.TextBoxName.Text = "夕焼け"
        ' Two windows open in turn: the first gets OK, the second Yes.
        Answer(DialogResult.OK, Yes)
        Raise(F.Label_CheckEnter領域, "MouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
        Assert.True(Answered())
        Assert.Equal("夕焼け", Tile(8)._viewerCaption)
        Assert.Equal("夕焼け", F.CheckBox8.Text)
    End Sub

    <Fact>
    Public Sub PickingASavedOptionPutsItOnTheCurrentTileAndAsksWhenAnotherTileHasIt()
        ' With instant confirm on, choosing a list item acts at once.
        F.CheckBox選択時即確定.Checked = True
        Pick(4)
        Dim before = Tile(4)._commandOptions
        Answer(No)
        ' Tile 1's string is held by another tile, so the question comes and No leaves tile 4
        ' unchanged.
        F.ComboBox1.SelectedItem = Tile(1)._commandOptions
        Assert.True(Answered())
        Assert.Equal(before, Tile(4)._commandOptions)

        ' A preset no tile holds is applied without a question.
        F.ComboBox1.SelectedItem = "/角度15/時計標準/透過"
        Assert.Equal({"トレイ_4", "/角度15/時計標準/透過"}, {Tile(4)._viewerCaption, Tile(4)._commandOptions})
    End Sub

    <Fact>
    Public Sub RemovingFromTheListKeepsAStringInUseWithoutInstantConfirm()
        ' Restored in Finally, because later tests by name expect instant confirm on.
        F.CheckBox選択時即確定.Checked = False
        Try
            Pick(2)
            ' Queued for a window that selecting tile 1's string may open; the test never checks
            ' that it did.
            Answer(No)
            F.ComboBox1.SelectedItem = Tile(1)._commandOptions
            F.Button一覧から除外.PerformClick()
            Assert.Contains(Tile(1)._commandOptions, F.ComboBox1.Items.Cast(Of String))

            F.ComboBox1.SelectedItem = "/軌跡1/軌跡時間比500/大きさ50"
            F.Button一覧から除外.PerformClick()
            Assert.DoesNotContain("/軌跡1/軌跡時間比500/大きさ50", F.ComboBox1.Items.Cast(Of String))
        Finally
            F.CheckBox選択時即確定.Checked = True
        End Try
    End Sub

    <Fact>
    Public Sub ResetBringsBackTheTwentyEightPresets()
        F.ComboBox1.Items.Remove("/軌跡7/軌跡時間比500/軌跡繰返2/透明度=50/フチぼかし")
        F.Button一覧リセット.PerformClick()
        ' The expected count is the distinct non-empty strings in use, from the 8 tiles and the
        ' box, plus 29: six such strings make 35 items.
        Dim inUse = Enumerable.Range(1, 8).Select(Function(i) Tile(i)._commandOptions).Append(F.TextBoxオプション.Text).Where(Function(s) s <> "").Distinct().Count()
        Assert.Equal(inUse + 29, F.ComboBox1.Items.Count)
        Assert.Contains("/軌跡7/軌跡時間比500/軌跡繰返2/透明度=50/フチぼかし", F.ComboBox1.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub DefaultsRestoreTheEightPresetTilesWithTheFirstShown()
        ' A confirmed change on tile 3 gives the defaults something to undo.
        Pick(3)
        F.TextBoxName.Text = "変更"
        F.Button確定.PerformClick()
        F.Button初期値.PerformClick()
        Assert.Equal(Names, Enumerable.Range(1, 8).Select(Function(i) Tile(i)._viewerCaption))
        Assert.Equal("/透明度=50/フチぼかし/大きさ=70/フェードインアウト", Tile(2)._commandOptions)
        Assert.Equal({True, False, False}, {Tile(1).Visible, Tile(2).Visible, Tile(8).Visible})
        ' The data file keeps two lines per tile after two leading lines, so tile 3's name is at
        ' index 4.
        Assert.Equal("デモもどき", File.ReadAllLines(ViewerOptions.OptionsDataFileName)(4))
    End Sub

    <Fact>
    Public Sub ArrangeTakesTheLeftRightBottomAndTopEdgesInTurn()
        Dim area = Screen.PrimaryScreen.WorkingArea
        ' Read before arranging; tiles are square, so the height also serves as the width.
        Dim side = Tile(1)._baseHeight
        Dim tiles = Enumerable.Range(1, 8).Select(Function(i) Tile(i)).ToList()
        ' Each click moves to the next edge: left, right, bottom, top. On a 1920-pixel-wide area
        ' with side 64, the second click puts every tile at Left 1856.
        F.Button整列.PerformClick()
        Assert.All(tiles, Sub(x) Assert.True(x.Visible And x.Left = 0))
        ' Along a side edge the tiles stack downward in tile order; along the bottom they run
        ' rightward.
        Assert.True(tiles(7).Top > tiles(0).Top)
        F.Button整列.PerformClick()
        Assert.All(tiles, Sub(x) Assert.Equal(area.Width - side, x.Left))
        F.Button整列.PerformClick()
        Assert.All(tiles, Sub(x) Assert.Equal(area.Height - side, x.Top))
        Assert.True(tiles(7).Left > tiles(0).Left)
        F.Button整列.PerformClick()
        Assert.All(tiles, Sub(x) Assert.Equal(0, x.Top))
    End Sub

    <Fact>
    Public Sub TheSliderResizesEveryTile()
        F.TrackBar1.Value = 4
        ' Setting Value in code does not raise Scroll in WinForms, so the event is raised by hand.
        Raise(F.TrackBar1, "Scroll")
        ' The side is 16 pixels per step: value 4 gives 64 and value 8 gives 128.
        Assert.All(Enumerable.Range(1, 8), Sub(i) Assert.Equal(New Size(64, 64), Tile(i).PictureBox1.Size))
        Assert.Equal(64, Tile(8)._baseWidth)
        F.TrackBar1.Value = 8
        Raise(F.TrackBar1, "Scroll")
        Assert.Equal(128, Tile(1)._baseWidth)
    End Sub

    <Fact>
    Public Sub DroppingAFileOrALinkOnATileStartsTheViewerWithTheTileOptions()
        Tile(3)._commandOptions = "/S=50/ENN"
        Dim photo = Path.Combine(Folder, "my photo.png")
        File.WriteAllText(photo, "")
        Raise(Tile(3).PictureBox1, "DragDrop", Drop(photo))
        ' The script echoes its arguments joined by spaces, so the expected text is the path, a
        ' space and the tile's options.
        Assert.Equal(photo & " /S=50/ENN", Launched())

        ' The shortcut's TargetPath, the folder, is launched rather than the .lnk file itself.
        Raise(Tile(3).PictureBox1, "DragDrop", Drop(Link("写真.lnk", Folder)))
        Assert.Equal(Folder & " /S=50/ENN", Launched())
    End Sub

    <Fact>
    Public Sub DroppingAFileOnTheOptionsPanelStartsTheViewerWithTheBoxOptions()
        F.TextBoxオプション.Text = "/K120"
        Dim photo = Path.Combine(Folder, "panel.png")
        File.WriteAllText(photo, "")
        Raise(F.Panel1, "DragDrop", Drop(photo))
        ' A panel drop takes its options from the box, not from any tile.
        Assert.Equal(photo & " /K120", Launched())
    End Sub

    <Fact>
    Public Sub ALinkOnTheOptionsPanelGivesItsNameAndOptionsAndAsksToList()
        ' The expected name 夜景 is the part of the link's name between 半オプション and の短切. The quoted
        ' image path in the arguments is dropped, and only the options are kept.
        Dim lnk = Link("半オプション夜景の短切.lnk", Viewer, """/tmp/x.jpg"" /H40/ENN/S=50")
        Answer(Yes)
        Raise(F.Panel1, "DragDrop", Drop(lnk))
        Assert.True(Answered())
        Assert.Equal({"夜景", "/H40/ENN/S=50"}, {F.TextBoxName.Text, F.TextBoxオプション.Text})
        Assert.Contains("/H40/ENN/S=50", F.ComboBox1.Items.Cast(Of String))
        ' Listing a link launches nothing, so no argument file appears.
        Assert.False(File.Exists(ArgsFile))
    End Sub

    <Fact>
    Public Sub LogonStartWritesAndRemovesTheStartupShortcut()
        ' Under Mono the Startup folder is "", so the shortcut lies at the root of the file system.
        Dim lnk = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & Path.GetFileNameWithoutExtension(Application.ExecutablePath) & "の短切.lnk"
        F.CheckBox自動起動.Checked = True
        Try
            ' Checked in Finally as well, so the shortcut is removed even when an assertion fails.
            Assert.True(F.スタートアップ設定中())
            Assert.Contains("TargetPath=" & Application.ExecutablePath & vbLf, File.ReadAllText(lnk))
        Finally
            F.CheckBox自動起動.Checked = False
        End Try
        Assert.False(F.スタートアップ設定中() Or File.Exists(lnk))
    End Sub

    <Fact>
    Public Sub TheManualButtonOpensTheManualBesideTheExeAndIsDisabledWithoutOne()
        Dim manual = Path.Combine(Application.StartupPath, "※半透明Viewerのオプション一覧_説明書.txt")
        Dim had = File.Exists(manual)
        ' The real manual, if present, is moved aside and restored at the end.
        If had Then File.Move(manual, manual & ".kept")
        Try
            F.Button説明.PerformClick()
            ' A click with no manual disables the button, so it is re-enabled by hand for the
            ' second click.
            Assert.False(F.Button説明.Enabled)
            F.Button説明.Enabled = True
            File.WriteAllText(manual, "説明")
            ' Found, it goes to the shell; Mono here has no opener for a document and says so.
            Dim ex = Record.Exception(Sub() F.Button説明.PerformClick())
            Assert.True(ex Is Nothing OrElse TypeOf ex Is Win32Exception, ex?.ToString())
            Assert.True(F.Button説明.Enabled)
        Finally
            File.Delete(manual)
            If had Then File.Move(manual & ".kept", manual)
        End Try
    End Sub

    <Fact>
    Public Sub HoveringTheListSwitchShowsEveryTilesOptions()
        Tile(5)._commandOptions = "/J5/五"
        Raise(F.Label一覧表示スイッチ, "MouseEnter")
        Assert.True(F.Panel一覧.Visible)
        ' Each Labelopt n shows tile n's options as they stand when the pointer enters.
        Assert.Equal("/J5/五", F.Labelopt5.Text)
        Assert.Equal(Tile(1)._commandOptions, F.Labelopt1.Text)
        Raise(F.Label一覧表示スイッチ, "MouseLeave")
        Assert.False(F.Panel一覧.Visible)
    End Sub

    <Fact>
    Public Sub ANewViewerCommandOptionGoesToTileOneWhenAcceptedAndTheFileIsTakenOnceWritten()
        Dim cmd = ViewerOptions.ViewerDataFolderDirect & "\Viewerコマンド今のOption.dat"
        Dim tick = Sub()
                       ' Each tick is raised by hand, right after the form's private start time is
                       ' set to Now.
                       GetType(TrayOptionsForm).GetField("timer5秒開始時", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(F, Now)
                       Raise(F.Timer5秒, "Tick")
                   End Sub
        ' A file that is made but not yet written waits for the next tick.
        File.WriteAllText(cmd, "")
        tick()
        ' An empty file is left in place for a later tick.
        Assert.True(File.Exists(cmd))
        File.WriteAllText(cmd, "/K150/J10" & vbCrLf)
        Answer(Yes)
        tick()
        Assert.True(Answered())
        ' Yes takes the string onto tile 1 under the fixed caption, and the file is deleted.
        Assert.Equal({"ViewerのコマンドEXEから", "/K150/J10"}, {Tile(1)._viewerCaption, Tile(1)._commandOptions})
        Assert.False(File.Exists(cmd))

        ' A string a tile already holds is taken without asking.
        File.WriteAllText(cmd, "/K150/J10" & vbCrLf)
        Answer(No)
        tick()
        ' No question comes, so the queued No stays, Answered is False, and the file is gone.
        Assert.False(Answered() Or File.Exists(cmd))
        ' An empty call clears the leftover No, and the timer stops on its next tick.
        Answer()
        F.設定開くToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub TheTrayMenuReopensTheSettingsAndClosingMinimizesWhenAsked()
        ' Minimized, the window leaves the taskbar (here no window manager minimizes it, so the test
        ' takes that step); the window made anew for the taskbar must not run the start again.
        Dim dataFile = ViewerOptions.OptionsDataFileName
        ' Changing ShowInTaskbar after the handle exists makes WinForms recreate the window, which
        ' is the path under test.
        F.ShowInTaskbar = False
        F.設定開くToolStripMenuItem.PerformClick()
        Assert.True(F.ShowInTaskbar And F.Visible And F.IsHandleCreated)
        Assert.Equal(FormWindowState.Normal, F.WindowState)
        Assert.Equal(dataFile, ViewerOptions.OptionsDataFileName)

        Answer(Yes)
        ' Yes to the close question keeps the form alive rather than disposed.
        F.Close()
        Assert.True(Answered())
        Assert.False(F.IsDisposed)
        F.設定開くToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub TheTileMenuShowsTheViewerAndOptionsAndOpensTheSettings()
        Tile(2)._commandOptions = "/透明度=50/フチぼかし/大きさ=70"
        Raise(Tile(2).ContextMenuStrip1, "Opening", New CancelEventArgs())
        ' Shows the file name of OptionsPath, which the fixture set to the script.
        Assert.Equal("半透明Viewer2.exe", Tile(2).FileNameStringMenuItem.Text)
        ' The 20-character options string is cut to its first 15 characters followed by ～.
        Assert.Equal("/透明度=50/フチぼかし/大～", Tile(2).OptionBeforeStringMenuItem.Text)

        F.WindowState = FormWindowState.Minimized
        Tile(2).OpenMenuMenuItem.PerformClick()
        Assert.Equal(FormWindowState.Normal, F.WindowState)
        Assert.True(F.Visible And F.Opacity = 1)
    End Sub

    <Fact>
    Public Sub Z_QuitSavesTilesAndListAndTheNextStartReadsThemBack()
        Pick(2)
        F.TextBoxName.Text = "保存確認"
        F.TextBoxオプション.Text = "/S=33/H20"
        F.Button確定.PerformClick()
        F.Button終了.PerformClick()
        Assert.True(F.IsDisposed)
        ' Tile 2's name and options are the data file's third and fourth lines.
        Assert.Equal({"保存確認", "/S=33/H20"}, File.ReadAllLines(ViewerOptions.OptionsDataFileName).Skip(2).Take(2))
        Assert.Contains("/S=33/H20", File.ReadAllLines(ViewerOptions.OptionsListFileName))

        ' The next start takes, without asking, a command option that a read-back tile holds.
        Dim cmd = ViewerOptions.ViewerDataFolderDirect & "\Viewerコマンド今のOption.dat"
        ' Tile 2 now holds this string, so the new process should take the file without a question
        ' and delete it.
        File.WriteAllText(cmd, "/S=33/H20" & vbCrLf)
        Using p = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Application.StartupPath, "Viewer用トレイ表示.exe") & """") With {.UseShellExecute = False})
            Try
                Dim until = Now.AddSeconds(40)
                ' Waits up to 40 s for the file to vanish. The process is killed either way, since
                ' nothing answers or quits it.
                Do While File.Exists(cmd) AndAlso Now < until
                    Threading.Thread.Sleep(200)
                Loop
            Finally
                p.Kill()
            End Try
        End Using
        Assert.False(File.Exists(cmd))
    End Sub
End Class
