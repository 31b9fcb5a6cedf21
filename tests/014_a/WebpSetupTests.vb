' Tests drive Form1's WebP tool setup, load test and delete on a Unix host. The constructor clears
' the test flag and any earlier tool folder, links the system dwebp and cwebp into a per-instance
' work folder, shows the form and starts a timer. While a click waits on a modal box, the timer's
' tick answers message boxes (recording their text in Messages) and file dialogs (typing Typed).
' Drops call the form's private drop handler by reflection, and State reads its private state
' field back. Dispose stops the timer, disposes the form and removes every file and folder the
' tests make.
Imports System.ComponentModel
Imports System.Reflection
Imports a

''' <summary>
''' The jobs of WebP設定 through Form1 as the program starts it. The tools are Debian's dwebp and
''' cwebp, reached through links named dwebp.exe and cwebp.exe in one folder, as the README tells a
''' user to make them.
''' </summary>
Public Class WebpSetupTests
    Implements IDisposable

    ''' <summary>
    ''' Tools and CopyX are fixed paths under the user's application data, not under Work, so only
    ''' Dispose keeps one test's setup from reaching the next.
    ''' </summary>
    Private Shared ReadOnly AppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Private Shared ReadOnly Tools As String = AppData & "/Galrero/Webp設定"
    Private Shared ReadOnly CopyX As String = AppData & "/Galrero/半透明Viewer_/半透明ViewerCopyX.dat"
    ''' <summary>
    ''' The "N" GUID format gives 32 hex digits without hyphens, so each instance writes to its own
    ''' folder.
    ''' </summary>
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "webp014_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Messages As New List(Of String)
    Private ReadOnly Form As Form1
    ' The file name typed into the next file dialog.
    Private Typed As String
    ''' <summary>
    ''' At 100 ms the tick runs on the UI thread inside a modal dialog's own message loop, which is
    ''' what lets it close that dialog.
    ''' </summary>
    Private WithEvents Answerer As New Timer With {.Interval = 100}

    Public Sub New()
        ' The start check (StartupForm) closes at once when there is no test flag.
        File.Delete(AppData & "/TestFile.Flag")
        ' Not yet set up.
        If Directory.Exists(Tools) Then Directory.Delete(Tools, True)
        Directory.CreateDirectory(Work & "/libwebp/bin")
        For Each tool In {"dwebp", "cwebp"}
            ' The links need a Unix host and /usr/bin tools, and WaitForExit makes each link exist
            ' before the form starts.
            Process.Start("ln", "-s /usr/bin/" & tool & " " & Work & "/libwebp/bin/" & tool & ".exe").WaitForExit()
        Next
        ' The form is built only after the tool folder is gone, so every test begins from the
        ' unset state.
        Form = New Form1()
        Form.Show()
        ' Pumping once lets the form's pending show and load messages run before a test clicks or
        ' drops.
        Application.DoEvents()
        Answerer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer stops first so that no tick reaches the form after it is disposed.
        Answerer.Stop()
        Form.Dispose()
        If Directory.Exists(Tools) Then Directory.Delete(Tools, True)
        File.Delete(CopyX)
        Directory.Delete(Work, True)
    End Sub

    ''' <summary>Answers each message box with OK (noting its text) and each file dialog with Typed.</summary>
    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        ' The open forms are copied to a list first because answering a box closes it and changes
        ' the collection during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                ' msgbox_text is a private field of Mono's message box form, read by reflection
                ' because the box exposes no text of its own.
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = DialogResult.OK
            ElseIf f.GetType().Name = "DialogForm" Then
                Dim dialog = f
                AnswerWithThumbnailsHeld(f, Sub()
                                                ' The file-name combo box is the one showing a
                                                ' default "OpenFileDialog…" name or "dwebp.exe"; it
                                                ' receives Typed, and the accept button confirms it.
                                                dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Text.StartsWith("OpenFileDialog") OrElse c.Text = "dwebp.exe").Text = Typed
                                                CType(dialog.AcceptButton, Button).PerformClick()
                                            End Sub)
            End If
        Next
    End Sub

    Private Sub Drop(file As String)
        ' The drop carries exactly one path, at position 0,0, with Copy both allowed and chosen.
        Dim args As New DragEventArgs(New DataObject(DataFormats.FileDrop, {file}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        ' The handler is invoked directly with PictureBox1 as the sender, so no real drag takes
        ' place.
        GetType(Form1).GetMethod("PictureBox1_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, {Form.PictureBox1, args})
    End Sub

    Private Function State() As Form1.表示状態
        Return CType(GetType(Form1).GetField("ifShowWebpViewer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form), Form1.表示状態)
    End Function

    Private Sub SetUpTools()
        ' Dropping dwebp.exe is the one setup step that the later tests share.
        Drop(Work & "/libwebp/bin/dwebp.exe")
    End Sub

    <Fact>
    Public Sub ShowInstructionsHandsTheShippedFileToTheHost()
        Dim readme = CStr(GetType(Form1).GetField("readmeHtmlFileName", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form))
        Assert.True(File.Exists(readme))
        Assert.Equal("WebP設定方法.html", Path.GetFileName(readme.Replace("\", "/")))
        ' Mono has no shell association for a document: it tries to run the file and refuses (5, not 2 for a missing file).
        Dim refused = Assert.Throws(Of Win32Exception)(Sub() Form.Button設定方法を見る.PerformClick())
        Assert.Equal(5, refused.NativeErrorCode)
    End Sub

    <Fact>
    Public Sub DroppingDwebpCopiesBothToolsAndWritesTheCheckFile()
        SetUpTools()
        Assert.Equal(Form1.表示状態.設定済み, State())
        Dim lines = File.ReadAllLines(CopyX)
        ' The time, the first two programs beside the exe, then the decoder and the encoder, as 004 reads them.
        Assert.Equal(Form.DayFileinfo(Tools & "/dwebp.exe", "", ""), lines(3))
        Assert.Equal(Form.DayFileinfo(Tools & "/cwebp.exe", "", ""), lines(4))
        Assert.Equal(File.ReadAllBytes("/usr/bin/cwebp"), File.ReadAllBytes(Tools & "/cwebp.exe"))
        ' Lines are the time, one per exe beside the program, then decoder and encoder: with two
        ' exes that is 2 + 3 = 5 lines, indices 0 to 4.
        Assert.Equal(Directory.GetFiles(Application.StartupPath, "*.exe").Length + 3, lines.Length)
    End Sub

    <Fact>
    Public Sub DroppingCwebpSetsUpTheDwebpBesideIt()
        Drop(Work & "/libwebp/bin/cwebp.exe")
        Assert.Empty(Messages)
        Assert.Equal(Form1.表示状態.設定済み, State())
        ' The decoder is the real dwebp, not the dropped encoder.
        Assert.Equal(File.ReadAllBytes("/usr/bin/dwebp"), File.ReadAllBytes(Tools & "/dwebp.exe"))
        Assert.Equal(File.ReadAllBytes("/usr/bin/cwebp"), File.ReadAllBytes(Tools & "/cwebp.exe"))
    End Sub

    <Fact>
    Public Sub SetUpFindsDwebpBesideAnotherPickedFile()
        Typed = Work & "/libwebp/bin/cwebp.exe"
        Form.Buttonフォルダ開く.PerformClick()
        ' Picking cwebp.exe still records the dwebp.exe in the same folder as the decoder.
        Assert.Equal(Work & "/libwebp/bin/dwebp.exe", Form.dwebpExeFn)
        Assert.True(File.Exists(Tools & "/dwebp.exe"))
    End Sub

    <Fact>
    Public Sub WrongDropsAreRefusedWithoutSettingUp()
        ' The drops are an exe with another name, a folder and a non-exe extension, and their
        ' messages must arrive in that same order.
        For Each wrong In {Work & "/libwebp/setup.exe", Work & "/libwebp", Work & "/notes.txt"}
            Drop(wrong)
        Next
        Assert.Equal({"EXEファイルが違います", "フォルダは受け付けません", "拡張子 .txt は受け付けません"}, Messages)
        Assert.False(Directory.Exists(Tools))
    End Sub

    <Fact>
    Public Sub WebpLoadTestDecodesThePickedFileAndShowsIt()
        SetUpTools()
        Typed = Work & "/sample.webp"
        Using picture As New Bitmap(64, 48)
            picture.Save(Work & "/sample.png")
        End Using
        ' cwebp from PATH encodes the blank 64×48 bitmap, so a matching image size shows that the
        ' form decoded this file.
        Process.Start("cwebp", "-quiet " & Work & "/sample.png -o " & Typed).WaitForExit()
        Form.ButtonWebP画像読込.PerformClick()
        Assert.True(File.Exists(Tools & "/OutWebp.png"))
        Assert.Equal(New Size(64, 48), Form.PictureBox1.Image.Size)
        Assert.Equal(Form1.表示状態.読み込み試験済み, State())
    End Sub

    <Fact>
    Public Sub ABrokenWebpDroppedAfterAGoodOneIsReportedAndNoOldPictureIsLeft()
        SetUpTools()
        Using picture As New Bitmap(64, 48)
            picture.Save(Work & "/sample.png")
        End Using
        Process.Start("cwebp", "-quiet " & Work & "/sample.png -o " & Work & "/sample.webp").WaitForExit()
        Drop(Work & "/sample.webp")
        Assert.Equal(Form1.表示状態.読み込み試験済み, State())
        File.WriteAllText(Work & "/broken.webp", "not a webp")
        Drop(Work & "/broken.webp")
        Assert.Equal({"読み込みに失敗しました"}, Messages)
        ' A failed decode must also remove the earlier OutWebp.png, so no picture from the good
        ' drop is left behind.
        Assert.False(File.Exists(Tools & "/OutWebp.png"))
    End Sub

    <Fact>
    Public Sub WebpLoadTestBeforeSetUpDisablesItself()
        ' With no tools set up, the button turns itself off without showing any message.
        Form.ButtonWebP画像読込.PerformClick()
        Assert.False(Form.ButtonWebP画像読込.Enabled)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSetUpAndReportsIt()
        SetUpTools()
        Form.Button設定削除.PerformClick()
        Assert.False(Directory.Exists(Tools))
        Assert.Equal({"設定消去に成功しました"}, Messages)
        Assert.Equal(Form1.表示状態.設定削除, State())
    End Sub
End Class
