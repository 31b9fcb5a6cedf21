''' <summary>
''' Groups six enumerations for layer, easing, blend, scale, rotate and alpha choices. Each is an
''' Integer enum numbered consecutively from 0, with no gaps.
''' </summary>
Module OptionEnums
    ''' <summary>
    ''' Zero is the default of any enum variable. An unassigned LayerKind therefore reads as
    ''' LayerNone, and the same pattern gives EasingLinear, BlendNormal, ScaleNearest, RotateNone
    ''' and AlphaOpaque.
    ''' </summary>
    Public Enum LayerKind
        LayerNone = 0
        LayerBack = 1
        LayerMiddle = 2
        LayerFront = 3
        LayerTop = 4
    End Enum

    Public Enum EasingKind
        EasingLinear = 0
        EasingEaseIn = 1
        EasingEaseOut = 2
        EasingEaseInOut = 3
        EasingBounce = 4
        EasingElastic = 5
        EasingBack = 6
        EasingCircle = 7
        EasingSine = 8
        EasingExpo = 9
    End Enum

    Public Enum BlendKind
        BlendNormal = 0
        BlendAdd = 1
        BlendMultiply = 2
        BlendScreen = 3
        BlendOverlay = 4
        BlendDarken = 5
        BlendLighten = 6
        BlendDifference = 7
        BlendExclusion = 8
    End Enum

    Public Enum ScaleKind
        ScaleNearest = 0
        ScaleBilinear = 1
        ScaleBicubic = 2
        ScaleLanczos = 3
        ScaleArea = 4
        ScaleFit = 5
        ScaleFill = 6
        ScaleCenter = 7
        ScaleStretch = 8
    End Enum

    ''' <summary>
    ''' The values are positions in the list, not degrees. Rotate90 is 1 and RotateSnap45 is 7.
    ''' </summary>
    Public Enum RotateKind
        RotateNone = 0
        Rotate90 = 1
        Rotate180 = 2
        Rotate270 = 3
        RotateFree = 4
        RotateSnap15 = 5
        RotateSnap30 = 6
        RotateSnap45 = 7
        RotateSnap90 = 8
    End Enum

    Public Enum AlphaKind
        AlphaOpaque = 0
        AlphaFade = 1
        AlphaHalf = 2
        AlphaQuarter = 3
        AlphaSoft = 4
        AlphaGhost = 5
        AlphaClear = 6
        AlphaMask = 7
        AlphaInvert = 8
    End Enum
End Module
