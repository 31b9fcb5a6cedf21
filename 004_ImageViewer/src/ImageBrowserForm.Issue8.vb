Partial Public Class ImageBrowserForm

    ''' <summary>
    ''' How many entries the list holds: LoadFolderPages sets it when the circle list loads, the
    ''' slideshow settings read it (it paces their count display) also when the list came from the
    ''' viewer's own start.
    ''' </summary>
    Public Property FrameWidth As Int32
        Get
            Return EntryCount
        End Get
        Set(value As Int32)
        End Set
    End Property

    ''' <summary>
    ''' The rating (★ count) of each entry: the list's Indices, under the name the start's reader
    ''' and the slideshow settings use.
    ''' </summary>
    Public Property Ratings As Int32()
        Get
            Return Indices
        End Get
        Set(value As Int32())
            Indices = value
        End Set
    End Property

    ''' <summary>
    ''' 各円陣の下にﾌｧｲﾙ名を表示 as the picture window's menu (MenuItem35) sets it: the setting
    ''' IsAutoRefresh that the start sets and ShowCaptions reads.
    ''' </summary>
    Public Property IsSmoothing As Boolean
        Get
            Return IsAutoRefresh
        End Get
        Set(value As Boolean)
            IsAutoRefresh = value
        End Set
    End Property

End Class
