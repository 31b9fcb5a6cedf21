' Event handlers on the options form push checkbox and combo box changes into the shared
' ViewerState and the main viewer window, and usually close or hide the form afterward. Most
' handlers return at once while _ignoreEvents is True, so the form can set its controls in code
' without triggering them; RunMenuAction and CloseThenRunAction have no such guard.
Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------------
    '　●イベント
    '-------------------------------------------------------------------------------
    Private Sub OpenDocument(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenDocumentCheck.CheckedChanged
        If _ignoreEvents = True Then Exit Sub

        ' Process.Start does not wait for the tool to exit, so the main window is restored right
        ' after launch; the export folder is quoted so a path with spaces stays one argument.
        If System.IO.File.Exists(ViewerState.PasteToolExeName) = True Then

            '非表示
            Me.Hide()
            ViewerState.ViewerWindowInstance.Hide()

            System.Diagnostics.Process.Start(ViewerState.PasteToolExeName, """" & ViewerState.ExportFolder & """")

            'メイン画面再表示
            ViewerState.ViewerWindowInstance.RestoreWindow()

        End If


    End Sub

    Private Sub EnableContextMenu(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuCheck.CheckedChanged
        If _ignoreEvents = True Then Exit Sub

        ViewerState.IsEnabled = True
        'グローバル変数を書き換える
        'Form1の画面に適用
        ViewerState.ViewerWindowInstance.ViewPanel.ContextMenuStrip = ViewerState.ViewerWindowInstance.ToolContextMenu
        App.Settings.Core.Imaging2.CanvasController.Reload()
        Me.Close()
    End Sub

    Private Sub ApplyDisplayMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles LayoutCombo.SelectedIndexChanged
        If _ignoreEvents = True Then Exit Sub

        ViewerState.IsBusy = False

        ' Index 0 leaves the form open with no change beyond clearing IsBusy; other items are
        ' chosen by their leading text, and an item matching none of the three prefixes only hides
        ' and closes the form.
        If LayoutCombo.SelectedIndex = 0 Then
            Exit Sub
        End If
        Dim typ As String
        Dim ind As Integer

        ind = LayoutCombo.SelectedIndex
        typ = LayoutCombo.Items(ind).ToString

        Me.Hide()

        If Mid(typ, 1, 2) = "表示" Then

            ViewerState.IsEnabled = True
            'グローバル変数を書き換える
            'Form1の画面に適用
            ViewerState.ViewerWindowInstance.ViewPanel.ContextMenuStrip = ViewerState.ViewerWindowInstance.ToolContextMenu
            ViewerState.ViewerWindowInstance.EnterPresentationMode()
        ElseIf Mid(typ, 1, 4) = "シンプル" Then
            ViewerState.IsEnabled = False
            ViewerState.IsCursorHidden = True

            ViewerState.ViewerWindowInstance.ApplyMenuLayout()
        ElseIf Mid(typ, 1, 3) = "全機能" Then
            ViewerState.IsEnabled = False
            ViewerState.IsCursorHidden = False

            ViewerState.ViewerWindowInstance.ApplyMenuLayout()
        End If

        Me.Close()

    End Sub

    Private Sub RunMenuAction(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuActionCheck.CheckedChanged
        ViewerState.ViewerWindowInstance.OnStartSlideshowClick(sender, e)

        Me.Close()
    End Sub

    ''' <summary>
    ''' The form closes before the main window's tick handler runs, and the checkbox is passed on as
    ''' the sender.
    ''' </summary>
    Private Sub CloseThenRunAction(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseActionCheck.CheckedChanged
        Me.Close()
        ViewerState.ViewerWindowInstance.OnFollowTick(sender, e)
    End Sub

    Private Sub SyncCheckedState(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveOnExitCheck.CheckedChanged

        If _ignoreEvents = True Then Exit Sub

        'チェックボックスから引っ張る
        ViewerState.IsSorted = SaveOnExitCheck.Checked
        ' The menu item mirrors the checkbox through IsSorted, so both show the same state.
        ViewerState.ViewerWindowInstance.MergeLayerItem.Checked = ViewerState.IsSorted
    End Sub

End Class
