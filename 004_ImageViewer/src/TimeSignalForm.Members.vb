''' <summary>
''' What the time-signal window reports to the viewer (ViewerForm.f遷移実行).
''' </summary>
Public Enum 区分_遷移機械
    時報検出
    許容時間外検出
End Enum
