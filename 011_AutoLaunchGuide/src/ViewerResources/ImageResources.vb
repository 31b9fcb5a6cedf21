' Exposes bitmaps embedded in this assembly as typed, read-only properties. Every image property
' reads through the lazily created ResourceManager, passes the shared resourceCulture, and casts
' the returned object to Bitmap. No call order is needed, because reading any image property first
' creates the manager. Steps 1 and 2 have generic, Win10 and Win11 entries, while steps 3 and 4
' have only Win10 entries.
Namespace ViewerResources

    ''' <summary>
    ''' Typed accessors over the "Viewerメニュー.Resources" set in this assembly. Entry names must match
    ''' exactly, including "win10" against "Win10" and the trailing underscore in "自動設定手順1Win11_"; a
    ''' missing name returns Nothing, so a caller's Clone throws.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module ImageResources

        ''' <summary>
        ''' Cached manager, assigned only while it is still Nothing, so each property after the
        ''' first reuses the same instance.
        ''' </summary>
        Private resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Left as Nothing, so lookups use the current UI culture.
        ''' </summary>
        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Built on first access and reused by every property afterwards.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The constructor does not check that the base name exists; a wrong
                    ' "Viewerメニュー.Resources" name shows up as a MissingManifestResourceException
                    ' on the first GetObject call instead.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Viewerメニュー.Resources", GetType(ImageResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property InitialSettingsIcon() As System.Drawing.Bitmap
            Get
                ' With resourceCulture left Nothing, GetObject falls back from the UI culture to
                ' the neutral resources, so a satellite assembly for that culture can replace this
                ' image.
                Dim obj As Object = ResourceManager.GetObject("初期設定2_48_48", resourceCulture)
                ' CType throws InvalidCastException if the entry is not a Bitmap.
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoSetupStep0() As System.Drawing.Bitmap
            Get
                ' Each get asks ResourceManager again; MainForm clones the result before showing
                ' it.
                Dim obj As Object = ResourceManager.GetObject("自動設定手順0", resourceCulture)
                ' CType of a Nothing lookup result returns Nothing rather than throwing, so a
                ' misspelled entry name goes unnoticed until the caller uses the Bitmap.
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoSetupStep1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("自動設定手順1", resourceCulture)
                ' The generic step-1 image sits beside the Win10 and Win11 variants below; this
                ' module does not choose between them, so the caller picks one.
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoSetupStep1Win10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("自動設定手順1Win10", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoSetupStep1Win11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("自動設定手順1Win11_", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoSetupStep2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("自動設定手順2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoSetupStep2Win10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("自動設定手順2win10", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoSetupStep2Win11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("自動設定手順2Win11", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Steps 3 and 4 exist only as lowercase "win10" entries, with no generic or Win11
        ''' counterpart, so a caller needing them on another Windows version gets no accessor here.
        ''' </summary>
        Friend ReadOnly Property AutoSetupStep3Win10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("自動設定手順3win10", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoSetupStep4Win10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("自動設定手順4win10", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
