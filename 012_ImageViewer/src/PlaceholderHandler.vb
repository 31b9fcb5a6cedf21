''' <summary>
''' Holds three fields and eleven parameterless Subs named like button and form handlers. Each Sub
''' has an empty body and no Handles clause, so calling any of them does nothing.
''' </summary>
Public Class PlaceholderHandler
    Dim 擬似obj As Object
    Dim コピー元ファイルコピーサイズ As Object


    Dim 画像数 As Boolean = False



    Private Sub cmd10a_Click()

    End Sub

    Private Sub cmd10ab_Click()

    End Sub



    Private Sub cmd7_Click()


    End Sub


    Private Sub cmd8_Click()


    End Sub


    Private Sub cmd9_Click()


    End Sub


    Private Sub Form_Load()


    End Sub


    Private Sub Form_FName()


    End Sub




    Private Sub Form_Close()


    End Sub


    Private Sub Form_Resize()


    End Sub


    Private Sub Form_Activate()


    End Sub


    Private Sub Form_Unload()


    End Sub

End Class
