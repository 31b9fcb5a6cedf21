Imports ImageBrowser

''' <summary>
''' Checking all, none or the opposite; the filter panel with its counts; checking and unchecking
''' what the filters let through.
''' </summary>
Public Class FilterTests

    Private ReadOnly Folder As String = NewFolder("filter")

    Public Sub New()
        Picture(Folder, "a.jpg", 600, 400, Color.Red)
        Picture(Folder, "b.jpg", 100, 300, Color.Green)
        RatedPicture(Folder, "c.jpg", 4)
        AnimatedGif(Folder, "d.gif")
        File.SetLastWriteTime(Path.Combine(Folder, "b.jpg"), Now.AddYears(-20))
        LoadFolder(Folder)
        ' Every filter open (maximum before minimum, as a minimum above the maximum is refused).
        Main.XMaxNumeric.Value = 65536
        Main.XMinNumeric.Value = 1
        Main.YMaxNumeric.Value = 65536
        Main.YMinNumeric.Value = 1
        Main.XMinCheckBox.Checked = True
        Main.NoRatingCheckBox.Checked = True
        Main.GifAnimationCheckBox.Checked = False
    End Sub

    <Fact>
    Public Sub CheckAllNoneAndInvert()
        Main.DeselectAllCheckBox.Checked = True
        Assert.Equal("0000", Checks())
        AppState.Entries(2).IsChecked = True
        Main.InvertAllCheckBox.Checked = True
        Assert.Equal("1011", Checks())
        Main.SelectAllCheckBox.Checked = True
        Assert.Equal("1111", Checks())
        Assert.Equal("選択 4/4", Main.SelectedCountLabel.Text)
        ' Each box acts once and clears itself.
        Assert.False(Main.SelectAllCheckBox.Checked)
    End Sub

    <Fact>
    Public Sub FilterPanelCountsEachFilterAndHidesWhatFails()
        Main.XMaxNumeric.Value = 500
        Main.XMinNumeric.Value = 70
        Main.YMaxNumeric.Value = 350
        Main.YMinNumeric.Value = 50
        ' A minimum above the maximum is pulled back to the maximum.
        Main.YMinNumeric.Value = 400
        Assert.Equal(350D, Main.YMinNumeric.Value)
        Main.YMinNumeric.Value = 50
        Main.NoRatingCheckBox.Checked = False
        Wait(300)
        Assert.Equal("該当 2", Main.MatchXLabel.Text)       ' b, c (d is 50 wide)
        Assert.Equal("該当 3", Main.MatchYLabel.Text)       ' b, c, d
        Assert.Equal("該当 3", Main.MatchUpdatedLabel.Text) ' b is 20 years old
        Assert.Equal("該当 1", Main.MatchRatingLabel.Text)  ' c, the only rated one
        Assert.Equal("該当 1", Main.MatchGifLabel.Text)
        Assert.Equal("1 / 4", Main.PlannedSelectionLabel.Text)
        Assert.True(AppState.Entries(3).表示対象)

        Main.NoRatingCheckBox.Checked = True
        Main.GifAnimationCheckBox.Checked = True
        Main.XMinCheckBox.Checked = False
        Wait(300)
        Assert.Equal("1 / 4", Main.PlannedSelectionLabel.Text)
        Assert.True(AppState.Entries(4).表示対象)
        Assert.False(Main.XMinNumeric.Enabled)
    End Sub

    <Fact>
    Public Sub SelectAndExcludeButtonsActOnWhatTheFiltersLetThrough()
        Main.GifAnimationCheckBox.Checked = True
        Wait(300)
        Main.DeselectAllCheckBox.Checked = True
        Answer(DialogResult.Yes)
        Main.SelectOnlyButton.PerformClick()
        Assert.Equal({"この条件の画像のみのチェックを(on)選択しますか"}, Done())
        Assert.Equal("0001", Checks())
        Main.SelectAllCheckBox.Checked = True
        Answer(DialogResult.Yes)
        Main.ExcludeButton.PerformClick()
        Done()
        Assert.Equal("1110", Checks())
    End Sub

End Class
