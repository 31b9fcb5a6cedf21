' Checks how the editor hands a trajectory to the external viewer and how the editor ends. Launch
' clicks a menu item and waits for the refresh timer to stop. It then reads the argument line the
' viewer received from ArgsFile. The other tests start the editor itself under mono and watch it
' exit. The X11 module finds the viewer window by title and asks it to close.
Imports System.Runtime.InteropServices

''' <summary>The runs in 半透明Viewer2.exe, the start with an argument and the exit.</summary>
<Collection("Editor")>
Public Class ViewerTests
    ''' <summary>
    ''' This is the trajectory file the editor writes before each viewer run and on exit.
    ''' </summary>
    Private ReadOnly Session As String = AppState.TranslucentSessionPath.Replace("\", "/") & "/軌跡作成中.dat"

    ''' <summary>Runs a launch and returns the viewer's arguments after the image path.</summary>
    Private Function Launch(item As ToolStripMenuItem) As String
        ' Both files are removed first, so the checks can only see what this launch wrote.
        File.Delete(ArgsFile)
        File.Delete(Session)
        Mouse(item, "MouseDown", MouseButtons.Left)
        item.PerformClick()
        Modal(Shut)
        ' The loop waits up to 5 s for the refresh timer to stop, pumping messages so the timer
        ' can run. The session file and a re-enabled host form then mark the end of the launch.
        Dim until As Date = Now.AddSeconds(5)
        Do While F.RefreshTimer.Enabled AndAlso Now < until
            Pump(50)
        Loop
        Assert.True(File.Exists(Session))
        Assert.True(F.Host.Enabled)
        Dim args As String = File.ReadAllText(ArgsFile).TrimEnd()
        ' Everything before the first " /" (the program and the picture path) is dropped, and the
        ' leading space is kept.
        Return args.Substring(args.IndexOf(" /"))
    End Function

    <Fact>
    Public Sub Viewer_RunsOnceInALoopAndWithTheCommandPrefixOfTheItemUnderThePointer()
        PathOf(10, 10, 90, 90)
        ' The viewer is started with the picture last loaded.
        Dim image As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), "a.png")
        Using b As New Bitmap(64, 32)
            b.Save(image)
        End Using
        ' The picture dialog is answered with the new 64×32 picture before MenuItem142 opens it.
        Modal(FormTests.Pick(image))
        F.MenuItem142.PerformClick()
        ' Each plain run ends with the desktop ratio and a time ratio of 100, and the loop item
        ' adds /軌跡繰返 after them.
        Dim tail As String = "/S" & DisplaySettings.ImageDesktopRatio & "/軌跡時間比100"
        Assert.Equal(" /軌跡0" & tail, Launch(F.MenuItem312))
        Assert.Equal(" /軌跡0" & tail & "/軌跡繰返", Launch(F.MenuItem352))
        ' With the pointer on MenuItem382, the search box holds the whole argument string, which
        ' is passed on exactly as typed.
        Mouse(F.MenuItem382, "MouseEnter")
        F.SearchTextBox.Text = "/軌跡X0/S30"
        Assert.Equal(" /軌跡X0/S30", Launch(F.MenuItem382))
        ' Text typed over the prefix does not change it.
        Mouse(F.MenuItem412, "MouseEnter")
        F.SearchTextBox.Text = "/xyz/S40"
        ' For MenuItem412 the /軌跡P0 prefix stays, and only the text after it, /S40, is taken from
        ' what was typed.
        Assert.Equal("/軌跡P0/S40", F.SearchTextBox.Text)
        Assert.Equal(" /軌跡P0/S40", Launch(F.MenuItem412))
    End Sub

    Private Function StartExe(args As String) As Process
        NoTestFlag()
        ' The editor's exe path is quoted, so spaces in the folder do not split it into two
        ' arguments.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Application.StartupPath, "軌跡作成.exe") & """ " & args) With {.UseShellExecute = False}
        Return Process.Start(info)
    End Function

    <Fact>
    Public Sub Start_WithAnArgumentHandsItToTheViewerAndEnds()
        File.Delete(ArgsFile)
        Using editor As Process = StartExe("/軌跡3")
            ' Given an argument, the editor passes it on and exits by itself within 60 s.
            Assert.True(editor.WaitForExit(60000))
        End Using
        Assert.Equal("/軌跡3", File.ReadAllText(ArgsFile).Trim())
    End Sub

    <Fact>
    Public Sub Exit_WritesTheSessionTrajectoryAndEnds()
        ' Windows already open with this title are recorded, so the search below picks only the
        ' one this run opens.
        Dim before As IntPtr() = X11.TopWindows("Viewer軌跡作成")
        File.Delete(Session)
        Using editor As Process = StartExe("")
            Dim window As IntPtr = IntPtr.Zero
            Dim until As Date = Now.AddSeconds(60)
            ' The search polls every 200 ms for up to 60 s.
            Do While window = IntPtr.Zero AndAlso Now < until
                Threading.Thread.Sleep(200)
                window = X11.TopWindows("Viewer軌跡作成").Except(before).FirstOrDefault()
            Loop
            Threading.Thread.Sleep(3000)
            X11.Close(window)
            Assert.True(editor.WaitForExit(30000))
        End Using
        Assert.StartsWith("AllTime ,軌跡作成中,", File.ReadAllLines(Session)(1))
    End Sub
End Class

''' <summary>Finds top windows by title and asks them to close, as a window manager's close button does.</summary>
Friend Module X11
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (display As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (display As IntPtr, w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (display As IntPtr, w As IntPtr, ByRef name As IntPtr) As Integer
    Private Declare Function XInternAtom Lib "libX11.so.6" (display As IntPtr, name As String, onlyIfExists As Boolean) As IntPtr
    Private Declare Function XSendEvent Lib "libX11.so.6" (display As IntPtr, w As IntPtr, propagate As Boolean, mask As IntPtr, ByRef e As ClientMessage) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (display As IntPtr) As Integer
    ''' <summary>
    ''' One display connection is opened when the module is first used, on the display named by the
    ''' DISPLAY environment variable, since the name passed is null.
    ''' </summary>
    Private ReadOnly Display As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>
    ''' The fields mirror Xlib's XClientMessageEvent. On a 64-bit host they fill 7 pointer-sized
    ''' slots after alignment, and the 17 in Data bring the total to 24, the size of the XEvent
    ''' union that XSendEvent reads.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure ClientMessage
        Public Type As Integer
        Public Serial As IntPtr
        Public SendEvent As Integer
        Public Display As IntPtr
        Public Window As IntPtr
        Public MessageType As IntPtr
        Public Format As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=17)>
        Public Data As IntPtr()
    End Structure

    ''' <summary>
    ''' Only direct children of the root window are searched, each matched exactly on the name
    ''' XFetchName returns. With no match, an empty array comes back.
    ''' </summary>
    Public Function TopWindows(title As String) As IntPtr()
        Dim root, parent, children As IntPtr
        Dim count As Integer
        XQueryTree(Display, XDefaultRootWindow(Display), root, parent, children, count)
        Dim found As New List(Of IntPtr)
        For i = 0 To count - 1
            ' children points to count window ids, one pointer-sized value each.
            Dim w As IntPtr = Marshal.ReadIntPtr(children, i * IntPtr.Size)
            Dim name As IntPtr
            If XFetchName(Display, w, name) <> 0 AndAlso Marshal.PtrToStringAnsi(name) = title Then found.Add(w)
        Next
        Return found.ToArray()
    End Function

    Public Sub Close(w As IntPtr)
        ' Type 33 is Xlib's ClientMessage event. With message type WM_PROTOCOLS, format 32 and
        ' WM_DELETE_WINDOW in the first data word, it is the request a window's close button
        ' sends.
        Dim e As New ClientMessage With {.Type = 33, .Window = w, .Format = 32, .Data = New IntPtr(16) {},
            .MessageType = XInternAtom(Display, "WM_PROTOCOLS", False)}
        e.Data(0) = XInternAtom(Display, "WM_DELETE_WINDOW", False)
        ' An empty event mask delivers the event to the client that created the window.
        XSendEvent(Display, w, False, IntPtr.Zero, e)
        ' XFlush pushes the queued request to the server now, since no later call here would send
        ' it.
        XFlush(Display)
    End Sub
End Module
