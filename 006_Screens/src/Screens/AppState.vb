' Module-wide state shared by the screens: the folder and picture record arrays with their
' counters and a completion flag, plus the folder, file name and extensions used for saved picture
' lists. ListForm is created together with the module, and AppDirectory is read from the
' application's startup path.
Namespace Screens
Module AppState

    Structure FolderEntry
        Dim FolderPath As String
        Dim FileCount As Integer
        Dim SubfolderCount As Integer
        Dim Rank As Integer
    End Structure

    Structure PictureEntry
        Dim FilePath As String
        Dim DisplayName As String
        Dim Caption As String
        Dim Directory As String
        Dim Thumbnail As System.Drawing.Bitmap
        Dim IsMarked As Boolean

        Dim Width As Integer
        Dim Height As Integer
        Dim Index As Integer
        Dim CreatedAt As Date
        Dim ModifiedAt As Date
        Dim AccessedAt As Date
        Dim CapturedAt As Date

        Dim IsFavorite As Boolean
        Dim Priority As Integer
        Dim Comment As String
        Dim IsHidden As Boolean
    End Structure

    Public ListForm As New ReadWriteForm
    Public AppDirectory As String = System.Windows.Forms.Application.StartupPath

    Public _pendingCount As Integer = 0
    Public PictureCount As Integer = 0

    Public FolderEntries(1) As FolderEntry

    ''' <summary>
    ''' Declared with two slots; SaveListFile reads indexes 1 to PictureCount, so the array must be
    ''' resized before PictureCount exceeds 1.
    ''' </summary>
    Public PictureEntries(1) As PictureEntry

    Public _scanComplete As Boolean = False

    Public PicListFolder As String =
        System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList"
    Public GifListExtension As String = ".GifList"
    Public PicListExtension As String = ".PicList"
    ''' <summary>
    ''' Repeats the text of PicListBaseName before the extension, so changing one base name without
    ''' the other makes them disagree.
    ''' </summary>
    Public PicListFileName As String = "画像List" & PicListExtension

    Public PicListBaseName As String = "画像List"

End Module
End Namespace
