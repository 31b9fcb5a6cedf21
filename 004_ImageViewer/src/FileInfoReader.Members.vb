Partial Public Class FileInfoReader

    ''' <summary>
    ''' Folder and extension of the file ReadFileInfo read last.
    ''' </summary>
    Public FolderName As String
    Public KindText As String
    Public EntryName As String
    Public EntryPath As String
    Public OrientationBefore As Integer
    Public OrientationAfter As Integer

    ''' <summary>
    ''' Finds the detail columns (ReadFileDetails) once at start.
    ''' </summary>
    Public Sub LoadFromPath(ByVal s As String)
        ReadFileDetails(s)
    End Sub

    Public Function ReadInfo(ByVal s As String) As Integer
        Return ReadFileInfo(s)
    End Function

    Public Sub ReadImageSize(ByVal s As String)
        LoadImageSize(s)
    End Sub

    ''' <summary>
    ''' The turn of the stored picture in degrees (0 when upright), as ReadNumericDetails reads it.
    ''' </summary>
    Public Function GetRotation(ByVal s As String) As Integer
        Return ReadNumericDetails(s)
    End Function

    Public Function GetOrientation(ByVal s As String) As Integer
        Return ReadNumericDetails(s)
    End Function

    Public Function GetRotationCode(ByVal s As String) As Integer
        Return ReadNumericDetails(s)
    End Function

    Public Function FormatDateText(ByVal st As Date) As String
        Return FormatDate(st)
    End Function

    Public ReadOnly Property DateText As String
        Get
            Return DateModified
        End Get
    End Property

    Public ReadOnly Property TagText As String
        Get
            Return Tags
        End Get
    End Property

    Public ReadOnly Property AspectX As Integer
        Get
            Return HorizontalResolution
        End Get
    End Property

    Public ReadOnly Property AspectY As Integer
        Get
            Return VerticalResolution
        End Get
    End Property

    ''' <summary>
    ''' The date in the Japanese era, e.g. "令和7年6月21日 土曜日".
    ''' </summary>
    Public Function ToJapaneseEraString(ByVal d As Date) As String
        Dim culture As New System.Globalization.CultureInfo("ja-JP")
        Try
            culture.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()
            Return d.ToString("ggy年M月d日 dddd", culture)
        Catch ex As Exception
            Return Format(d, "yyyy/MM/dd dddd")
        End Try
    End Function

End Class
