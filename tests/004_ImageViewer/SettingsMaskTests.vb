''' <summary>
''' まとめ設定's 型抜き (mask cut-out), 一覧キー (key list) and バージョン情報 tabs.
''' </summary>
Public Class MaskSettingsRun
    Public ReadOnly Run As ViewerRun
    Public ReadOnly Shown As Dictionary(Of String, String)

    Public Sub New()
        ' The No and Yes answers each come before an OkButton press, so the first press is
        ' declined and the second goes ahead. sleep:3 leaves time for the mask files before a mask
        ' is picked at point 10,10 of the preview.
        Run = New ViewerRun(Pictures(), String.Join(";", "wait", OpenSettings,
            "answer:No", "press:OptionsForm.OkButton", "sleep:1", "value:Declined=ViewerState.IsActionRecorded",
            "answer:Yes", "press:OptionsForm.OkButton", "sleep:3",
            "press:OptionsForm.PreviewPictureBox=10,10", "value:Mask=ViewerState.ActionIndex", "value:Cut=ViewerState.IsActionRecorded",
            "set:OptionsForm.MinOpacityScroll=100", "value:MinOpacity=ViewerState.ActionCount",
            "set:OptionsForm.OverallOpacityScroll=120", "value:Overall=ViewerState.AlphaMax",
            "set:OptionsForm.SecondaryImageCombo=1", "value:Quality=ViewerState.ActionPriority",
            "press:OptionsForm.ResetButton2", "sleep:1",
            "press:OptionsForm.HelpButton", "value:Undone=ViewerState.ActionIndex",
            "press:OptionsForm.CancelButton", "sleep:2", "value:LoadMask=MaskDialog.Visible", "close:MaskDialog", "sleep:2",
            "press:OptionsForm.TitleTextBox", "sleep:1",
            "value:Version=OptionsForm.HintLabel01.Text", "value:Name=OptionsForm.HintLabel10.Text",
            "close:OptionsForm", "click:ExitMenuItem"))
        Shown = Values(Run)
    End Sub
End Class

Public Class SettingsMaskTests
    Implements IClassFixture(Of MaskSettingsRun)

    Private ReadOnly Runs As MaskSettingsRun
    Private ReadOnly Shown As Dictionary(Of String, String)

    Public Sub New(ByVal runs As MaskSettingsRun)
        Me.Runs = runs
        Shown = runs.Shown
    End Sub

    <Fact>
    Public Sub ResetMaskAsksAndMakesTheMaskSheet()
        Assert.Contains("現在の型マスクを削除して初期マスクに戻しますか", Shown("message"))
        ' Declined, nothing was cut; accepted, the ten masks are there.
        Assert.Equal("False", Shown("Declined"))
        ' "cg00" & i gives cg000 through cg009 for i from 0 to 9, the ten mask files. The second
        ' argument of Assert.True names the file that is missing.
        For i = 0 To 9
            Assert.True(File.Exists(Runs.Run.DataFolder & "/cg00" & i & ".png"), "cg00" & i)
        Next
    End Sub

    <Fact>
    Public Sub PickingAMaskCutsThePictureAndUndoTakesItBack()
        Assert.Equal("0", Shown("Mask"))
        Assert.Equal("True", Shown("Cut"))
        ' -1 is the action index after the undo, against 0 right after the mask was picked.
        Assert.Equal("-1", Shown("Undone"))
    End Sub

    <Fact>
    Public Sub OpacityBarsAndQualityApply()
        Assert.Equal("100", Shown("MinOpacity"))
        Assert.Equal("120", Shown("Overall"))
        Assert.Equal("1", Shown("Quality"))
    End Sub

    <Fact>
    Public Sub SaveWritesTheCutPictureToTheDesktopAndTheChangeFolder()
        ' Home is the run's home folder; the cut picture keeps p1's name with _変更 added.
        Assert.True(File.Exists(Runs.Run.Home & "/Desktop/p1_変更.png"))
        Assert.True(File.Exists(Runs.Run.Home & "/Pictures/Viewer保存/変更/p1_変更.png"))
    End Sub

    <Fact>
    Public Sub NewMaskOpensTheMaskLoader()
        Assert.Equal("True", Shown("LoadMask"))
    End Sub

    <Fact>
    Public Sub KeyListIsWrittenToTheDesktop()
        Dim list = File.ReadAllText(Runs.Run.Home & "/Desktop/Viewerショートカットキー一覧.txt")
        Assert.StartsWith("タスクバーをクリックして非透過にすると実行可能", list)
    End Sub

    <Fact>
    Public Sub VersionTabShowsTheVersionAndPicture()
        Assert.Contains("Version 1.0.0.0", Shown("Version"))
        Assert.Contains("p1.png", Shown("Name"))
    End Sub

End Class

''' <summary>
''' 型抜き's target screen on a host of two screens (an Xvfb of its own with Xinerama): the mouse
''' on the list shows the screens' labels, choosing the sub screen moves the picture there.
''' </summary>
Public Class TargetScreenTests

    <Fact>
    Public Sub TheSubScreenIsLabelledAndTakesThePicture()
        ' -displayfd 1 makes Xvfb print its display number on standard output, which is redirected
        ' so it can be read below. +xinerama joins the 1024x768 and 800x600 screens into one
        ' desktop.
        Dim screens As New ProcessStartInfo("Xvfb", "-displayfd 1 +xinerama -screen 0 1024x768x24 -screen 1 800x600x24") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim server = Process.Start(screens)
        ' DISPLAY is kept here to be put back in Finally, since it is process-wide and later tests
        ' use it.
        Dim display = Environment.GetEnvironmentVariable("DISPLAY")
        Try
            ' ReadLine waits until Xvfb has printed its number, and a line such as "5" becomes
            ' ":5". It is set before the ViewerRun is made.
            Environment.SetEnvironmentVariable("DISPLAY", ":" & server.StandardOutput.ReadLine().Trim())
            Dim run As New ViewerRun(Pictures(), String.Join(";", "wait", OpenSettings,
                "value:Items=OptionsForm.PrimaryImageCombo.Items",
                "press:OptionsForm.PrimaryImageCombo=enter", "sleep:1", "value:Label=MonitorInfoForm.Text",
                "set:OptionsForm.PrimaryImageCombo=1", "sleep:2", "value:Screen=ViewerState.ClickCount", "value:Bounds=MainForm2.Bounds",
                "click:ExitMenuItem"))
            Dim shown = Values(run)
            ' The combo's items come joined by "|".
            Assert.Equal("メイン ディスプレイに画像表示|サブ　ディスプレイに画像表示", shown("Items"))
            Assert.Equal("SubDisp ＃2", shown("Label"))
            Assert.Equal("1", shown("Screen"))
            ' 800x600 is the size of screen 1, the sub screen, so the picture window has taken
            ' that screen's size.
            Assert.Contains("Width=800,Height=600", shown("Bounds"))
        Finally
            ' This runs even when an assert fails, so the old DISPLAY comes back and the Xvfb
            ' process is killed.
            Environment.SetEnvironmentVariable("DISPLAY", display)
            server.Kill()
        End Try
    End Sub

End Class
