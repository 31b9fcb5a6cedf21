' Builds Windows shortcut (.lnk) files through the late-bound WScript.Shell COM object and handles
' a few option checkboxes. The click handler picks a free link name on the desktop, or asks with a
' save dialog the first time. It quotes the current image path as the argument and hands off to
' WriteShortcut. WriteShortcut chooses an icon and description from its title and stores the link
' path or a failure marker in _shortcutResult. PlayResultSound reads that field back to check the
' link, so it must run after WriteShortcut. For image shortcuts, CreateIconFile turns the current
' bitmap into an .ico file under the user's Pictures folder and writes a warning note there once.
Option Strict OFF
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub CreateImageShortcut(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton.Click
        ' The Yes/No confirmation is asked only while _lastFileName is empty. _lastFileName is set
        ' further down, so every later click skips both the question and the save dialog.
        If _lastFileName <> "" Then
        ElseIf MsgBox("この条件と表示中の画像でショートカット短切を作りますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim fold As String
        Dim haba As String
        Dim addr As String

        Dim iii As String

        ' The desktop is both the default folder for the link and the working directory handed to
        ' WriteShortcut, while haba is the program the shortcut launches.
        fold = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        haba = _viewerPath
        addr = System.IO.Path.GetFileNameWithoutExtension((_imagePath))
        Dim i As Integer = 1
        iii = ""
        ' Chr(&H22) is the double-quote character, used to wrap the image path so a path with
        ' spaces stays one argument.
        Dim ext As String = Chr(&H22)
        Dim val1 As String
        ' Probes for an unused name, with the first numbered suffix being (2). Example: if
        ' "catの短切.lnk" exists on the desktop and "cat(2)の短切.lnk" does not, val1 ends as the
        ' second.
        Do
            val1 = fold & "\" & addr & iii & "の短切.lnk"
            If IO.File.Exists(val1) Then
                i += 1
                iii = "(" & i & ")"
            Else
                Exit Do
            End If
        Loop

        ' After the first pass, val1 is the free desktop name found above, and it replaces the old
        ' _lastFileName.
        If _lastFileName <> "" Then
        Else
            SaveFileDialog.InitialDirectory = fold
            SaveFileDialog.Filter = "lnk形式|*.lnk"
            SaveFileDialog.FileName = IO.Path.GetFileName(val1)
            Dim dr = SaveFileDialog.ShowDialog()
            If dr = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ext = Chr(&H22)
            val1 = SaveFileDialog.FileName
        End If
        _lastFileName = val1

        ' Example: image C:\a b\x.png with _commandArgument "/opt" gives the argument string "C:\a
        ' b\x.png" /opt.
        Dim stXXX As String = ext & _imagePath & ext
        If _commandArgument <> "" Then
            stXXX = stXXX & " " & _commandArgument
        End If
        ' The title "画像も" selects the branch in WriteShortcut that builds the icon from the bitmap
        ' currently shown.
        Call WriteShortcut(fold, haba, _lastFileName, stXXX, "画像も")

        ' The same target and argument string are passed on so the saved link can be compared with
        ' what was asked for.
        Call PlayResultSound(haba, stXXX)
    End Sub


    'ショートカット短切を作る
    Private Sub WriteShortcut(ByVal workingFolder As String, ByVal targetPath As String, _
    ByVal linkName As String, ByVal arguments As String, ByVal title As String)

        Dim description As String

        ' Some branches overwrite _imagePath to point CreateIconFile at another file, so this copy
        ' is put back on every exit taken after those branches.
        Dim savedImagePath As String = _imagePath

        description = "ここに画像ファイルを" & vbCrLf & "ドラッグドロップ"
        OpenCount += 1
        CommandLog.ShowProgress()

        Dim ICO As String
        ' The icon is searched in three places in turn: the startup folder, its Data subfolder,
        ' then a Data folder beside it. If none holds it, "iconなし" makes PlayResultSound report
        ' failure.
        ICO = Application.StartupPath & "\半透明Option.ico"
        If IO.File.Exists(ICO) <> True Then
            ICO = Application.StartupPath & "\Data\半透明Option.ico"
            If IO.File.Exists(ICO) <> True Then
                ICO = IO.Path.GetDirectoryName(Application.StartupPath) & "\Data\半透明Option.ico"
                If IO.File.Exists(ICO) <> True Then
                    MsgBox("実行に必要なファイルがありません")
                    _shortcutResult = "iconなし"
                    Exit Sub
                End If
            End If
        End If


        Dim fol As String
        fol = workingFolder
        Dim shortcut_file_name As String
        ' Only the file-name part of title is compared, so a full path to that PicList file
        ' matches too.
        shortcut_file_name = IO.Path.GetFileName(title)

        If shortcut_file_name = "クリスタル.PicList" Then
            ICO = Application.StartupPath & "\アクリル1.ico"

            description = ""

            Dim i As Integer
            ' The title is prefixed only when arguments contains no backslash.
            i = InStr(arguments, "\")
            If i <= 0 Then
                arguments = title & " " & arguments
            End If

        ElseIf title = "画像も" Then
            ' CreateIconFile names the icon after _imagePath but draws it from _currentBitmap.
            ICO = CStr(CreateIconFile())
            description = "この画像を" & vbCrLf & "加工して表示"


        ElseIf title <> "" Then
            If IO.File.Exists(title) = True Then
                Dim ext As String
                ext = System.IO.Path.GetExtension(title)
                If ext.ToLower = ".exe" Then
                    ICO = title
                ElseIf ext.ToLower = ".ico" Then
                    ' A title beginning with "Gif" is treated as a name relative to the folder
                    ' that holds the default icon.
                    If Mid(title, 1, 3) = "Gif" Then
                        ICO = IO.Path.GetDirectoryName(ICO) & "\" & title
                    Else
                        ICO = title
                    End If
                ElseIf ext.ToLower = ".giflist" Or ext.ToLower = ".piclist" Then
                    ICO = IO.Path.GetDirectoryName(ICO) & "\gif4.ico"
                    description = ""

                Else
                    ' _imagePath is pointed at title only so the generated icon is named after it;
                    ' its pixels still come from _currentBitmap.
                    _imagePath = title
                    ICO = CStr(CreateIconFile())
                    description = "この画像を" & vbCrLf & "加工して表示"
                End If
            ElseIf System.IO.Directory.Exists(title) = True Then
                _imagePath = title
                ' For a folder, the icon location is the folder itself, which is why the check
                ' below exempts folders from the icon-file test.
                ICO = title
            End If

        End If
        If IO.File.Exists(ICO) = False AndAlso System.IO.Directory.Exists(title) = False Then
            MsgBox("実行に必要なファイルがありません a")
            _shortcutResult = "iconなし"
            _imagePath = savedImagePath
            Exit Sub
        End If
        ' The "/落書き" and "/AD" argument modes override any earlier icon choice with the viewer
        ' executable's first icon resource, since ",0" is IconLocation's path-and-index form.
        If Mid(arguments, 1, 4) = "/落書き" Then
            ICO = _viewerPath & ",0"
            description = ""

        End If
        If Mid(arguments, 1, 3) = "/AD" Then
            ICO = _viewerPath & ",0"
            description = ""

        End If

        Dim short_cut_file_name As String
        short_cut_file_name = IO.Path.GetFileNameWithoutExtension(linkName)
        Dim WshShell As Object
        ' Because the object is created late-bound, its members such as createshortcut and save
        ' are resolved only at run time, which relies on Option Strict Off.
        WshShell = CreateObject("WScript.Shell")

        Dim LnkPath As String
        ' The link goes into the folder of linkName (workingFolder if it has none), under its base
        ' name.
        Dim lnkFolder As String = IO.Path.GetDirectoryName(linkName)
        If lnkFolder = "" Then lnkFolder = fol
        LnkPath = IO.Path.Combine(lnkFolder, short_cut_file_name & ".lnk")

        Dim fi As Object
        ' Nothing is written to disk until save() succeeds inside the Try block.
        fi = WshShell.createshortcut(LnkPath)
        Try
            With fi
                .targetpath = targetPath
                .arguments = arguments
                ' Window style 1 opens the target in a normal window.
                .windowstyle = 1
                .Iconlocation = ICO
                .description = description
                .WorkingDirectory = fol
                .save()
            End With
            ' _shortcutResult carries the outcome to PlayResultSound: the link path on success,
            ' "失敗" on failure.
            _shortcutResult = LnkPath
        Catch ex As Exception
            _shortcutResult = "失敗"
        End Try
        _imagePath = savedImagePath

    End Sub


    Private Sub PlayResultSound(ByVal expectedTarget As String, ByVal expectedArguments As String)

        Dim period As String
        Dim path As String
        Dim Hiduke As Boolean
        Dim sounddone As Boolean = False

        ' sounddone marks failure. Success needs the read-back target to equal expectedTarget and
        ' PendingCommand to equal the argument string expectedArguments.
        If _shortcutResult = "失敗" Then
            sounddone = True
        ElseIf _shortcutResult = "iconなし" Then
            sounddone = True
        Else
            ' Only a real link path is read back; both failure markers skip reading.
            Call ReadShortcut(_shortcutResult, path, period, Hiduke)
        End If

        If path <> expectedTarget Then
            sounddone = True
        End If

        If PendingCommand <> expectedArguments Then
            sounddone = True
        End If
        If sounddone = True Then
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
            MsgBox("ショートカット短切生成に失敗しました")
        Else
            ' The Static value survives between calls, and the asterisk plays only when the
            ' clock's seconds field differs from the one stored at the last played success, so
            ' repeats within the same second are silent.
            Static _lastSecond As Integer = 0
            Dim dblSec As Integer = VB.Now.Second
            If _lastSecond <> dblSec Then
                _lastSecond = dblSec
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            End If
        End If
    End Sub


    ''' <summary>
    ''' A failure to create the shortcut object exits quietly. Icon and window style are each set in
    ''' their own Try so a bad value cannot block saving the target, and a failed save is swallowed
    ''' too, so the caller gets no signal either way.
    ''' </summary>
    Public Sub SaveShortcut(ByVal linkPath As Object, ByVal targetPath As Object, ByVal iconPath As Object)
        Dim fileName As String
        Dim lnk As String
        Dim WshShell As Object = CreateObject("WScript.Shell")
        fileName = IO.Path.GetFileName(CStr(targetPath))
        Dim shortcut As Object
        Dim title As String = IO.Path.GetFileNameWithoutExtension(CStr(targetPath))
        lnk = CStr(linkPath)
        Try
            shortcut = WshShell.createshortcut(lnk)
        Catch ex As Exception
            Exit Sub
        End Try
        Try
            shortcut.iconlocation = iconPath
        Catch ex As Exception
        End Try
        Try
            shortcut.windowstyle = 1
        Catch ex As Exception
        End Try
        With shortcut
            Try
                .targetpath = targetPath
                .save()
            Catch ex As Exception
            End Try
        End With
    End Sub


    Private Sub TimeStampToggled(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TwentyFourthOptionCheckBox.CheckedChanged
        AppSettings.MjOptionEnabled = TwentyFourthOptionCheckBox.Checked
        BuildOptionString()
        ' _startTime is recorded only when the option is switched on; switching it off leaves the
        ' old value.
        If AppSettings.MjOptionEnabled Then
            _startTime = VB.Now
        End If
    End Sub


    Private Sub ModeTwoChecked(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TwentyFifthOptionCheckBox.CheckedChanged
        If _hasChanges Then
            Exit Sub
        End If
        ' The flag stops re-entry: unchecking the other box fires its own CheckedChanged, which
        ' would otherwise reset ColorMode to 0. Example: checking this box while box 26 is checked
        ' unchecks 26 and leaves ColorMode = 2.
        _hasChanges = True
        If TwentyFifthOptionCheckBox.Checked Then
            TwentySixthOptionCheckBox.Checked = False
            AppSettings.ColorMode = 2
        Else
            AppSettings.ColorMode = 0
        End If
        BuildOptionString()
        _hasChanges = False
    End Sub


    Private Sub ModeOneChecked(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TwentySixthOptionCheckBox.CheckedChanged
        If _hasChanges Then
            Exit Sub
        End If
        ' The flag stops re-entry from the other box's handler, so the two boxes stay mutually
        ' exclusive and both unchecked means ColorMode = 0.
        _hasChanges = True
        If TwentySixthOptionCheckBox.Checked Then
            TwentyFifthOptionCheckBox.Checked = False
            AppSettings.ColorMode = 1
        Else
            AppSettings.ColorMode = 0
        End If
        BuildOptionString()
        _hasChanges = False
    End Sub


    ''' <summary>
    ''' Returns an Object holding the icon path string, which callers convert with CStr.
    ''' </summary>
    Private Function CreateIconFile() As Object
        Dim ext As String, folderName As String, name As String
        Dim builder As IconBuilder
        Dim iconFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        iconFolder &= "\Viewer保存\使用Icon"
        ' CreateDirectory also creates any missing parent folders of the icon folder.
        If Not IO.Directory.Exists(iconFolder) Then
            IO.Directory.CreateDirectory(iconFolder)
        End If
        WriteIconNote(iconFolder)
        name = IO.Path.GetFileNameWithoutExtension(_imagePath)
        folderName = IO.Path.GetDirectoryName(_imagePath)
        folderName = IO.Path.GetFileName(folderName)
        ' Example: _imagePath C:\pics\cats\tom.png gives name "cats_tom" here and ext ".png".
        name = folderName & "_" & name
        ext = IO.Path.GetExtension(_imagePath)
        If Mid(ext, 1, 1) = "." Then
            ' The Mid statement replaces the first character in place, so ".png" becomes "_png"
            ' and the extension stays part of the icon's name.
            Mid(ext, 1, 1) = "_"
        End If
        ' folderName already holds a single folder name, so this leaves it unchanged.
        folderName = IO.Path.GetFileName(folderName)
        Dim iconPath As String
        ' Continuing the example, the icon path is ...\使用Icon\cats_tom_png(cats).ico.
        name = name & ext & "(" & folderName & ")"
        iconPath = iconFolder & "\" & name & ".ico"
        builder = New IconBuilder
        builder.SaveIcon(_currentBitmap, iconPath, "BMLVF951537=7<")
        Return iconPath
    End Function


    Private Sub WriteIconNote(ByVal iconFolder As String)
        ' Warns that icons in this folder are used by shortcuts and should not be deleted until
        ' those shortcuts are gone, and it is written only if the file is not already there.
        Dim notePath As String = iconFolder & "\削除注意.txt"
        If IO.File.Exists(notePath) Then
            Exit Sub
        End If
        Dim fileNo As Integer
        Dim note As String = "このフォルダ内のアイコンはショートカット短切生成時に使用しています。" & vbCrLf & _
            "安易に削除すると、使用していたショートカット短切の表示がおかしくなるので、" & vbCrLf & _
            "アイコンを使用しているショートカット短切を全て削除したのを確認してから" & vbCrLf & _
            "アイコンを削除して下さい。" & vbCrLf & _
            vbCrLf & _
            "アイコンがどこのフォルダのショートカット短切で使用されているか調べたい時は、" & vbCrLf & _
            "別に公開している「半透明アイコン即生成ツールWin10用」に付属の" & vbCrLf & _
            "「未使用アイコン削除.exe」というソフトを使うと" & vbCrLf & _
            "簡単に調べられて削除も楽です。" & vbCrLf & _
            "別に公開している「ショートカット一覧表示ツール」を使ってもできます。" & vbCrLf
        ' FreeFile supplies an unused file number, Output mode creates the file, and PrintLine
        ' adds a line break after the note.
        fileNo = FreeFile()
        FileOpen(fileNo, notePath, OpenMode.Output)
        PrintLine(fileNo, note)
        FileClose(fileNo)
    End Sub
End Class
