' Fills per-file sort keys for the thumbnail file list and arranges permutations over it. Each
' routine first writes one key per file into ViewerState.PictureEntries, indexed like
' ThumbnailInstance.Files. It then resets one order field in ViewerState.FrameInfos to the
' identity and permutes it, so FrameInfos(k) holds the index of the entry shown at position k. The
' entries are never moved. PictureEntries and FrameInfos must have at least as many slots as Files
' has. Each routine ends by clearing IsGridLined.
Imports System.Math

Public Class FileSorter
#Region "Sort By CreationTime"
    Public Sub SortByCreationTime()
        ' c is the last index, so an empty file list gives -1 and every loop below is skipped.
        Dim c As Integer = ViewerState.ThumbnailInstance.Files.Length - 1
        For i As Integer = 0 To ViewerState.ThumbnailInstance.Files.Length - 1
            Dim sname As String = ViewerState.ThumbnailInstance.Files(i)
            If System.IO.File.Exists(sname) Then
                Dim dtm As DateTime = System.IO.File.GetCreationTime(sname)
                ViewerState.PictureEntries(i).CreatedDate = ViewerState.ZoomInstance.FormatDateText(dtm.ToString)
            Else
                ' A missing file is given a date 100 years after now in place of its creation
                ' time.
                Dim dtm As DateTime = DateAdd(DateInterval.Year, 100, Now)
                ViewerState.PictureEntries(i).CreatedDate = ViewerState.ZoomInstance.FormatDateText(dtm.ToString)
            End If
        Next
        ' CreatedOrder starts as the identity permutation, so sorting only exchanges entry
        ' indices.
        For i As Integer = 0 To c
            Dim c2 As Integer = i
            ViewerState.FrameInfos(i).CreatedOrder = c2
        Next
        ' For every pair (i, ii), the indices are swapped when entry i is less than entry ii.
        ' Scanning all pairs this way leaves the keys ascending. Keys are compared as strings, so
        ' the order follows the text produced by FormatDateText, not DateTime values.
        For i As Integer = 0 To c
            For ii As Integer = 0 To c
                Try
                    Dim ix As Integer, iy As Integer
                    ix = ViewerState.FrameInfos(i).CreatedOrder
                    Dim d1 As String = ViewerState.PictureEntries(ix).CreatedDate
                    iy = ViewerState.FrameInfos(ii).CreatedOrder
                    Dim d2 As String = ViewerState.PictureEntries(iy).CreatedDate
                    If d1 < d2 Then
                        ViewerState.FrameInfos(i).CreatedOrder = iy
                        ViewerState.FrameInfos(ii).CreatedOrder = ix
                    End If
                Catch ex As Exception
                    ' Any exception here, such as an index past the end of PictureEntries, shuts
                    ' the application down instead of returning a partial order.
                    App.Settings.Core.Imaging2.CanvasController.ShutdownApp()
                End Try
            Next
            ' The progress text is updated once per outer pass as "i/c".
            ViewerState.HelpFileName = i & "/" & c & " /4"
        Next
        ViewerState.IsGridLined = False
    End Sub
#End Region
#Region "Sort By LastWriteTime"
    ''' <summary>
    ''' Works like SortByCreationTime but uses the last write time and fills ModifiedDate and
    ''' DateOrder.
    ''' </summary>
    Public Sub SortByModifiedTime()
        Dim c As Integer = ViewerState.ThumbnailInstance.Files.Length - 1
        For i As Integer = 0 To ViewerState.ThumbnailInstance.Files.Length - 1
            Dim sname As String = ViewerState.ThumbnailInstance.Files(i)
            If System.IO.File.Exists(sname) Then
                Dim dtm As DateTime = System.IO.File.GetLastWriteTime(sname)
                ViewerState.PictureEntries(i).ModifiedDate = ViewerState.ZoomInstance.FormatDateText(dtm.ToString)
            Else
                Dim dtm As DateTime = DateAdd(DateInterval.Year, 100, Now)
                ViewerState.PictureEntries(i).ModifiedDate = ViewerState.ZoomInstance.FormatDateText(dtm.ToString)
            End If
        Next
        For i As Integer = 0 To c
            Dim c2 As Integer = i
            ViewerState.FrameInfos(i).DateOrder = c2
        Next
        For i As Integer = 0 To c
            For ii As Integer = 0 To c
                Try
                    Dim ix As Integer, iy As Integer
                    ix = ViewerState.FrameInfos(i).DateOrder
                    Dim d1 As String = ViewerState.PictureEntries(ix).ModifiedDate
                    iy = ViewerState.FrameInfos(ii).DateOrder
                    Dim d2 As String = ViewerState.PictureEntries(iy).ModifiedDate
                    If d1 < d2 Then
                        ViewerState.FrameInfos(i).DateOrder = iy
                        ViewerState.FrameInfos(ii).DateOrder = ix
                    End If
                Catch ex As Exception
                    App.Settings.Core.Imaging2.CanvasController.ShutdownApp()
                End Try
            Next
            ViewerState.HelpFileName = i & "/" & c & " /4"
        Next
        ViewerState.IsGridLined = False
    End Sub
#End Region
#Region "Sort By Name"
    ''' <summary>
    ''' Only stores the names and resets NameOrder to the identity; nothing is sorted here.
    ''' </summary>
    Public Sub SetFileNames()
        Dim c As Integer = ViewerState.ThumbnailInstance.Files.Length - 1
        For i As Integer = 0 To ViewerState.ThumbnailInstance.Files.Length - 1
            Dim sname As String = ViewerState.ThumbnailInstance.Files(i)
            If System.IO.File.Exists(sname) Then
                ViewerState.PictureEntries(i).ShownName = System.IO.Path.GetFileName(sname)
            Else
                Dim dtm As DateTime = DateAdd(DateInterval.Year, 100, Now)
                ' A missing file gets the fixed name "****.***", so it still has a ShownName.
                ViewerState.PictureEntries(i).ShownName = "****.***"
            End If
        Next
        For i As Integer = 0 To c
            Dim c2 As Integer = i
            ViewerState.FrameInfos(i).NameOrder = c2
        Next
        ViewerState.IsGridLined = False
    End Sub
#End Region
#Region "Sort By Size"
    Public Sub SortByImageSize()
        Dim c As Integer = ViewerState.ThumbnailInstance.Files.Length - 1
        For i As Integer = 0 To ViewerState.ThumbnailInstance.Files.Length - 1
            Dim sname As String = ViewerState.ThumbnailInstance.Files(i)
            Dim w As Integer, h As Integer
            If System.IO.File.Exists(sname) Then
                Try
                    ' If the load fails, whether through IsLoadFailed or an exception, the size
                    ' falls back to 0 x 0, which sorts first.
                    Dim bm As Bitmap = ViewerState.LoadBitmap(sname)
                    If ViewerState.IsLoadFailed Then
                        w = 0
                        h = 0
                        GoTo eChk
                    End If
                    w = bm.Width
                    h = bm.Height
                Catch ex As Exception
                    w = 0
                    h = 0
                End Try
eChk:
                ViewerState.PictureEntries(i).ListText = w
                ViewerState.PictureEntries(i).Height = h
                ' Area plus width / 100000 breaks ties between equal areas. For example, 100x200
                ' gives 20000.001 and 200x100 gives 20000.002, so the narrower image comes first.
                ViewerState.PictureEntries(i).FileSize = w * h + w / 100000.0
            Else
                ViewerState.PictureEntries(i).ListText = 999999
                ViewerState.PictureEntries(i).Height = 999999
                ' A missing file gets about 1e12, far above any real area, so it sorts after the
                ' images.
                ViewerState.PictureEntries(i).FileSize = 999999.0 * 999999.0 + 999999.0 / 100000.0
            End If
        Next
        For i As Integer = 0 To c
            Dim c2 As Integer = i
            ViewerState.FrameInfos(i).SizeOrder = c2
        Next
        ' Uses the same all-pairs exchange as the date sorts, but compares Double keys numerically
        ' and has no exception handler.
        For i As Integer = 0 To c
            For ii As Integer = 0 To c
                Dim ix As Integer, iy As Integer
                ix = ViewerState.FrameInfos(i).SizeOrder
                Dim d1 As Double = ViewerState.PictureEntries(ix).FileSize
                iy = ViewerState.FrameInfos(ii).SizeOrder
                Dim d2 As Double = ViewerState.PictureEntries(iy).FileSize
                If d1 < d2 Then
                    ViewerState.FrameInfos(i).SizeOrder = iy
                    ViewerState.FrameInfos(ii).SizeOrder = ix
                End If
            Next
            ViewerState.HelpFileName = i & "/" & c & " /5"
        Next
        ViewerState.IsGridLined = False
    End Sub
#End Region
#Region "Shuffle"
    Public Sub ShuffleOrder()
        Dim c As Integer = ViewerState.ThumbnailInstance.Files.Length - 1
        For i As Integer = 0 To c
            Dim c2 As Integer = i
            ViewerState.FrameInfos(i).ShuffledOrder = c2
        Next
        ' 101 random pair swaps permute ShuffledOrder. Int((c + 1) * Rnd()) lies in 0..c because
        ' Rnd returns a value in [0, 1).
        For i As Integer = 0 To 100
            Dim i1 As Integer = Int((c + 1) * Rnd())
            Dim i2 As Integer = Int((c + 1) * Rnd())
            ' Drawing the same index twice wastes that round. With an empty list, c + 1 is 0, so
            ' both indices are 0 and nothing is swapped.
            If i1 <> i2 AndAlso (i1 <= c And i2 <= c) Then
                Dim ix As Integer, iy As Integer
                ix = ViewerState.FrameInfos(i1).ShuffledOrder
                iy = ViewerState.FrameInfos(i2).ShuffledOrder
                ViewerState.FrameInfos(i1).ShuffledOrder = iy
                ViewerState.FrameInfos(i2).ShuffledOrder = ix
            End If
        Next
        ViewerState.IsGridLined = False
    End Sub
#End Region
End Class
