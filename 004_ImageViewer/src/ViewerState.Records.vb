' Joins the many names that callers use for the fields of three records to the single field behind
' each name, through properties that forward every get and set. RectPair gathers a screen's full
' bounds and working area, PictureEntry one picture's name, size, dates and texts, and FrameInfo
' the five sort orders of one list position together with its path. Because all three are
' structures, each property acts on the copy it is called on: setting one on an array element
' changes the stored record, while setting it on a local copy leaves the stored record as it was.
' Names that share a field can never disagree, so writing one changes all of them.
Partial Module ViewerState

    ' The records' fields under the names their callers use. RectPair: ScreenBounds is the screen's
    ' bounds and ScreenWorkingArea its working area (one pair per screen, RectPairs(i) = Screen.AllScreens(i)).
    Partial Public Structure RectPair
        ''' <summary>
        ''' Bounds, Origin, OuterBounds, rフォームBounds5, WindowPosition and Offset all give the whole
        ''' ScreenBounds rectangle, not a point or a shifted copy of it.
        ''' </summary>
        Public Property Bounds As Rectangle
            Get
                Return ScreenBounds
            End Get
            Set(value As Rectangle)
                ScreenBounds = value
            End Set
        End Property
        Public Property Origin As Rectangle
            Get
                Return ScreenBounds
            End Get
            Set(value As Rectangle)
                ScreenBounds = value
            End Set
        End Property
        Public Property OuterBounds As Rectangle
            Get
                Return ScreenBounds
            End Get
            Set(value As Rectangle)
                ScreenBounds = value
            End Set
        End Property
        Public Property rフォームBounds5 As Rectangle
            Get
                Return ScreenBounds
            End Get
            Set(value As Rectangle)
                ScreenBounds = value
            End Set
        End Property
        Public Property WindowPosition As Rectangle
            Get
                Return ScreenBounds
            End Get
            Set(value As Rectangle)
                ScreenBounds = value
            End Set
        End Property
        Public Property Offset As Rectangle
            Get
                Return ScreenBounds
            End Get
            Set(value As Rectangle)
                ScreenBounds = value
            End Set
        End Property
        ''' <summary>
        ''' WorkingArea, Area, InnerBounds and rSetRect give ScreenWorkingArea, which, being a
        ''' screen's working area, leaves out the taskbar and docked bars that ScreenBounds
        ''' includes.
        ''' </summary>
        Public Property WorkingArea As Rectangle
            Get
                Return ScreenWorkingArea
            End Get
            Set(value As Rectangle)
                ScreenWorkingArea = value
            End Set
        End Property
        Public Property Area As Rectangle
            Get
                Return ScreenWorkingArea
            End Get
            Set(value As Rectangle)
                ScreenWorkingArea = value
            End Set
        End Property
        Public Property InnerBounds As Rectangle
            Get
                Return ScreenWorkingArea
            End Get
            Set(value As Rectangle)
                ScreenWorkingArea = value
            End Set
        End Property
        Public Property rSetRect As Rectangle
            Get
                Return ScreenWorkingArea
            End Get
            Set(value As Rectangle)
                ScreenWorkingArea = value
            End Set
        End Property
        ''' <summary>
        ''' Location and Size come from different rectangles: Location is the corner of
        ''' ScreenBounds, and Size is the size of ScreenWorkingArea. With ScreenBounds (0, 0, 1920,
        ''' 1080) and ScreenWorkingArea (0, 0, 1920, 1040), Location reads (0, 0) and Size reads
        ''' 1920 by 1040, which is not the size of the full rectangle at that corner.
        ''' </summary>
        Public Property Location As Point
            Get
                Return ScreenBounds.Location
            End Get
            Set(value As Point)
                ' The setter changes the record itself, so this moves ScreenBounds to the new
                ' corner and keeps its width and height.
                ScreenBounds.Location = value
            End Set
        End Property
        Public Property Size As Size
            Get
                Return ScreenWorkingArea.Size
            End Get
            Set(value As Size)
                ' Only the working area's size changes; its corner and ScreenBounds stay as they
                ' were.
                ScreenWorkingArea.Size = value
            End Set
        End Property
    End Structure

    ' PictureEntry: one picture of the list. FileName (ShownName) and FileSize (width x height) are
    ' the name and size sort keys; the dates are the text the sorts compare.
    Partial Public Structure PictureEntry
        ''' <summary>
        ''' Width and Height hold the pixel size. ImageWidth, PixelWidth and WidthText, and the
        ''' matching height names, all forward here and hold Integers, not formatted text.
        ''' </summary>
        Public Width As Integer
        Public Height As Integer
        Public CreatedDate As String
        ''' <summary>
        ''' ModifiedDate itself forwards to DateText, and UpdatedAt, ModifiedText and PostedDate
        ''' forward to ModifiedDate, so all four names reach the same text.
        ''' </summary>
        Public Property ModifiedDate As String
            Get
                Return DateText
            End Get
            Set(value As String)
                DateText = value
            End Set
        End Property
        Public DisplayName As String
        ''' <summary>
        ''' In Visual Basic a Nothing string also equals "", so an unset FileName falls back to
        ''' FullPath too. With FileName empty and FullPath C:\photos\cat.png, the getter gives
        ''' cat.png. Once FileName is set, it wins even if FullPath changes later.
        ''' </summary>
        Public Property ShownName As String
            Get
                ' The file reader fills FullPath; the name sort fills FileName.
                If FileName = "" Then Return IO.Path.GetFileName(FullPath)
                Return FileName
            End Get
            Set(value As String)
                ' Writing an empty string clears FileName and brings back the fallback to
                ' FullPath.
                FileName = value
            End Set
        End Property
        ' ListText: the text the slideshow settings' list shows instead of the file name when it is
        ' set (the size sort writes the width there).
        Public ListText As String
        Public Property ImageWidth As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        Public Property PixelWidth As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        Public Property WidthText As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        Public Property ImageHeight As Integer
            Get
                Return Height
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property
        Public Property PixelHeight As Integer
            Get
                Return Height
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property
        Public Property HeightText As Integer
            Get
                Return Height
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property
        ''' <summary>
        ''' Area hands back whatever FileSize holds. Nothing here multiplies Width by Height, so
        ''' Area is only as current as the last write to FileSize.
        ''' </summary>
        Public Property Area As Double
            Get
                Return FileSize
            End Get
            Set(value As Double)
                FileSize = value
            End Set
        End Property
        Public Property UpdatedAt As String
            Get
                Return ModifiedDate
            End Get
            Set(value As String)
                ModifiedDate = value
            End Set
        End Property
        Public Property ModifiedText As String
            Get
                Return ModifiedDate
            End Get
            Set(value As String)
                ModifiedDate = value
            End Set
        End Property
        Public Property PostedDate As String
            Get
                Return ModifiedDate
            End Get
            Set(value As String)
                ModifiedDate = value
            End Set
        End Property
        ''' <summary>
        ''' CreatedDate is a plain field; CreatedAt, CreatedText and FileDate are its other names.
        ''' </summary>
        Public Property CreatedAt As String
            Get
                Return CreatedDate
            End Get
            Set(value As String)
                CreatedDate = value
            End Set
        End Property
        Public Property CreatedText As String
            Get
                Return CreatedDate
            End Get
            Set(value As String)
                CreatedDate = value
            End Set
        End Property
        Public Property FileDate As String
            Get
                Return CreatedDate
            End Get
            Set(value As String)
                CreatedDate = value
            End Set
        End Property
        ''' <summary>
        ''' TagText and Tags both read and write Title.
        ''' </summary>
        Public Property TagText As String
            Get
                Return Title
            End Get
            Set(value As String)
                Title = value
            End Set
        End Property
        Public Property Tags As String
            Get
                Return Title
            End Get
            Set(value As String)
                Title = value
            End Set
        End Property
        ''' <summary>
        ''' KindText, TypeText and FileType all read and write Extension, and the text is stored as
        ''' it is given.
        ''' </summary>
        Public Property KindText As String
            Get
                Return Extension
            End Get
            Set(value As String)
                Extension = value
            End Set
        End Property
        Public Property TypeText As String
            Get
                Return Extension
            End Get
            Set(value As String)
                Extension = value
            End Set
        End Property
        Public Property FileType As String
            Get
                Return Extension
            End Get
            Set(value As String)
                Extension = value
            End Set
        End Property
        Public Property Folder As String
            Get
                Return FolderName
            End Get
            Set(value As String)
                FolderName = value
            End Set
        End Property
        ''' <summary>
        ''' LinkedFileName is stored in Note, so anything written to Note under another name shows
        ''' up here too.
        ''' </summary>
        Public Property LinkedFileName As String
            Get
                Return Note
            End Get
            Set(value As String)
                Note = value
            End Set
        End Property
    End Structure

    ' FrameInfo: the list's display orders, one per sort (SelectedToolIndex 0 name, 1 modified,
    ' 2 created, 3 size, 4 random); Caption holds the sorted path.
    Partial Public Structure FrameInfo
        ''' <summary>
        ''' The numbered names give the five slots in order: Value0 and FirstIndex are PositionX,
        ''' Value1 and SecondIndex PositionY, Value2 and ThirdIndex Width, Value3 and FourthIndex
        ''' Height, and Value4 and FifthIndex Duration. So the size sort, SelectedToolIndex 3,
        ''' matches Value3, which reads Height.
        ''' </summary>
        Public Property NameOrder As Integer
            Get
                Return PositionX
            End Get
            Set(value As Integer)
                PositionX = value
            End Set
        End Property
        Public Property FirstIndex As Integer
            Get
                Return PositionX
            End Get
            Set(value As Integer)
                PositionX = value
            End Set
        End Property
        Public Property Value0 As Integer
            Get
                Return PositionX
            End Get
            Set(value As Integer)
                PositionX = value
            End Set
        End Property
        ''' <summary>
        ''' DateOrder uses PositionY, the same slot as Value1.
        ''' </summary>
        Public Property DateOrder As Integer
            Get
                Return PositionY
            End Get
            Set(value As Integer)
                PositionY = value
            End Set
        End Property
        Public Property SecondIndex As Integer
            Get
                Return PositionY
            End Get
            Set(value As Integer)
                PositionY = value
            End Set
        End Property
        Public Property Value1 As Integer
            Get
                Return PositionY
            End Get
            Set(value As Integer)
                PositionY = value
            End Set
        End Property
        ''' <summary>
        ''' CreatedOrder, TypeOrder, ModifiedOrder, FolderOrder, ThirdIndex and Value2 all share
        ''' Width, so an order stored through any one of them replaces the order stored through the
        ''' others.
        ''' </summary>
        Public Property CreatedOrder As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        Public Property TypeOrder As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        Public Property ModifiedOrder As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        Public Property FolderOrder As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        Public Property ThirdIndex As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        Public Property Value2 As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        ''' <summary>
        ''' SizeOrder and AreaOrder share Height with Value3.
        ''' </summary>
        Public Property SizeOrder As Integer
            Get
                Return Height
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property
        Public Property AreaOrder As Integer
            Get
                Return Height
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property
        Public Property FourthIndex As Integer
            Get
                Return Height
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property
        Public Property Value3 As Integer
            Get
                Return Height
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property
        ''' <summary>
        ''' Seven names reach Duration, ReverseNameOrder and DefaultOrder among them, so they always
        ''' hold the same number as ShuffledOrder and Value4.
        ''' </summary>
        Public Property ShuffledOrder As Integer
            Get
                Return Duration
            End Get
            Set(value As Integer)
                Duration = value
            End Set
        End Property
        Public Property ReverseNameOrder As Integer
            Get
                Return Duration
            End Get
            Set(value As Integer)
                Duration = value
            End Set
        End Property
        Public Property SortOrder As Integer
            Get
                Return Duration
            End Get
            Set(value As Integer)
                Duration = value
            End Set
        End Property
        Public Property SortKey As Integer
            Get
                Return Duration
            End Get
            Set(value As Integer)
                Duration = value
            End Set
        End Property
        Public Property DefaultOrder As Integer
            Get
                Return Duration
            End Get
            Set(value As Integer)
                Duration = value
            End Set
        End Property
        Public Property FifthIndex As Integer
            Get
                Return Duration
            End Get
            Set(value As Integer)
                Duration = value
            End Set
        End Property
        Public Property Value4 As Integer
            Get
                Return Duration
            End Get
            Set(value As Integer)
                Duration = value
            End Set
        End Property
        ''' <summary>
        ''' SortedPath is the String kept in Caption, apart from the five integer order slots.
        ''' </summary>
        Public Property SortedPath As String
            Get
                Return Caption
            End Get
            Set(value As String)
                Caption = value
            End Set
        End Property
    End Structure

End Module
