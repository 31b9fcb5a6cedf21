' Advances and renders frames of the multi-frame image in CurrentImage2. Each rendered frame is
' published as a new bitmap in AppState.ViewerBitmap, and HasNewFrame is raised. ShowNextFrame
' steps one frame with no timing. TickAnimation runs on a timer: it either steps one frame, or,
' when IsNamed is set, catches up on elapsed time, and it then retunes the timer interval. Both
' methods use the IsBusy2 flag so only one renders at a time, and IsLocked lets a waiting caller
' give up.
Imports System.Drawing.Imaging

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps to the following frame regardless of elapsed time, wrapping from the last frame back
    ''' to 0.
    ''' </summary>
    Sub ShowNextFrame()
        ' Polls every 60 ms until the other renderer clears IsBusy2; if IsLocked becomes set
        ' meanwhile, the call returns without rendering.
        While IsBusy2 = True
            If IsLocked = True Then Exit Sub
            Threading.Thread.Sleep(60)
        End While
        IsBusy2 = True
        Dim du As Graphics
        Dim dv As Bitmap
        Dim dw As Integer
        Try
            ' Reading Width acts as a probe: if the image cannot be read, it throws, and the
            ' method releases the flag and returns.
            dw = CurrentImage2.Width
        Catch ex As Exception
            IsBusy2 = False
            Exit Sub
        End Try
        dv = New Bitmap(CurrentImage2.Width, CurrentImage2.Height)
        du = Graphics.FromImage(dv)
        _frameDimension = New System.Drawing.Imaging.FrameDimension(CurrentImage2.FrameDimensionsList(0))
        CurrentFrame += 1
        If CurrentFrame >= FrameCount Then CurrentFrame = 0
        Try
            CurrentImage2.SelectActiveFrame(_frameDimension, CurrentFrame)
        Catch ex As Exception
            IsBusy2 = False
            Exit Sub
        End Try
        du.DrawImage(CurrentImage2, 0, 0, CurrentImage2.Width, CurrentImage2.Height)
        ' A clone is published so dv can be disposed immediately afterwards.
        AppState.ViewerBitmap = dv.Clone
        dv.Dispose()
        HasNewFrame = True
        IsBusy2 = False
    End Sub

    Sub TickAnimation()
        While IsBusy2 = True
            If IsLocked = True Then Exit Sub
            Threading.Thread.Sleep(10)
        End While

        IsBusy2 = True
        Dim dw As Integer
        Try
            dw = CurrentImage2.Width
        Catch ex As Exception
            IsBusy2 = False
            Exit Sub
        End Try
        ' startTime measures how long this call takes, so the next timer interval can subtract it.
        Dim startTime As DateTime = Now
        Dim du As Graphics
        Dim dv As Bitmap
        If IsNamed = True Then
            ' Time is kept as milliseconds within the current minute, and Static keeps the
            ' previous reading across calls. On a minute wrap, e.g. previous 59500 and now 300,
            ' subtracting 60000 gives -500 and an elapsed time of 800. Gaps of 2000 ms or more
            ' count as 1000.
            Static myTime As Integer = Now.Millisecond + Now.Second * 1000
            Dim timeNow As Integer = Now.Millisecond + Now.Second * 1000
            If myTime > timeNow Then myTime -= 60000
            Dim elapsedtime As Integer = timeNow - myTime
            If elapsedtime >= 2000 Then elapsedtime = 1000
            myTime = timeNow
            FirstCount += elapsedtime
            ' A CurrentFrame of -1 marks a fresh start: frame 0 is shown and the accumulated time
            ' is reset.
            If CurrentFrame = -1 Then
                CurrentFrame = 0
                FirstCount = 0
            Else
                If FirstCount < 0 Then FirstCount = 0
                If FirstCount < FrameDelay Then
                    IsBusy2 = False
                    Exit Sub
                End If
                SkippedFrames = -1
                ' Consumes whole frame delays from FirstCount. With FrameDelay 100 and FirstCount
                ' 250, it advances two frames, leaves 50, and SkippedFrames ends at 1.
                Do Until FirstCount < FrameDelay
                    FirstCount -= FrameDelay
                    CurrentFrame += 1
                    SkippedFrames += 1
                    If CurrentFrame >= FrameCount Then CurrentFrame = 0
                Loop
            End If
        Else
            ' Without IsNamed, the timer interval alone paces frames, so exactly one frame is
            ' advanced.
            FirstCount -= FrameDelay
            CurrentFrame += 1
            SkippedFrames = 0
            If CurrentFrame >= FrameCount Then CurrentFrame = 0
        End If

        dv = New Bitmap(CurrentImage2.Width, CurrentImage2.Height)
        du = Graphics.FromImage(dv)
        _frameDimension = New System.Drawing.Imaging.FrameDimension(CurrentImage2.FrameDimensionsList(0))

        Try
            CurrentImage2.SelectActiveFrame(_frameDimension, CurrentFrame)
        Catch ex As Exception
            IsBusy2 = False
            Exit Sub
        End Try

        Try
            Dim dx = CurrentImage2.PropertyItems
            ' Reads two bytes at offset CurrentFrame*4 of the first property item, low byte first,
            ' and scales them by 10; bytes 5 and 0 give 50. A zero or unreadable value falls back
            ' to 80, and the result is multiplied by FrameDelayFactor.
            Dim dy As Integer = CurrentFrame * 4
            Dim dz As Byte = dx(0).Value(dy)
            Dim ea As Byte = dx(0).Value(dy + 1)
            Dim ez As Integer = (ea * 256 + dz) * 10
            If ez = 0 Then ez = 8 * 10
            FrameDelay = ez * AppState.FrameDelayFactor
        Catch ex As Exception
            FrameDelay = 8 * 10 * AppState.FrameDelayFactor
        End Try

        Dim eb As DateTime = Now
        ' Same minute-wrapping measurement as above, here for the time this call has spent.
        Dim ec As Integer = startTime.Millisecond + startTime.Second * 1000
        Dim ed As Integer = eb.Millisecond + eb.Second * 1000
        If ec > ed Then ec -= 60000
        Dim ee As Integer = ed - ec
        If ee >= 2000 Then ee = 1000

        FourthCount = ee
        If IsNamed = True Then
            AppState.BigImageWindow.BigTimer.Interval = 10
        Else
            ' The next tick waits for the frame delay minus the time already spent, e.g. 100 - 15
            ' = 85 ms, never below 10 ms. IsNamed mode instead polls every 10 ms.
            Dim ef As Integer = FrameDelay - FourthCount
            If ef < 10 Then ef = 10
            AppState.BigImageWindow.BigTimer.Interval = ef
        End If

        du.DrawImage(CurrentImage2, 0, 0, CurrentImage2.Width, CurrentImage2.Height)
        ' The previous viewer bitmap is disposed before it is replaced.
        AppState.ViewerBitmap.Dispose()
        AppState.ViewerBitmap = dv.Clone
        dv.Dispose()

        HasNewFrame = True
        IsBusy2 = False
    End Sub

    Private Sub DeleteTempGifFolder()
        ' Runs only when CleanUpTempFiles is set. The image and animation are released first so
        ' files in the folder are not in use.
        If CleanUpTempFiles = False Then Exit Sub
        CurrentImage2.Dispose()
        StopAnimation()
        Dim ek As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ek = ek & "\Galrero\DragDrop\Gif"
        If System.IO.Directory.Exists(ek) = False Then Exit Sub
        Dim el As String() = System.IO.Directory.GetFiles(ek)
        If el.Length >= 1 Then
            For i As Integer = 0 To el.Length - 1
                Dim em As String = el(i)
                Try
                    ' Failed deletions are ignored; the folder itself is removed only if a second
                    ' listing finds it empty.
                    System.IO.File.Delete(em)
                Catch e As Exception
                End Try
            Next
        End If
        el = System.IO.Directory.GetFiles(ek)
        If el.Length = 0 Then
            Try
                System.IO.Directory.Delete(ek)
            Catch e As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the interpolation mode for codes 1 to 8 and records its name in TempText. Any other
    ''' code falls back to Default, recorded as "Else Default".
    ''' </summary>
    Public Sub SetInterpolationMode(ByRef ft As Graphics, ByVal fu As Integer)
        Select Case fu
            Case 1
                ft.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Default
                TempText = "Default"
            Case 2
                ft.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
                TempText = "NearestNeighbor"
            Case 4
                ft.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High
                TempText = "High"
            Case 3
                ft.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Low
                TempText = "Low"
            Case 5
                ft.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
                TempText = "Bilinear"
            Case 6
                ft.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bicubic
                TempText = "Bicubic"
            Case 7
                ft.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear
                TempText = "HighQualityBilinear"
            Case 8
                ft.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                TempText = "HighQualityBicubic"
            Case Else
                ft.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Default
                TempText = "Else Default"
        End Select
    End Sub

    Private Sub Placeholder()
    End Sub
End Class
