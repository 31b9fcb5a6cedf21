''' <summary>
''' Holds the shared keyframe data: one PlaybackEngine instance and four fixed seven-element arrays
''' of keyframe structures for position, scale, rotation and opacity. Other forms read these arrays
''' and change them in place. The keyframe structures keep raw fields and expose them again through
''' alias properties. Several aliases point at the same field, so writing one changes the others.
''' The remaining structures and StepKind are plain groups of fields or values with no behaviour.
''' </summary>
Module MotionData
    ''' <summary>
    ''' A single engine is created when the module is first used, and every caller shares it through
    ''' this field.
    ''' </summary>
    Public Tracker As New PlaybackEngine()
    ''' <summary>
    ''' (6) is the upper bound, so each array has 7 elements, indices 0 to 6.
    ''' </summary>
    Public PositionKeys(6) As PositionKeyframe
    ''' <summary>
    ''' These arrays also have upper bound 6. Their elements are structures, so any element never
    ''' assigned holds zeros and False rather than Nothing.
    ''' </summary>
    Public ScaleKeys(6) As AnimationKeyframe
    Public RotateKeys(6) As AnimationKeyframe
    Public AlphaKeys(6) As AnimationKeyframe
    ''' <summary>
    ''' This ratio is independent of AppState.TimeRatio, although both start at 100.
    ''' </summary>
    Public PlaybackTimeRatio As Integer = 100

    ''' <summary>
    ''' This is a value type. Writing PositionKeys(i).Field changes the array element itself.
    ''' Copying an element into a local variable and editing the copy leaves the array unchanged.
    ''' </summary>
    Public Structure PositionKeyframe
        Public StartFrame As Integer
        Public EndFrame As Integer
        Public PositionX As Integer
        ''' <summary>
        ''' Length has no alias property and is reachable only through the field.
        ''' </summary>
        Public Length As Integer
        Public PositionY As Integer
        Public Time As Integer

        ''' <summary>
        ''' The drawing and editing code reads the same fields under these names: X and Y are the
        ''' coordinates (StartFrame, EndFrame), the move time is PositionX, the stop time PositionY
        ''' and the total time Time.
        ''' </summary>
        Public Property X As Integer
            Get
                Return StartFrame
            End Get
            Set(value As Integer)
                StartFrame = value
            End Set
        End Property
        Public Property Y As Integer
            Get
                Return EndFrame
            End Get
            Set(value As Integer)
                EndFrame = value
            End Set
        End Property
        Public Property MoveTime As Integer
            Get
                Return PositionX
            End Get
            Set(value As Integer)
                PositionX = value
            End Set
        End Property
        ''' <summary>
        ''' Duration and MoveTime both read and write PositionX. Setting Duration = 30 makes
        ''' MoveTime return 30 as well.
        ''' </summary>
        Public Property Duration As Integer
            Get
                Return PositionX
            End Get
            Set(value As Integer)
                PositionX = value
            End Set
        End Property
        Public Property StopTime As Integer
            Get
                Return PositionY
            End Get
            Set(value As Integer)
                PositionY = value
            End Set
        End Property
        ''' <summary>
        ''' Speed and StopTime are the same storage, PositionY, so one write changes both.
        ''' </summary>
        Public Property Speed As Integer
            Get
                Return PositionY
            End Get
            Set(value As Integer)
                PositionY = value
            End Set
        End Property
        ''' <summary>
        ''' TotalTime is read-only, so Time can only be changed through the field itself.
        ''' </summary>
        Public ReadOnly Property TotalTime As Integer
            Get
                Return Time
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' This is also a value type. Its timing fields are Integers, while the point fields StartValue
    ''' to Weight are Singles.
    ''' </summary>
    Public Structure AnimationKeyframe
        Public KeyStart As Integer
        Public KeyEnd As Integer
        Public Unit As Integer
        Public [Step] As Integer
        Public ValueX As Integer
        Public Padding As Integer
        ''' <summary>
        ''' ValueY has no alias. RatioForm still scales it together with ValueX.
        ''' </summary>
        Public ValueY As Integer
        ''' <summary>
        ''' RatioForm displays the KeyTime of the last element in each animation array.
        ''' </summary>
        Public KeyTime As Integer
        Public KeyCount As Integer
        Public IsEnabled As Boolean
        Public IsLinear As Boolean
        Public Easing As Integer
        Public IsHidden As Boolean
        Public IsLocked As Boolean
        Public StartValue As Single
        Public EndValue As Single
        Public Speed As Single
        Public Weight As Single

        ''' <summary>
        ''' The same fields under the names the drawing and editing code uses: the move time is
        ''' ValueX, the size KeyStart, the angle step KeyEnd and its running total Unit, the opacity
        ''' Step; the key's target point is StartValue/EndValue and its departure point Speed/Weight.
        ''' </summary>
        Public Property Duration As Integer
            Get
                Return ValueX
            End Get
            Set(value As Integer)
                ValueX = value
            End Set
        End Property
        Public Property ScaleValue As Integer
            Get
                Return KeyStart
            End Get
            Set(value As Integer)
                KeyStart = value
            End Set
        End Property
        ''' <summary>
        ''' SizePercent is a read-only view of KeyStart, the same field ScaleValue writes.
        ''' </summary>
        Public ReadOnly Property SizePercent As Integer
            Get
                Return KeyStart
            End Get
        End Property
        Public Property Angle As Integer
            Get
                Return KeyEnd
            End Get
            Set(value As Integer)
                KeyEnd = value
            End Set
        End Property
        ''' <summary>
        ''' TotalAngle is read-only, so Unit can only be set through the field.
        ''' </summary>
        Public ReadOnly Property TotalAngle As Integer
            Get
                Return Unit
            End Get
        End Property
        Public Property Alpha As Integer
            Get
                Return [Step]
            End Get
            Set(value As Integer)
                [Step] = value
            End Set
        End Property
        ''' <summary>
        ''' Opacity and Alpha both map to [Step]. Opacity cannot be assigned.
        ''' </summary>
        Public ReadOnly Property Opacity As Integer
            Get
                Return [Step]
            End Get
        End Property
        ''' <summary>
        ''' The four point properties are read-only, so the target and departure points are set
        ''' through StartValue, EndValue, Speed and Weight directly.
        ''' </summary>
        Public ReadOnly Property EndX As Single
            Get
                Return StartValue
            End Get
        End Property
        Public ReadOnly Property EndY As Single
            Get
                Return EndValue
            End Get
        End Property
        Public ReadOnly Property StartX As Single
            Get
                Return Speed
            End Get
        End Property
        Public ReadOnly Property StartY As Single
            Get
                Return Weight
            End Get
        End Property
    End Structure

    Public Structure SpriteState
        Public SourceId As Integer
        Public TargetId As Integer
        Public OffsetX As Integer
        Public OffsetY As Integer
        Public Width As Integer
        Public Height As Integer
        Public IsVisible As Boolean
        Public IsActive As Boolean
        Public Layer As Integer
        Public IsFlipped As Boolean
        Public IsSelected As Boolean
        ''' <summary>
        ''' The colour channels are plain Integers, and nothing here limits them to any range.
        ''' </summary>
        Public Red As Integer
        Public Green As Integer
        Public Blue As Integer
        Public Alpha As Integer
    End Structure

    ''' <summary>
    ''' Each member's number equals the digit in its name, from 0 through 17, giving 18 members.
    ''' </summary>
    Public Enum StepKind
        Step0 = 0
        Step1 = 1
        Step2 = 2
        Step3 = 3
        Step4 = 4
        Step5 = 5
        Step6 = 6
        Step7 = 7
        Step8 = 8
        Step9 = 9
        Step10 = 10
        Step11 = 11
        Step12 = 12
        Step13 = 13
        Step14 = 14
        Step15 = 15
        Step16 = 16
        Step17 = 17
    End Enum

    ''' <summary>
    ''' TrackSlot and TrackSlotState have the same field types in the same order but are distinct
    ''' types. Moving data between them needs a field-by-field copy.
    ''' </summary>
    Public Structure TrackSlot
        Public SlotId As Integer
        Public Reserved As Integer
        Public SlotX As Integer
        Public SlotY As Integer
        Public SlotWidth As Integer
        Public SlotHeight As Integer
        Public IsEnabled As Boolean
        Public IsHidden As Boolean
        Public Order As Integer
        Public Group As Integer
        Public IsDirty As Boolean
    End Structure

    Public Structure TrackSlotState
        Public StateId As Integer
        Public Reserved As Integer
        Public StateX As Integer
        Public StateY As Integer
        Public StateWidth As Integer
        Public StateHeight As Integer
        Public IsEnabled As Boolean
        Public IsHidden As Boolean
        Public Order As Integer
        Public Group As Integer
        Public IsDirty As Boolean
    End Structure
End Module
