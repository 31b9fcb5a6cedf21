''' <summary>
''' The names under which the forms call PhotoInfo (through AppSettings.PhotoReader).
''' </summary>
Partial Public Class PhotoInfo

    ''' <summary>
    ''' Each of the three bitmap loaders only forwards to GetThumbnail, so for one file name they
    ''' all return the same result.
    ''' </summary>
    Public Function LoadImage(ByVal TargetFileName As String) As Bitmap
        Return GetThumbnail(TargetFileName)
    End Function

    Public Function s画像描画読み込み(ByVal TargetFileName As String) As Bitmap
        Return GetThumbnail(TargetFileName)
    End Function

    Public Function LoadBitmap(ByVal TargetFileName As String) As Bitmap
        Return GetThumbnail(TargetFileName)
    End Function

    ''' <summary>
    ''' Forwards to ReadRotation; ApplyRotation below likewise only forwards to RotateBitmap.
    ''' </summary>
    Public Function GetRotation(ByVal FileName As String) As Integer
        Return ReadRotation(FileName)
    End Function

    Public Sub ApplyRotation(ByRef image As Bitmap, ByVal [cType] As String)
        RotateBitmap(image, [cType])
    End Sub

End Class
