''' <summary>
''' Holds the program-wide state that the forms share, in two standard modules. SharedState keeps
''' search and path strings, the trash folder location, and single shared instances of the progress
''' and file-list forms. DisplayState keeps view settings plus the FileEntry and SortIndex arrays
''' behind the list. Module members are reachable without qualification, and each field is
''' initialized once, so every form reads and changes the same values.
''' </summary>
Module SharedState
    ''' <summary>
    ''' Declared with upper bound 0, this and the other (0) arrays start with one element at index 0
    ''' rather than empty, and resizing them without Preserve discards existing entries.
    ''' </summary>
    Public Names(0) As String
    Public DriveEntries(0) As DriveEntry
    Public LinkTrackingTitle As String = "リンク追跡"
    Public SearchText As String = ""
    Public FilterText As String = ""
    Public CurrentPath As String = ""
    Public ProgressCount As String = ""
    Public PendingPath As String = ""
    Public Counter As Integer = 0
    ''' <summary>
    ''' Built once from Application.StartupPath, so the trash folder path points directly beside the
    ''' running executable; only the string is formed here.
    ''' </summary>
    Public TrashFolder As String = Application.StartupPath & "\" & "ゴミ箱もどき"

    ''' <summary>
    ''' As New constructs both forms during module initialization, so the whole run has one
    ''' LoadingForm and one FileListForm that every reference reaches.
    ''' </summary>
    Public Tracker As New LoadingForm
    Public Session As New FileListForm

    ''' <summary>
    ''' The progress window that FileListForm shows while it scans, sorts, restores or deletes.
    ''' </summary>
    Public ReadOnly Property ProgressForm As LoadingForm
        Get
            ' Returns the shared Tracker object itself, so showing or closing through ProgressForm
            ' acts on Tracker.
            Return Tracker
        End Get
    End Property
End Module

Module DisplayState
    Public SortOrder As Integer
    Public IsBusy As Boolean
    Public SelectedIndex As Integer
    Public ScrollSpeed As Integer
    Public ScrollPosition As Integer
    Public IsDragging As Boolean
    Public SelectedRow As Integer
    Public TrashIcon As Bitmap
    Public ItemsLoaded As Integer = 0
    Public Items(0) As FileEntry
    Public Cells(0) As SortIndex
    Public Columns As Integer = 1
    Public ShowHidden As Boolean = True
    Public IsMouseOver As Boolean = False
    Public IconSize As Integer = 25
    Public IsPaused As Boolean = False
    Public IsLoading As Boolean = False
    Public TextScrollColumn As Integer = 1
    Public FontSize As Integer = 15
    Public ScaleX As Single = 1.0F
    Public ScaleY As Single = 1.0F
    Public RowNumberBase As Integer = 1
    Public MaxScrollSpeed As Integer = 640
    Public RowHeight As Integer = 25
    Public IsEnabled As Boolean = False

    ''' <summary>
    ''' Members run 0 through 11 without gaps, so a value cast to Integer can index a twelve-slot
    ''' table directly.
    ''' </summary>
    Public Enum ColumnKind As Integer
        NameColumn = 0
        PathColumn = 1
        DeletedColumn = 2
        SizeColumn = 3
        TypeColumn = 4
        ModifiedColumn = 5
        CreatedColumn = 6
        AccessedColumn = 7
        AttributesColumn = 8
        ExtensionColumn = 9
        OwnerColumn = 10
        StatusColumn = 11
    End Enum

    ''' <summary>
    ''' As a Structure, a FileEntry copied from Items into a local is independent, and edits to the
    ''' copy leave the array element unchanged; the Bitmap fields are references and remain shared
    ''' between copies.
    ''' </summary>
    Public Structure FileEntry
        Public FileName As String
        Public FullPath As String
        Public OriginalPath As String
        Public IsFolder As Boolean
        Public Extension As String
        Public Icon As Bitmap
        Public IsSelected As Boolean
        Public IsHidden As Boolean
        Public IsReadOnly As Boolean
        Public DeletedDate As String
        Public ModifiedDate As String
        Public AttributeFlags As Integer
        Public IsSystem As Boolean
        Public ColumnIndex As Integer
        Public FileSize As Long
        Public TypeName As String
        Public RowIndex As Integer
        Public IsChecked As Boolean
        Public IsVisible As Boolean
        Public IsRestored As Boolean
        Public IsDeleted As Boolean

        ' The fields FileListForm reads and writes.
        Public フルパス As String
        Public フォルダー込みパス As String
        Public ファイル名NoExt As String
        Public ファイル名xext As String
        Public ファイルが存在する As Boolean
        Public フォルダー込みファイルが存在する As Boolean
        Public チェック済 As Boolean
        Public フォルダー As Boolean
        Public ファイル削除 As Boolean
        Public 通常色 As Boolean
        Public 重複回数 As Integer
        Public 階層の深さ As Integer
        Public ファイルサイズ As Long
        Public ファイルサイズstr As String
        Public createファイル作成日時 As String
        Public last更新日時 As String
        Public BitmapImage As Bitmap
    End Structure

    ''' <summary>
    ''' The English-named fields repeat the ColumnKind member names, but nothing here links them to
    ''' those enum values.
    ''' </summary>
    Public Structure SortIndex
        Public NameColumn As Integer
        Public PathColumn As Integer
        Public DeletedColumn As Integer
        Public SizeColumn As Integer
        Public TypeColumn As Integer
        Public ModifiedColumn As Integer
        Public CreatedColumn As Integer
        Public AccessedColumn As Integer
        Public AttributesColumn As Integer
        Public ExtensionColumn As Integer
        Public OwnerColumn As Integer
        Public StatusColumn As Integer

        ' The display-order tables FileListForm builds in SortFiles, one per sort key.
        Public No一フォルダ順 As Integer
        Public No二ファイル順 As Integer
        Public No三拡張子順 As Integer
        Public No四create作成日時順 As Integer
        Public No五last更新日時順 As Integer
        Public No六階層順 As Integer
        Public No七チェック済の数順 As Integer
        Public No九ファイルサイズ順 As Integer
    End Structure

    Public Structure DriveEntry
        Public Path As String
        Public IsAvailable As Boolean

        ' The fields DriveSelectForm fills.
        Public ドライブレター As String
        Public 起動済みのドライブ As Boolean
    End Structure
End Module
