Imports System.IO
Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    Private Sub HandleLoad()
    End Sub

    Private Overloads Sub OnFormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DeleteViewerDataFile()
        Try
            ' Any failure is ignored so that the rest of the shutdown still runs.
            _trayIcon.Dispose()
        Catch ex As Exception
        End Try
        If _useCache Then
            ClearTempFrames()
        End If
        ' Static local keeps its value between calls, so the Explorer reveal below runs at most
        ' once for this form even if FormClosed is raised again.
        Static _closeHandled As Boolean = False
        If _closeHandled Then
        Else
            ' Needs both a non-empty GridLabelA and GridOriginX of at least 2. It prefers
            ' selecting the file in GridLabelB and falls back to opening the folder GridLabelA.
            If ViewerState.GridLabelA <> "" AndAlso ViewerState.GridOriginX >= 2 Then
                If File.Exists(ViewerState.GridLabelB) Then
                    ' The path is wrapped in quotes so paths with spaces survive the /select
                    ' argument.
                    Process.Start("explorer.exe", "/select,""" & ViewerState.GridLabelB & """")
                ElseIf Directory.Exists(ViewerState.GridLabelA) Then
                    Process.Start(ViewerState.GridLabelA)
                End If
            End If
            If File.Exists(ViewerState.GridTitle) AndAlso ViewerState.GridOriginY >= 2 Then
                Process.Start("explorer.exe", "/select,""" & ViewerState.GridTitle & """")
            End If
            If File.Exists(ViewerState.GridValue) AndAlso ViewerState.GridSelection >= 2 Then
                Process.Start("explorer.exe", "/select,""" & ViewerState.GridValue & """")
            End If
            _closeHandled = True
        End If
        CloseStreams()
        ' Logs only if no earlier step has filled NotYetText. CloseStreams runs first and a failed
        ' Close fills it, so in that case this entry is not written.
        If ViewerState.NotYetText = "" Then
            ViewerState.NotYetText = "MainClosedOnly"
            WriteSessionLog()
        End If
        PlaySoundAlert(0)
    End Sub

    Public Sub CloseStreams()
        ' Starts True and is cleared before any Close call, so a second or re-entrant call returns
        ' at once instead of closing the windows again.
        Static _closePending As Boolean = True
        If Not _closePending Then
            Return
        End If
        _closePending = False
        ' Each Close has its own Try so one failing window does not stop the rest from closing;
        ' the failure's label goes to the session log.
        Try
            ViewerState.ThumbnailInstance.Close()
        Catch ex As Exception
            ViewerState.NotYetText = " _円.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.HistoryInstance.Close()
        Catch ex As Exception
            ViewerState.NotYetText = " _印刷.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.WatcherInstance.Close()
        Catch ex As Exception
            ViewerState.NotYetText = " _色変更.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.LoaderInstance.Close()
        Catch ex As Exception
            ViewerState.NotYetText = "  GIF設定.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.ToolbarInstance.Close()
        Catch ex As Exception
            ViewerState.NotYetText = "  _ボタン1.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.ToolbarInstanceTwo.Close()
        Catch ex As Exception
            ViewerState.NotYetText = " _ボタン2.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.ToolbarInstanceThree.Close()
        Catch ex As Exception
            ViewerState.NotYetText = " _ボタン3.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.ToolbarInstanceFour.Close()
        Catch ex As Exception
            ViewerState.NotYetText = " _ボタン4.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.SecondViewerInstance.Close()
        Catch ex As Exception
            ViewerState.NotYetText = " Layer透過.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.ViewerWindowInstance.Close()
        Catch ex As Exception
            ViewerState.NotYetText = "  Layer.Close()"
            WriteSessionLog()
        End Try
        Try
            ViewerState.CanvasInstance.Close()
        Catch ex As Exception
            ViewerState.NotYetText = " _表示だけ.Close()"
            WriteSessionLog()
        End Try
    End Sub

    Private Overloads Sub OnFormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Uses the same NotYetText check as FormClosed, so only the first path that finds it empty
        ' writes its label.
        If ViewerState.NotYetText = "" Then
            ViewerState.NotYetText = "CFormClosing **"
            WriteSessionLog()
        End If
    End Sub

    Private Sub OnIdle(sender As Object, e As EventArgs) Handles Me.GotFocus
    End Sub
End Class
