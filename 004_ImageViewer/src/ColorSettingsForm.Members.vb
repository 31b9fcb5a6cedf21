' Gives other forms public entry points onto this colour window, each forwarding to one of its own
' routines: click handlers, preset loading and resetting, active-preset detection, scroll-bar sync
' and placement. Several names share one target. ResetSelection and ApplySelectionMode both run
' DetectActivePreset, and five placement calls all run PositionWindow, so changing a target
' changes every name that points to it. StartWatching and StopWatching only switch UpdateTimer on
' or off.
Partial Public Class ColorSettingsForm

    ''' <summary>
    ''' 起動時 常にこの色合いにする.
    ''' </summary>
    Friend ReadOnly Property MultiSelectMenuItem As CheckBox
        Get
            Return StartupKeepCheckBox
        End Get
    End Property

    ' The tone list of the print window: 通常色, 白黒, セピア, 色１-５.
    Public Sub OnOriginalColorsClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Sender and event arguments are passed on unchanged, so the handler sees the control that
        ' was clicked.
        HandleOriginalClick(sender, e)
    End Sub

    Public Sub OnNeutralPresetClick(ByVal sender As Object, ByVal e As EventArgs)
        HandleNeutralPresetClick(sender, e)
    End Sub

    Public Sub OnMonochromeClick(ByVal sender As Object, ByVal e As EventArgs)
        HandleMonochromeClick(sender, e)
    End Sub

    Public Sub ApplyColorPreset(ByVal index As Integer)
        LoadPreset(index)
    End Sub

    Public Sub RestoreColors()
        ApplyOriginalPreset()
    End Sub

    Public Sub Reset()
        ResetAllColors()
    End Sub

    Public Sub ResetPalette()
        InitializeDefaultPresets()
    End Sub

    Public Sub ResetSelection()
        DetectActivePreset()
    End Sub

    Public Sub ApplySelectionMode()
        DetectActivePreset()
    End Sub

    Public Sub SelectItem(ByVal index As Integer)
        ApplyPreviewSlot(index)
    End Sub

    Public Sub RefreshItems()
        SyncScrollBars()
    End Sub

    ' The colour window follows the picture while it is shown.
    Public Sub StartWatching()
        UpdateTimer.Enabled = True
    End Sub

    Public Sub StopWatching()
        UpdateTimer.Enabled = False
    End Sub

    Public Sub UpdatePosition()
        PositionWindow()
    End Sub

    Public Sub ResetPosition()
        PositionWindow()
    End Sub

    Public Sub ApplyLayout1()
        PositionWindow()
    End Sub

    Public Sub ApplyLayout2()
        PositionWindow()
    End Sub

    Public Sub ApplyLayout3()
        PositionWindow()
    End Sub

End Class
