Imports valroNex

''' <summary>The main window, each part through its buttons and handlers.</summary>
<Collection("forms")>
Public Class MainWindowTests

    ''' <summary>
    ''' Harness.Reset runs before every test in this class. The "forms" collection is shared with
    ''' the panel tests, so xUnit never runs the two classes in parallel against the same
    ''' application folders.
    ''' </summary>
    Public Sub New()
        Harness.Reset()
    End Sub

    <Fact>
    Public Sub SavedDefinitionLoadsBackWithItsFiles()
        ' MakeFiles returns full paths, and the list items are compared against those paths as
        ' they are.
        Dim files = Harness.MakeFiles("a.txt")
        Dim frm = Harness.OpenMain()
        frm.LstFile.Items.Add(files(0))
        ' The checkbox is set before saving so that the definition carries the file list the
        ' second window is expected to show.
        frm.ChkSaveFileList.Checked = True
        Harness.SaveDefinition(frm, "Sales", basvalroNex.pMSG_PASSWORD_固定, "s3cret", Harness.Desktop)
        frm.Close()

        ' The definition is stored under Setting\<name>\ArcSetting.ini in AppDir. The password is
        ' written as the Base64 of its UTF-8 bytes, so "s3cret" has to appear after "PASSWORD:"
        ' only in that encoded form.
        Dim strIni = File.ReadAllText(Path.Combine(Harness.AppDir, "Setting", "Sales", "ArcSetting.ini"))
        Assert.Contains("PASSWORD:" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("s3cret")), strIni)
        Assert.Contains("Sales", File.ReadAllLines(Path.Combine(Harness.AppDir, "valroNex", "ArcName.lst")))

        ' A new window is used so that every value read below must come from disk and not from the
        ' first form's controls.
        Dim frm2 = Harness.OpenMain()
        ' Setting SelectedItem and then pumping messages lets the selection handler load the
        ' definition before its fields are read.
        frm2.CmbZipNm.SelectedItem = "Sales"
        Application.DoEvents()
        Assert.Equal("s3cret", frm2.TxtPassword.Text)
        Assert.Equal(basvalroNex.pMSG_PASSWORD_固定, frm2.CmbPassword.Text)
        Assert.Equal(Harness.Desktop, frm2.TxtPathPut.Text)
        Assert.Equal({files(0)}, frm2.LstFile.Items.Cast(Of String).ToArray())
        frm2.Close()
    End Sub

    ''' <summary>
    ''' Ordinal ordering makes the expected arrays independent of culture and of the order in which
    ''' entries are returned. For example, "d/" sorts before "d/b.txt", and "a.txt" sorts before
    ''' both.
    ''' </summary>
    Private Shared Function Sorted(items As IEnumerable(Of String)) As String()
        Return items.OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>CmdZip packs the listed file, folder and hint file with the rule's password, writes the note and both logs.</summary>
    <Fact>
    Public Sub CmdZipMakesArchiveNoteAndLogs()
        Dim files = Harness.MakeFiles("a.txt", "d/b.txt")
        Dim frm = Harness.OpenMain()
        ' DoEvents lets anything that reacts to the new name finish first. The settings made below
        ' are then the ones in force when CmdZip runs.
        frm.CmbZipNm.Text = "Sales"
        Application.DoEvents()
        frm.CmbPassword.Text = basvalroNex.pMSG_PASSWORD_固定
        frm.TxtPassword.Text = "s3cret"
        frm.ChkPutPathCurrFile.Checked = False
        frm.TxtPathPut.Text = Harness.Desktop
        ' With ChkFileNameZipNm the archive is named after the definition, which gives
        ' Desktop\Sales.zip. With ChkZipFilePathNon the entries are relative ("a.txt", "d/b.txt")
        ' rather than full paths.
        frm.ChkFileNameZipNm.Checked = True
        frm.ChkZipFilePathNon.Checked = True
        frm.ChkPasswordFileText.Checked = True
        ' The hint text ends up as an entry called hint1.txt inside the archive.
        frm.ChkPasswordHint.Checked = True
        frm.txtPasswordHint.Text = "hint1"
        frm.LstFile.Items.AddRange({files(0), Path.GetDirectoryName(files(1))})
        ' Yes answers the start prompt. The assertion also requires that the start prompt is the
        ' only text returned during the click.
        Assert.Equal({"処理を開始します."}, Harness.Answering(DialogResult.Yes, Sub() frm.CmdZip.PerformClick()))

        Dim strZip = Path.Combine(Harness.Desktop, "Sales.zip")
        ' Two list items give four entries: the file, the folder entry "d/", the file inside that
        ' folder and the hint file.
        Assert.Equal({"a.txt", "d/", "d/b.txt", "hint1.txt"}, Sorted(Harness.ZipEntries(strZip, "s3cret")))
        ' A wrong password makes ZipEntries return Nothing rather than throw, which is what shows
        ' that the archive is encrypted.
        Assert.Null(Harness.ZipEntries(strZip, "wrong"))
        Dim sjis = Text.Encoding.GetEncoding("Shift-JIS")
        ' The note is named after the archive with ".パスワード.txt" appended, and it is read as
        ' Shift-JIS.
        Assert.Contains("Password           : s3cret", File.ReadAllText(strZip & ".パスワード.txt", sjis))
        ' The count of 3 equals the number of non-folder entries asserted above. The same line has
        ' to appear both in LstLog and in the log file in AppDir.
        Assert.Contains("正常件数:3 件", frm.LstLog.Items.Cast(Of String))
        Assert.Contains("正常件数:3 件", File.ReadAllText(Path.Combine(Harness.AppDir, "logZipPassword.txt"), sjis))
        frm.Close()
    End Sub

    ''' <summary>Files dropped on LstFile (no duplicates), one deleted, the folder of an entry opened, the list cleared.</summary>
    <Fact>
    Public Sub FileListDropDeleteOpenFolderClear()
        Dim files = Harness.MakeFiles("a.txt", "b.txt", "d/c.txt")
        ' strDir is the folder "d", which is dropped as a single entry.
        Dim strDir = Path.GetDirectoryName(files(2))
        Dim frm = Harness.OpenMain()
        Harness.DropFiles(frm.LstFile, files(0), files(1), strDir)
        ' Dropping files(0) a second time must not add a second copy, and the list keeps the order
        ' of the first drop.
        Harness.DropFiles(frm.LstFile, files(0))
        Assert.Equal({files(0), files(1), strDir}, frm.LstFile.Items.Cast(Of String).ToArray())

        ' Index 1 is b.txt, so deleting it leaves a.txt and the folder.
        frm.LstFile.SelectedIndex = 1
        frm.objMenuDel.PerformClick()
        Assert.Equal({files(0), strDir}, frm.LstFile.Items.Cast(Of String).ToArray())

        frm.LstFile.SelectedIndex = 0
        ' For a file entry, the folder opened is the file's parent. For a folder entry, it is the
        ' folder itself. WaitForText returns True once the line "explorer.exe: open <path>"
        ' followed by a line feed appears in OpenLog.
        frm.objMnuOpenFolder.PerformClick()
        Assert.True(Harness.WaitForText(Harness.OpenLog, "explorer.exe: open " & Path.GetDirectoryName(files(0)) & vbLf))
        frm.LstFile.SelectedIndex = 1
        frm.objMnuOpenFolder.PerformClick()
        Assert.True(Harness.WaitForText(Harness.OpenLog, "explorer.exe: open " & strDir & vbLf))

        ' Clearing the whole list is confirmed with Yes.
        Harness.Answering(DialogResult.Yes, Sub() frm.objMenuDelAll.PerformClick())
        Assert.Empty(frm.LstFile.Items)
        frm.Close()
    End Sub

    ''' <summary>CmdDel removes a definition, its folder, its Send To entry and its name; FreeZip and the placeholder are refused.</summary>
    <Fact>
    Public Sub DeleteDefinitionWithFolderAndSendTo()
        Dim frm = Harness.OpenMain()
        Harness.SaveDefinition(frm, "Sales", basvalroNex.pMSG_PASSWORD_固定, "s3cret", Harness.Desktop)
        ' CmdSendToArc creates "valroNex-<name>.lnk" in the SendTo folder for the definition that
        ' is currently loaded.
        frm.CmdSendToArc.PerformClick()
        Dim strLnk = Path.Combine(Harness.SendTo, "valroNex-Sales.lnk")
        Assert.True(File.Exists(strLnk))

        ' For FreeZip and for the new-definition placeholder, the only text returned is the
        ' refusal, so the Yes answer never reaches a delete prompt.
        frm.CmbZipNm.Text = "FreeZip"
        Assert.Equal({"FreeZipは削除できません."}, Harness.Answering(DialogResult.Yes, Sub() frm.CmdDel.PerformClick()))
        frm.CmbZipNm.Text = basvalroNex.pMSG_NEW
        Assert.Equal({basvalroNex.pMSG_NEW & "は削除できません."}, Harness.Answering(DialogResult.Yes, Sub() frm.CmdDel.PerformClick()))

        ' Selecting the item and pumping messages loads Sales, so CmdDel works on a saved
        ' definition.
        frm.CmbZipNm.SelectedItem = "Sales"
        Application.DoEvents()
        Assert.Equal({"圧縮ファイルの定義を削除します."}, Harness.Answering(DialogResult.Yes, Sub() frm.CmdDel.PerformClick()))
        Assert.False(Directory.Exists(Path.Combine(Harness.AppDir, "Setting", "Sales")))
        Assert.False(File.Exists(strLnk))
        Assert.DoesNotContain("Sales", frm.CmbZipNm.Items.Cast(Of String))
        ' FreeZip stays in the list after another definition is deleted.
        Assert.Contains("FreeZip", frm.CmbZipNm.Items.Cast(Of String))
        Assert.DoesNotContain("Sales", File.ReadAllLines(Path.Combine(Harness.AppDir, "valroNex", "ArcName.lst")))
        frm.Close()
    End Sub

    ''' <summary>Send To entries per definition and for 探して圧縮 are made and removed, the captions follow; the old entry goes at load.</summary>
    <Fact>
    Public Sub SendToEntriesMadeAndRemoved()
        ' A leftover "valroNex.lnk" is planted before the window opens, and opening the window
        ' must remove it.
        File.WriteAllText(Path.Combine(Harness.SendTo, "valroNex.lnk"), "old")
        Dim frm = Harness.OpenMain()
        Assert.False(File.Exists(Path.Combine(Harness.SendTo, "valroNex.lnk")))
        Harness.SaveDefinition(frm, "Sales", basvalroNex.pMSG_PASSWORD_固定, "s3cret", Harness.Desktop)

        Dim strLnk = Path.Combine(Harness.SendTo, "valroNex-Sales.lnk")
        ' CmdSendToArc toggles. The first click writes the shortcut with argument /P:<name> and
        ' changes the caption. The second click deletes the shortcut and restores the caption. The
        ' padding spaces are part of the expected captions.
        frm.CmdSendToArc.PerformClick()
        Assert.Contains("Arguments=/P:Sales", File.ReadAllText(strLnk))
        Assert.Equal("[送る]から定義を   削除", frm.CmdSendToArc.Text)
        frm.CmdSendToArc.PerformClick()
        Assert.False(File.Exists(strLnk))
        Assert.Equal("[送る]に定義を     登録", frm.CmdSendToArc.Text)

        ' The 探して圧縮 entry toggles the same way and does not depend on any definition.
        Dim strExt = Path.Combine(Harness.SendTo, "valroNex-探して圧縮.lnk")
        Assert.Equal("[送る]に[探して圧縮]を登録", frm.CmdSendToExtend.Text)
        frm.CmdSendToExtend.PerformClick()
        Assert.Contains("Arguments=/P:探して圧縮", File.ReadAllText(strExt))
        Assert.Equal("[送る]から[探して圧縮]を削除", frm.CmdSendToExtend.Text)
        frm.CmdSendToExtend.PerformClick()
        Assert.False(File.Exists(strExt))
        Assert.Equal("[送る]に[探して圧縮]を登録", frm.CmdSendToExtend.Text)
        frm.Close()
    End Sub

    ''' <summary>A dropped folder of .csv files is zipped one archive per file into Desktop\一括, matched by name or FreeZip, with the log.</summary>
    <Fact>
    Public Sub BatchZipsEachFileByMatchingDefinition()
        ' skip.txt must not be packed, because only the "csv" extension is processed.
        Dim files = Harness.MakeFiles("Q1_SALES.csv", "other.csv", "skip.txt")
        Dim frm = Harness.OpenMain()
        Harness.SaveDefinition(frm, "Sales", basvalroNex.pMSG_PASSWORD_固定, "s3cret", Harness.Desktop)
        ' FreeZip gets a password of its own, so each archive shows which definition packed it.
        Harness.SaveDefinition(frm, "FreeZip", basvalroNex.pMSG_PASSWORD_固定, "free1", Harness.Desktop)
        ' CmdAll is clicked before the folder is dropped on LstFolder.
        frm.CmdAll.PerformClick()
        Harness.DropFiles(frm.LstFolder, Path.GetDirectoryName(files(0)))
        frm.CmbFileExtend.Text = "csv"
        ' Only the first returned text, the batch start prompt, is checked.
        Dim texts = Harness.Answering(DialogResult.Yes, Sub() frm.CmdZipAll.PerformClick())
        Assert.Equal("一括処理を開始します.", texts.First())

        Dim strOut = Path.Combine(Harness.Desktop, "一括")
        ' Q1_SALES.csv is matched to Sales even though the case differs, and its archive keeps the
        ' plain file name. other.csv matches no name, falls back to FreeZip and gets the
        ' "FreeZip-" prefix.
        Assert.Equal({"FreeZip-other.csv.zip", "Q1_SALES.csv.zip"}, Sorted(Directory.GetFiles(strOut, "*.zip").Select(Function(f) Path.GetFileName(f))))
        Assert.Equal({"Q1_SALES.csv"}, Harness.ZipEntries(Path.Combine(strOut, "Q1_SALES.csv.zip"), "s3cret"))
        ' The failing FreeZip password rules out FreeZip having packed the Sales file.
        Assert.Null(Harness.ZipEntries(Path.Combine(strOut, "Q1_SALES.csv.zip"), "free1"))
        Assert.Equal({"other.csv"}, Harness.ZipEntries(Path.Combine(strOut, "FreeZip-other.csv.zip"), "free1"))
        ' The batch log is written into the 一括 output folder itself.
        Dim strLog = File.ReadAllText(Path.Combine(strOut, "☆Log一括処理.txt"))
        Assert.Contains("FreeZip-other.csv.zip", strLog)
        Assert.Contains("Q1_SALES.csv.zip", strLog)
        frm.Close()
    End Sub

    ''' <summary>CmdReadMe makes the Shift-JIS PasswordComment.txt template beside the program once and never overwrites it.</summary>
    <Fact>
    Public Sub ReadMeMakesCommentTemplateOnce()
        ' The template is placed beside the program in AppDir.
        Dim strFile = Path.Combine(Harness.AppDir, "PasswordComment.txt")
        Dim sjis = Text.Encoding.GetEncoding("Shift-JIS")
        Dim frm = Harness.OpenMain()
        ' OK answers whatever message CmdReadMe shows.
        Harness.Answering(DialogResult.OK, Sub() frm.CmdReadMe.PerformClick())
        Assert.Contains("@@パスワード@@", File.ReadAllText(strFile, sjis))
        ' The file is replaced with custom content. The second click must leave that content
        ' alone, which proves the template is written only when the file is absent.
        File.WriteAllText(strFile, "mine", sjis)
        Harness.Answering(DialogResult.OK, Sub() frm.CmdReadMe.PerformClick())
        Assert.Equal("mine", File.ReadAllText(strFile, sjis))
        frm.Close()
    End Sub

    ''' <summary>The folder and path buttons, the password view, the 定義情報 preset (its button is hidden: Click raised).</summary>
    <Fact>
    Public Sub FolderAndPathButtons()
        Dim frm = Harness.OpenMain()
        ' CmdPathDeskTop fills TxtPathPut with the desktop path. The buttons after it each open a
        ' folder or file, which is checked through OpenLog.
        frm.CmdPathDeskTop.PerformClick()
        Assert.Equal(Harness.Desktop, frm.TxtPathPut.Text)
        frm.ChkPutPath.PerformClick()
        Assert.True(Harness.WaitForText(Harness.OpenLog, "explorer.exe: open " & Harness.Desktop & vbLf))
        frm.cmdPathTemp.PerformClick()
        Assert.True(Harness.WaitForText(Harness.OpenLog, "explorer.exe: open " & Path.GetTempPath() & vbLf))
        frm.cmdOpenLog.PerformClick()
        Assert.True(Harness.WaitForText(Harness.OpenLog, "explorer.exe: open " & Path.Combine(Harness.AppDir, "logZipPassword.txt") & vbLf))
        frm.CmdExploer.PerformClick()
        ' CmdExploer opens the drive root C:\.
        Assert.True(Harness.WaitForText(Harness.OpenLog, "explorer.exe: open C:\" & vbLf))

        Assert.Equal("*"c, frm.TxtPassword.PasswordChar)
        ' cmdPassView switches PasswordChar from '*' to ChrW(0), which shows the text in the box.
        frm.cmdPassView.PerformClick()
        Assert.Equal(ChrW(0), frm.TxtPassword.PasswordChar)

        frm.TxtPathPut.Text = ""
        frm.ChkZipFilePathNon.Checked = True
        ' PerformClick raises Click only when the button can be selected, and a hidden button
        ' cannot be. The protected Control.OnClick is therefore called through reflection instead.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.CmdArcTeigi, {EventArgs.Empty})
        ' The preset names the definition 定義情報, fills the empty output path with the desktop and
        ' unchecks ChkZipFilePathNon.
        Assert.Equal("定義情報", frm.CmbZipNm.Text)
        Assert.Equal(Harness.Desktop, frm.TxtPathPut.Text)
        Assert.False(frm.ChkZipFilePathNon.Checked)

        frm.Close()
    End Sub

    ''' <summary>The Windows 11 registry button stays hidden off Windows 11 (here, under Mono).</summary>
    <Fact>
    Public Sub Win11ButtonHiddenHere()
        Dim frm = Harness.OpenMain()
        Assert.False(frm.cmdWin11Reg.Visible)
        frm.Close()
    End Sub

    ''' <summary>Closing saves position, names, extensions and the chosen definition's file list; a new window shows them.</summary>
    <Fact>
    Public Sub ClosingKeepsStateForNextStart()
        ' Two files are added, and after reopening they must come back in the same order.
        Dim files = Harness.MakeFiles("a.txt", "b.txt")
        Dim frm = Harness.OpenMain()
        Harness.SaveDefinition(frm, "Sales", basvalroNex.pMSG_PASSWORD_固定, "s3cret", Harness.Desktop)
        frm.CmbZipNm.SelectedItem = "Sales"
        Application.DoEvents()
        frm.ChkSaveFileList.Checked = True
        frm.LstFile.Items.AddRange(files)
        ' The extension is added to the item list as well as typed, because the next window checks
        ' both the list and the text.
        frm.CmbFileExtend.Items.Add("csv")
        frm.CmbFileExtend.Text = "csv"
        ' The location set just before Close is the one expected in the next window.
        frm.Location = New Point(123, 77)
        frm.Close()

        Dim frm2 = Harness.OpenMain()
        Assert.Equal(New Point(123, 77), frm2.Location)
        Assert.Contains("Sales", frm2.CmbZipNm.Items.Cast(Of String))
        Assert.Contains("csv", frm2.CmbFileExtend.Items.Cast(Of String))
        Assert.Equal("csv", frm2.CmbFileExtend.Text)
        ' The file list shows up only after Sales is chosen, because it is stored with the
        ' definition.
        frm2.CmbZipNm.SelectedItem = "Sales"
        Application.DoEvents()
        Assert.Equal(files, frm2.LstFile.Items.Cast(Of String).ToArray())
        frm2.Close()
    End Sub

End Class
