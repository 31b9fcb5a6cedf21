''' <summary>
''' Content signature of a file, to tell files with the same bytes apart from others. ComputeSignature gives the
''' signature under a key (the hash kind; "" picks MD5) and hands back the key it used, so later
''' files are compared under the same one.
''' </summary>
Public Class FileFingerprint

    Private _hash As Security.Cryptography.HashAlgorithm

    Public Function ComputeSignature(ByVal path As String, ByVal key As String, ByRef usedKey As String) As String
        If key = "" Then key = "MD5"
        If _hash Is Nothing Then _hash = Security.Cryptography.HashAlgorithm.Create(key)
        usedKey = key
        Using stream As IO.Stream = IO.File.OpenRead(path)
            Return BitConverter.ToString(_hash.ComputeHash(stream))
        End Using
    End Function

    Public Sub Close()
        If _hash IsNot Nothing Then _hash.Dispose()
        _hash = Nothing
    End Sub

End Class
