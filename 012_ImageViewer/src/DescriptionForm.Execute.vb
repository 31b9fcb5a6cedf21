Partial Public Class DescriptionForm

    ' ActionComboBox の項目 (簡易実行例.txt の § 見出し) を説明の窓に出す
    Public Sub Execute(ByVal 選択 As Object)
        ShowSection(選択)
    End Sub

End Class
