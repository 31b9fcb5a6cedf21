Namespace Core
Partial Public Class SettingsStore
    ' The names MainForm calls the settings steps by.
    Public Sub LoadSettings()
        Call Load()
    End Sub
    Public Sub ReadOptions()
        Call ReloadOnError()
    End Sub
    Public Sub ApplySettings()
        Call EnsureDefaults()
    End Sub
    Public Sub SaveSettings()
        Call WriteFile()
    End Sub

    ''' <summary>
    ''' Fills settingデータArray(1 to N) from AppGlobals in the order settingSettingSet reads them
    ''' back, and sets SettingデータSum2 to N.
    ''' </summary>
    Private Sub settingSetaveDataGet()
        Dim Items() As Object = {AppGlobals._dataFolder, AppGlobals._intervalText, AppGlobals._fitMode,
            AppGlobals._imageIndex, AppGlobals._shuffleSeed, AppGlobals._opacityBarValue, AppGlobals._timedChange,
            AppGlobals._playSound, AppGlobals._randomOrder, AppGlobals._refreshOnStart}
        SettingデータSum2 = Items.Length
        ReDim settingデータArray(SettingデータSum2)
        For i As Integer = 1 To SettingデータSum2
            settingデータArray(i) = CStr(Items(i - 1))
        Next
    End Sub
End Class
End Namespace
