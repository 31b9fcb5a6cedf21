<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        JoinControlNames()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents TrayOpenButton As System.Windows.Forms.Button
    Friend WithEvents AllPictureBox As System.Windows.Forms.PictureBox
  Friend WithEvents CgPictureBox As System.Windows.Forms.PictureBox
  Friend WithEvents FolderLabel As System.Windows.Forms.Label
  Friend WithEvents FileNameLabel As System.Windows.Forms.Label
  Friend WithEvents SizeLabel As System.Windows.Forms.Label
  Friend WithEvents SelectAllCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents DeselectAllCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents SelectedCountLabel As System.Windows.Forms.Label
  Friend WithEvents ContentPanel As System.Windows.Forms.Panel
  Friend WithEvents VerticalLabel As System.Windows.Forms.Label
  Friend WithEvents XMinNumeric As System.Windows.Forms.NumericUpDown
  Friend WithEvents YMaxNumeric As System.Windows.Forms.NumericUpDown
  Friend WithEvents YMinNumeric As System.Windows.Forms.NumericUpDown
  Friend WithEvents XMaxNumeric As System.Windows.Forms.NumericUpDown
  Friend WithEvents YRangeLabel As System.Windows.Forms.Label
  Friend WithEvents YMaxCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents YMinCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents XRangeLabel As System.Windows.Forms.Label
  Friend WithEvents XMaxCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents XMinCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents YRangeCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents XRangeCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents UpdatedLabel As System.Windows.Forms.Label
  Friend WithEvents UpdatedAfterPicker As System.Windows.Forms.DateTimePicker
  Friend WithEvents UpdatedBeforePicker As System.Windows.Forms.DateTimePicker
  Friend WithEvents DateCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents PlannedSelectionLabel As System.Windows.Forms.Label
  Friend WithEvents SelectByConditionButton As System.Windows.Forms.Button
  Friend WithEvents CreatedAfterPicker As System.Windows.Forms.DateTimePicker
  Friend WithEvents CreatedBeforePicker As System.Windows.Forms.DateTimePicker
  Friend WithEvents CreatedLabel As System.Windows.Forms.Label
  Friend WithEvents UpdatedTimeCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents CreatedTimeCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents MatchYLabel As System.Windows.Forms.Label
  Friend WithEvents MatchXLabel As System.Windows.Forms.Label
  Friend WithEvents MatchUpdatedLabel As System.Windows.Forms.Label
  Friend WithEvents MatchCreatedLabel As System.Windows.Forms.Label
  Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
  Friend WithEvents CreatedTimeLabel As System.Windows.Forms.Label
  Friend WithEvents UpdatedTimeLabel As System.Windows.Forms.Label
  Friend WithEvents SelectOnlyButton As System.Windows.Forms.Button
  Friend WithEvents ExcludeButton As System.Windows.Forms.Button
  Friend WithEvents AddOnlyButton As System.Windows.Forms.Button
  Friend WithEvents LoadListButton As System.Windows.Forms.Button
  Friend WithEvents SaveListButton As System.Windows.Forms.Button
  Friend WithEvents LoadFolderButton As System.Windows.Forms.Button
  Friend WithEvents LoadFileButton As System.Windows.Forms.Button
  Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
  Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
  Friend WithEvents Worker As System.ComponentModel.BackgroundWorker
  Friend WithEvents VerticalScrollBar As System.Windows.Forms.VScrollBar
  Friend WithEvents OpenListDialog As System.Windows.Forms.OpenFileDialog
  Friend WithEvents SaveListDialog As System.Windows.Forms.SaveFileDialog
  Friend WithEvents VerticalBarPictureBox As System.Windows.Forms.PictureBox
  Friend WithEvents EnlargeCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents InvertAllCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents DeleteButton As System.Windows.Forms.Button
  Friend WithEvents SecondTimer As System.Windows.Forms.Timer
  Friend WithEvents RatingCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents Rating4CheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents Rating3CheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents Rating1CheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents Rating2CheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents Rating5CheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents NoRatingCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents MatchRatingLabel As System.Windows.Forms.Label
  Friend WithEvents RatingLabel As System.Windows.Forms.Label
  Friend WithEvents ShowDummySelectedCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents MainContextMenu As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents ExcludeImageMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SendImageToTrashMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SelectImageFolderMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents CompareImageFolderMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SelectSameFileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SelectSameContentMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ExcludeAllSelectedMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents TrashAllSelectedMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents DeleteLockCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents ViewInViewerMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents FirstSeparator As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents SecondSeparator As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ThirdSeparator As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ShowFileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents DummyContextMenu As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents NoneMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ShowOnMoveCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents ShowFileSizeCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents ShowImageSizeCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents ShowRatingCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents GifAnimationCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents MatchGifLabel As System.Windows.Forms.Label
  Friend WithEvents CopyImageToDesktopMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents FolderNameMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents CopySelectedToDesktopMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents InvertSelectionMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SortButton As System.Windows.Forms.Button
  Friend WithEvents ExcludeDuplicatesCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents ExcludeExactMatchMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents KeepDuplicatesMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents FourthSeparator As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents MultiDisplayCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents MultiDisplayComboBox As System.Windows.Forms.ComboBox
  Friend WithEvents LaunchViewerCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
  Friend WithEvents TrayContextMenu As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents CollectImagesMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ShowOriginalSizeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExcludeNonSelectedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcludeNonGifMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FifthSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExcludeUnreadableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpecifiedFolderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcludeSpecifiedFolderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpecifiedFolderTextBox As System.Windows.Forms.ToolStripTextBox

    Public DataFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures) & "\PicList"
    Public GlistExtension As String = ".GifList"
    Public PlistExtension As String = ".PicList"
    Public CurrentPath As String = "画像List" & PlistExtension
    Public FilePrefix As String = "画像List"
    Private ScrollPosition As Integer = 0
    Private _currentIndex As Integer
    Private Columns As Integer = 1
    Private Rows As Integer = 1
    Private FirstRangeMax As Integer = 800
    Private MaxHeight As Integer = 600
    Private IsLoading As Boolean = False
    Private IsSelecting As Boolean = False
    Private IsDirty As Boolean = False
    Private IsPaused As Boolean = False
    Private IsEnabled As Boolean = True
    Private LastLoadTime As DateTime = Now
    Private LastSaveTime As DateTime = Now
    Private LastCheckTime As DateTime = Now
    Private LastRefreshTime As DateTime = Now
    Private CurrentImage As Bitmap
    Private _scrollOffset As Integer = 0
    Private IntervalMs As Integer = 120
    Private StepX As Integer = 1
    Private StepY As Integer = 1
    Private IsBusy As Boolean = False
    Private IsCancelled As Boolean = False
    Private IsCompleted As Boolean = False
    Private SearchText As String
    Public IsCompactLayout As Boolean = False
    Public DroppedPath As String = ""
    Public HasDroppedPath As Boolean = False
    Private IsRunning As Boolean = False
    Private IsReady As Boolean = False
    Public SingleInstanceMutex As System.Threading.Mutex
    Private LastViewedTime As DateTime = Now
    Private IsSorted As Boolean = False
    Private DragStartX As Integer = 0
    Private DragStartY As Integer = 0
    Private IsMarked As Boolean = False
    Private IsHidden As Boolean = False
    Private ThirdIndex As Integer
    Private FourthIndex As Integer
    Private DragEndX As Integer
    Private DragEndY As Integer
    Private IsGrouped As Boolean
    Private IsChecked As Boolean
    Private IsResized As Boolean = False
    Private PageIndex As Integer = 0
    Private LastMoveTime As DateTime = Now
    Private CurrentPath2 As String
    Private ItemCount As Integer
    Private CurrentItemIndex As Integer = 0
    Private IsDragging As Boolean = False
    Private Const InitialStep As Integer = 1
    Private DragStartTicks As Long = 0L
    Private DragEndTicks As Long = 0L
    Private ScaleX As Single = 0.0F
    Private _scrollVelocity As Single = 0.0F
    Private IsZoomed As Boolean = False
    Public IsSaved As Boolean = False
    Public FirstFilePath As String
    Public SecondFilePath As String
    Public GroupCount As Integer
    Public FirstText As String
    Public SecondText As String
    Public ThirdText As String
    Public FourthText As String
    Public FifthText As String
    Public ShortcutName As String = "の短切"
    Private IsExcluded As Boolean = False
    Private ExcludedText As String = ""
    Private FirstRow As Integer
    Private SecondRow As Integer
    Private IsAscending As Boolean = False
    Private FirstColumn As Integer = 0
    Private SecondColumn As Integer = 0
    Private IsPlaying As Boolean = False
    Public CurrentImage2 As Bitmap = New Bitmap(10, 10)
    Public FrameCount As Integer
    Public CurrentFrame As Integer = 0
    Public IsAnimated As Boolean = False
    Public HasNewFrame As Boolean = False
    Private DefaultImage As Bitmap = ImageResources.ResourceAccessor.UntitledImage
    Private _frameDimension As System.Drawing.Imaging.FrameDimension = New System.Drawing.Imaging.FrameDimension(DefaultImage.FrameDimensionsList(0))
    Public DisplayText As String = "あべし"
    Public CleanUpTempFiles As Boolean = False
    Public DetailText As String
    Public IsBusy2 As Boolean = False
    Public FirstCount As Integer = 0
    Public FrameDelay As Integer
    Public SkippedFrames As Integer = 0
    Public IsNamed As Boolean = False
    Public FourthCount As Integer
    Public IsLocked As Boolean = False
    Private TempText As String
    Private TempValue As Object
    Private TempLabel1 As Label = New Label()
    Private TempLabel2 As Label = New Label()
    Private IsFontSet As Boolean = False
    Private DefaultFont As Font = Control.DefaultFont
    Private IsInitialized As Boolean = False
End Class
