' Declares shared program state as public fields of standard modules, so any file can read and
' write them by bare name without creating an object. Most fields start at their type defaults,
' and a few have explicit starting values. Several fields hold forms or bitmaps that are created
' when their module is initialized. Array sizes are Visual Basic upper bounds, so each declared
' number is one less than the element count.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging

Module AppState
    ''' <summary>
    ''' Numeric fields without initializers start at 0 until assigned.
    ''' </summary>
    Public Zoom As Single
    Public FrameCount As Integer
    Public Opacity As Single
    Public ColumnCount As Integer
    Public RowCount As Integer
    Public OffsetX As Single
    Public OffsetY As Single
    Public Speed As Single
    Public Scale As Single
    Public Alpha As Single
    Public StepIndex As Integer
    Public Rotation As Single
    Public Brightness As Single
    Public Contrast As Single
    Public Gamma As Single
    Public Saturation As Single
    Public Tint As Single
    Public Blur As Single
    Public SelectedIndex As Integer = 0
    Public HoverIndex As Integer = 0
    Public TickCounter As Integer = 0
    Public Depth As Integer = 0
    Public IsPaused As Boolean = False
    Public IsVisible As Boolean = True
    Public IsLocked As Boolean = False
    Public MaxItems As Integer = 50
    Public DefaultScale As Single = 1.0F
    Public Phase As Integer = 0
    ''' <summary>
    ''' MinSize and MaxSize both start at 10, so a range between them admits only 10 until one of
    ''' them changes.
    ''' </summary>
    Public MinSize As Single = 10.0F
    Public MaxSize As Single = 10.0F
    Public PaddingLeft As Single = 10.0F
    Public PaddingTop As Single = 10.0F
    Public ShowGrid As Boolean = True
    Public ShowLabels As Boolean = False
    Public LastMessage As String = ""
    Public LastPath As String = ""
    Public ErrorCode As Integer = 0
    Public IsDirty As Boolean = False
End Module

Module DrawingResources
    ''' <summary>
    ''' PrimaryBitmap and SecondaryBitmap are Nothing until assigned, while PreviewBitmap already
    ''' holds a 10 by 10 bitmap.
    ''' </summary>
    Public PrimaryBitmap As Bitmap
    Public SecondaryBitmap As Bitmap
    Public PreviewBitmap As Bitmap = New Bitmap(10, 10)
    Public FontSize As Integer = 20
    Public HighlightColor As Color = Color.SkyBlue
    Public ActiveTool As Integer = 0
    Public DefaultText As String = "描画文字"
    ''' <summary>
    ''' The OverlayDrawForm is constructed during module initialization, not when it is first shown.
    ''' </summary>
    Public Canvas As OverlayDrawForm = New OverlayDrawForm()
    Public Enum DrawMode
        Normal = 0
        Outline = 1
        Fill = 2
    End Enum
End Module

Module ViewFlags
    Public CurrentName As String
    Public ItemCount As Integer
    ''' <summary>
    ''' Starts as a zero-length array, so Length is 0 and loops run zero times instead of meeting
    ''' Nothing.
    ''' </summary>
    Public Names As String() = New String(-1) {}
    ''' <summary>
    ''' SlotFlags(0) holds one element, TileFlags(5) holds six and RowFlags(12) holds thirteen; all
    ''' start as False.
    ''' </summary>
    Public SlotFlags(0) As Boolean
    Public ActiveSlots(0) As Boolean
    Public TileFlags(5) As Boolean
    Public ReadyFlags(7) As Boolean
    Public LoadedFlags(0) As Boolean
    Public MaskFlags(6) As Boolean
    Public VisibleFlags(7) As Boolean
    Public RowFlags(12) As Boolean
    Public ColumnFlags(12) As Boolean
    Public IsBusy As Boolean = False
    Public IsEnabled As Boolean = True
    Public PendingCount As Integer = 0
    Public RetryCount As Integer = 0
    Public IsCancelled As Boolean = False
    Public IsReady As Boolean = False
End Module

Module SpriteData
    ''' <summary>
    ''' The PlaybackForm is created during module initialization; each table below has seven zeroed
    ''' structure entries, indexes 0 to 6.
    ''' </summary>
    Public Engine As PlaybackForm = New PlaybackForm()
    Public CellTable(6) As CellInfo
    Public BlockTable(6) As BlockInfo
    Public SlotTable(6) As BlockInfo
    Public FrameTable(6) As BlockInfo
    ''' <summary>
    ''' Width and Height are stored separately from the four edges, so they have to be set together
    ''' with them.
    ''' </summary>
    Public Structure CellInfo
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
        Public Width As Integer
        Public Height As Integer
    End Structure
    Public Structure BlockInfo
        Public X As Integer
        Public Y As Integer
        Public Width As Integer
        Public Height As Integer
        Public OffsetX As Integer
        Public OffsetY As Integer
        Public FrameIndex As Integer
        Public FrameCount As Integer
        Public Delay As Integer
        Public IsVisible As Boolean
        Public IsSolid As Boolean
        Public Layer As Integer
        Public IsAnimated As Boolean
        Public IsFlipped As Boolean
        Public ScaleX As Single
        Public ScaleY As Single
        Public Angle As Single
        Public Opacity As Single
    End Structure
    Public Structure TileInfo
        Public Column As Integer
        Public Row As Integer
        Public Width As Integer
        Public Height As Integer
        Public OffsetX As Integer
        Public OffsetY As Integer
        Public IsActive As Boolean
        Public IsLocked As Boolean
        Public Group As Integer
        Public IsHidden As Boolean
        Public IsSelected As Boolean
        Public Red As Integer
        Public Green As Integer
        Public Blue As Integer
        Public Alpha As Integer
    End Structure
    Public Structure StripInfo
        Public Start As Integer
        Public Length As Integer
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
        Public IsHorizontal As Boolean
        Public IsEnabled As Boolean
        Public [Step] As Integer
        Public Offset As Integer
        Public IsLooped As Boolean
    End Structure
    Public Structure SlotInfo
        Public Index As Integer
        Public Row As Integer
        Public X As Integer
        Public Y As Integer
        Public Width As Integer
        Public Height As Integer
        Public IsOccupied As Boolean
        Public IsLocked As Boolean
        Public Priority As Integer
        Public Weight As Integer
        Public IsEnabled As Boolean
    End Structure
End Module

Module OverlayState
    Public OverlayBitmap As Bitmap
    Public PosX As Single
    Public PosY As Single
    Public OverlayWidth As Single
    Public OverlayHeight As Single
    Public Mode As Integer
    ''' <summary>
    ''' The minimum fields start at negative values, while ZoomFactor starts at 1.
    ''' </summary>
    Public MinIndex As Integer = -4
    Public MinScale As Single = -5.0F
    Public MinLevel As Integer = -6
    Public ZoomFactor As Single = 1.0F
    Public MinFrame As Integer = -7
    Public MinStep As Integer = -7
    Public IsSuspended As Boolean = False
End Module

Module ColorTables
    ''' <summary>
    ''' Nothing until a ColorMatrix is assigned.
    ''' </summary>
    Public ColorTransform As ColorMatrix
    Public IsGrayscale As Boolean = False
    Public IsInverted As Boolean = False
    ''' <summary>
    ''' ColorCube has 6×6×6 = 216 entries and PaletteTable has 9×26 = 234, all 0 at the start.
    ''' </summary>
    Public ColorCube(5, 5, 5) As Integer
    Public PaletteTable(8, 25) As Integer
    Public IsPaletteDirty As Boolean = False
End Module
