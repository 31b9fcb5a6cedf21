''' <summary>
''' Answers a file dialog of Mono while its thumbnail maker is held. That thread takes a lock for
''' each picture and, holding it, waits for the UI thread (Control.Invoke); Open stops it by taking
''' the same lock, so an answer given while a thumbnail was made left both waiting and the run hung.
''' Messages are pumped until the lock is free and the answer runs holding it: the UI thread's own
''' stop then passes (the lock is re-entrant), and the maker waits outside its Invoke. A maker that
''' already waits for the lock checked its stop before, and would Invoke on the closed dialog (an
''' unhandled exception on its thread ends the run): before the lock is let go, its control and
''' delegate are turned to a live control and a call that does nothing.
''' </summary>
Friend Module MonoFileDialog

    Private Parking As ListView

    Friend Sub AnswerWithThumbnailsHeld(ByVal dialog As Form, ByVal answer As Action)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim view = FileView(dialog)
        Dim maker = If(view Is Nothing, Nothing, view.GetType().GetField("thumbCreator", flags).GetValue(view))
        If maker Is Nothing Then
            answer()
            Exit Sub
        End If
        Dim held = maker.GetType().GetField("lockobject", flags).GetValue(maker)
        Do Until Threading.Monitor.TryEnter(held)
            Application.DoEvents()
        Loop
        Try
            answer()
        Finally
            If Parking Is Nothing Then
                Parking = New ListView()
                Parking.CreateControl()
            End If
            Dim redraw = maker.GetType().GetField("thumbnailDelegate", flags)
            redraw.SetValue(maker, [Delegate].CreateDelegate(redraw.FieldType, GetType(MonoFileDialog).GetMethod("Ignore", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)))
            maker.GetType().GetField("control", flags).SetValue(maker, Parking)
            Threading.Monitor.Exit(held)
        End Try
    End Sub

    Private Sub Ignore(ByVal item As Object)
    End Sub

    Private Function FileView(ByVal parent As Control) As Control
        For Each c As Control In parent.Controls
            If c.GetType().Name = "MWFFileView" Then Return c
            Dim inner = FileView(c)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

End Module
