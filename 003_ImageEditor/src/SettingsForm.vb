''' <summary>
''' Checks text typed into the form against a small checksum and, when it matches, triggers a
''' settings-write call on the shared workspace settings object. Each of the four text boxes' change
''' handlers passes text to mojide with its own expected value from 0 to 3 and its own flag, always
''' calls endsetting, and then writes only if check_okay is True. The four buttons act as a
''' one-of-four selector shown by colour. On load, the form sets its title to the current time and
''' allocates a large bitmap.
''' </summary>
Public Class SettingsForm
    Private aa_started As String
    Private aa_changed1 As String
    Private aa_owner As String
    Private aa_id As String
    ''' <summary>
    ''' Set True by mojide when the first box's text folds to 0; every TextChanged handler tests
    ''' this flag before writing, and nothing here sets it back to False.
    ''' </summary>
    Private check_okay As Boolean
    Private check_okay2 As Boolean
    Private check_okay3 As Boolean
    Private check_okay4 As Boolean
    Private tempimage2 As Bitmap = New Bitmap(32, 24)

    Private Sub SettingsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Now
        tempimage2 = New Bitmap(12000, 9000)

    End Sub

    ''' <summary>
    ''' Runs the character codes through three passes and folds the result into a value from 0 to
    ''' 17, setting okay to True when it equals dmy. okay is never set to False here, so a caller's
    ''' flag stays True once set.
    ''' </summary>
    Private Sub mojide(ByVal aa As String, ByVal dmy As Integer, ByRef okay As Boolean)
        Dim moji_code As Integer
        Dim w1 As Integer
        Dim w2 As Integer
        Dim dmyketa As Integer
        For moji = 1 To Len(aa)
            moji_code = Asc(Mid(aa, moji, 1))

            w1 = w1 + moji_code * moji
            w2 = w2 * ((moji_code Mod 16) + 1) * moji
            ' The mask terms take bit fields of w1 and w2: And 240 then /16 gives bits 4 to 7, and
            ' And 12 then /4 gives bits 2 to 3, so these divisions are exact.
            dmyketa = dmyketa + (w1 * w2) + ((w1 And 15) * (w2 And 3) * 16) + (Int(w1 And 240) / 16) * (Int(w2 And 12) / 4)
        Next
        For moji = 1 To Len(aa)
            moji_code = Asc(Mid(aa, moji, 1))
            w1 = w1 + moji_code * moji * moji
            w2 = w2 * ((moji_code Mod 16) + 1) * moji * moji * moji
            dmyketa = dmyketa + (w1 * w2) + ((w1 And 15) * (w2 And 3) * 16) + (Int(w1 And 240) / 16) * (Int(w2 And 12) / 4)
        Next
        ' Only the third pass's sum reaches the fold, but the first two passes still count because
        ' w1 and w2 carry their values into it.
        dmyketa = 0
        For moji = 1 To Len(aa)
            moji_code = Asc(Mid(aa, moji, 1))
            w1 = w1 + moji_code
            w2 = w2 * ((moji_code Mod 16) + 1)
            dmyketa = dmyketa + (w1 * w2) + ((w1 And 15) * (w2 And 3) * 16) + (Int(w1 And 240) / 16) * (Int(w2 And 12) / 4)
        Next

        ' Adds bits 0 to 2, bits 3 to 5 and bits 6 to 7 as small numbers, so the result runs from
        ' 0 to 17. For example, 77 (binary 1001101) gives 5 + 1 + 1 = 7.
        dmyketa = (dmyketa And 7) + Int(dmyketa And 56) / 8 + Int(dmyketa And 192) / 64
        If dmyketa = dmy Then okay = True
    End Sub

    Private Sub FirstPasswordBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstPasswordBox.TextChanged
        aa_started = FirstPasswordBox.Text
        mojide(aa_started, 0, check_okay)
        ' endsetting runs on every change, whether or not the text matched, and always before any
        ' write.
        Viewer.Services.AppState.Workspace.Settings.endsetting()
        If check_okay = True Then
            Viewer.Services.AppState.Workspace.Settings.setting_write()
        End If
    End Sub

    Private Sub ChangePasswordBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangePasswordBox.TextChanged
        aa_changed1 = FirstPasswordBox.Text
        ' The expected value here is 1 and the result goes into check_okay2, while the write below
        ' depends on check_okay.
        mojide(aa_changed1, 1, check_okay2)
        Viewer.Services.AppState.Workspace.Settings.endsetting()
        If check_okay = True Then
            Viewer.Services.AppState.Workspace.Settings.setting_write_commit()
        End If



    End Sub

    Private Sub UserBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserBox.TextChanged
        aa_owner = FirstPasswordBox.Text
        mojide(aa_owner, 2, check_okay3)
        Viewer.Services.AppState.Workspace.Settings.endsetting()
        If check_okay = True Then
            Viewer.Services.AppState.Workspace.Settings.setting_write_sentcash()
        End If
    End Sub

    Private Sub IdBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IdBox.TextChanged
        aa_id = FirstPasswordBox.Text
        mojide(aa_id, 3, check_okay4)
        Viewer.Services.AppState.Workspace.Settings.endsetting()
        If check_okay = True Then
            Viewer.Services.AppState.Workspace.Settings.setting_write_load()
        End If
    End Sub


    Private Sub ButtonOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOne.Click
        ' Resetting all four buttons first leaves only the clicked one cyan, whichever button was
        ' highlighted before.
        ButtonOne.BackColor = DefaultBackColor
        ButtonTwo.BackColor = DefaultBackColor
        ButtonThree.BackColor = DefaultBackColor
        ButtonFour.BackColor = DefaultBackColor

        ButtonOne.BackColor = Color.Cyan
    End Sub

    Private Sub ButtonTwo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTwo.Click
        ButtonOne.BackColor = DefaultBackColor
        ButtonTwo.BackColor = DefaultBackColor
        ButtonThree.BackColor = DefaultBackColor
        ButtonFour.BackColor = DefaultBackColor

        ButtonTwo.BackColor = Color.Cyan
    End Sub

    Private Sub ButtonThree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThree.Click
        ButtonOne.BackColor = DefaultBackColor
        ButtonTwo.BackColor = DefaultBackColor
        ButtonThree.BackColor = DefaultBackColor
        ButtonFour.BackColor = DefaultBackColor

        ButtonThree.BackColor = Color.Cyan
    End Sub

    Private Sub ButtonFour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFour.Click
        ButtonOne.BackColor = DefaultBackColor
        ButtonTwo.BackColor = DefaultBackColor
        ButtonThree.BackColor = DefaultBackColor
        ButtonFour.BackColor = DefaultBackColor

        ButtonFour.BackColor = Color.Cyan
    End Sub
End Class
