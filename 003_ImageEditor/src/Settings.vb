' Stand-in. The writer behind the password form (SettingsForm): what it stores is not in this part
' and nothing here reads it, so its steps do nothing. The password check in SettingsForm stays as it
' is, and nothing opens that form.
Public Class Settings
    Inherits System.Windows.Forms.Form

    Public Sub endsetting()
    End Sub

    Public Sub setting_write()
    End Sub

    Public Sub setting_write_commit()
    End Sub

    Public Sub setting_write_sentcash()
    End Sub

    Public Sub setting_write_load()
    End Sub

End Class
