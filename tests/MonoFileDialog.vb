''' <summary>
''' Answers a file dialog of Mono while its thumbnail maker is held. That thread takes a lock for
''' each picture and, holding it, waits for the UI thread (Control.Invoke); Open stops it by taking
''' the same lock, so an answer given while a thumbnail was made left both waiting and the run hung.
''' Messages are pumped until the lock is free and the answer runs holding it: the UI thread's own
''' stop then passes (the lock is re-entrant), and the maker waits outside its Invoke.
''' </summary>
Friend Module MonoFileDialog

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
            Threading.Monitor.Exit(held)
        End Try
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
