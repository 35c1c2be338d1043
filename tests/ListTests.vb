Imports System.Reflection
Imports valroNex

''' <summary>The definition list (frmList) and the rules it rests on.</summary>
<Collection("forms")>
Public Class ListTests
    Implements IDisposable

    ''' <summary>
    ''' Column indexes into frmList.objGrid, used by Row and Cell; the unnamed gaps are columns
    ''' these tests never read or set.
    ''' </summary>
    Private Const cEdit = 0, cName = 1, cListNo = 2, cGroup = 3, cRule = 4, cPass = 5, cPath = 6, cTextMake = 7
    Private Const cTime = 10, cHeader = 13, cHint = 15, cSaveList = 17
    ''' <summary>
    ''' The text the path column shows for a definition saved with no output folder, meaning the
    ''' archive goes beside the files; GridShowsEveryDefinition expects it for Beta.
    ''' </summary>
    Private Const strFolder As String = "<ファイルフォルダ>"
    ''' <summary>
    ''' Lets reflection reach the protected On... event raisers of DataGridView and Control, so
    ''' events fire as real input would fire them.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts with no definitions, no
        ' ini files, an empty desktop and default module flags.
        Harness.Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Takes a copy with ToList because disposing a form removes it from OpenForms while the
        ' loop runs; this keeps a failed test from leaving windows behind for the next one.
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
    End Sub

    ''' <summary>Shows the list and waits until the window manager has activated it (the grid is built then).</summary>
    Private Shared Function OpenList() As frmList
        Dim f As New frmList
        f.Show()
        ' Polls up to 100 times with 50 ms sleeps, about 5 s in all. It returns the form even if
        ' the grid never got columns, and later lookups then fail on the empty grid.
        For i = 1 To 100
            Application.DoEvents()
            If f.objGrid.ColumnCount > 0 Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Return f
    End Function

    Private Shared Function Row(f As frmList, strName As String) As Integer
        ' Finds a row by the name column; First throws if no row carries that name, which fails
        ' the test at once.
        Return f.objGrid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(cName).Value) = strName).Index
    End Function

    Private Shared Function Cell(f As frmList, strName As String, intCol As Integer) As DataGridViewCell
        Return f.objGrid(intCol, Row(f, strName))
    End Function

    Private Shared Sub DoubleClick(f As frmList, strName As String, intCol As Integer)
        ' Calls the protected OnCellDoubleClick so the CellDoubleClick handlers run with the row
        ' found by name. No mouse is involved, so the grid's current cell is not moved.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Flags).Invoke(f.objGrid, {New DataGridViewCellEventArgs(intCol, Row(f, strName))})
        Application.DoEvents()
    End Sub

    Private Shared Sub DoubleClick(c As Control)
        ' Used on the list boxes (LstSelect, LstDefine, LstImport), whose DoubleClick handlers act
        ' on the item selected at that moment.
        GetType(Control).GetMethod("OnDoubleClick", Flags).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Private Shared Function UpDate(f As frmList) As List(Of String)
        ' Every box CmdUpDate raises gets Yes. The first text returned is its confirmation, and
        ' any following one is a row check's error message.
        Return Harness.Answering(DialogResult.Yes, Sub() f.CmdUpDate.PerformClick())
    End Function

    Private Shared Function Ini(strName As String) As String
        ' Each definition keeps its settings in its own folder, Setting\<name>\ArcSetting.ini,
        ' beside the program.
        Return File.ReadAllText(Path.Combine(Harness.AppDir, "Setting", strName, "ArcSetting.ini"))
    End Function

    Private Shared Function B64(s As String) As String
        ' Passwords appear in ini and export lines as Base64 of the UTF-8 bytes. For example, the
        ' non-ASCII "pä1" in ExportImport_RoundTripsEveryField is compared this way.
        Return Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(s))
    End Function

    ''' <summary>The main window with a definition chosen in CmbZipNm (loaded from its ArcSetting.ini).</summary>
    Private Shared Function Loaded(strName As String) As frmZipPassword
        Dim frm = Harness.OpenMain()
        ' Selecting the name makes the main window load that definition's ini. DoEvents lets the
        ' selection handler finish before the caller reads fields.
        frm.CmbZipNm.SelectedItem = strName
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Sub Define(ParamArray defs()() As String)
        Dim frm = Harness.OpenMain()
        For Each d In defs
            ' Each entry is {name, rule, password, output folder}. An empty folder becomes
            ' Nothing, which SaveDefinition turns into ChkPutPathCurrFile checked; the group is
            ' left empty.
            Harness.SaveDefinition(frm, d(0), d(1), d(2), If(d(3) = "", Nothing, d(3)))
        Next
        frm.Close()
    End Sub

    ''' <summary>Exports with CmdExport, keeps the file in a new folder, and forgets every definition.</summary>
    Private Shared Function ExportAndReset() As String
        Dim f = OpenList()
        ' The export's confirmation is answered Yes; the export file lands on the desktop, as
        ' ExportWritesEveryDefinitionToDesktop checks.
        Harness.Answering(DialogResult.Yes, Sub() f.CmdExport.PerformClick())
        f.Close()
        ' The file is copied to a fresh temp folder first, because Reset deletes every desktop
        ' file along with the Setting folder.
        Dim strFile = Path.Combine(Path.GetTempPath(), "ex" & Guid.NewGuid.ToString("N"), "ExportZipPassword.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(strFile))
        File.Copy(Path.Combine(Harness.Desktop, "ExportZipPassword.txt"), strFile)
        ' After the reset no definition exists, so an import of the copied file meets no name
        ' already saved.
        Harness.Reset()
        Return strFile
    End Function

    ''' <summary>Drops the export file, lists it, moves the named definitions across and imports them.</summary>
    Private Shared Function Import(f As frmList, strFile As String, answer As DialogResult, ParamArray names() As String) As List(Of String)
        ' CmdImport opens the import panel. The drop fills TxtFileImport, CmdReadDefine lists the
        ' file's definitions in LstDefine, and CmdAdd1 moves the selected ones into LstImport.
        ' These steps need this order.
        f.CmdImport.PerformClick()
        Harness.DropFiles(f.TxtFileImport, strFile)
        f.CmdReadDefine.PerformClick()
        For Each n In names
            f.LstDefine.SelectedItems.Add(n)
        Next
        f.CmdAdd1.PerformClick()
        ' Returns every message the import showed, each answered with answer; the first is the
        ' import confirmation or the warning about names that already exist.
        Return Harness.Answering(answer, Sub() f.CmdImportSetting.PerformClick())
    End Function

    <Fact>
    Public Sub GridShowsEveryDefinition()
        ' Alpha has a fixed password and the desktop as its folder, while Beta has a year-month
        ' rule and no folder. FreeZip is listed too although neither test step defined it.
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "pw1", Harness.Desktop}, {"Beta", basvalroNex.pMSG_PASSWORD_年月, "", ""})
        Dim f = OpenList()
        Assert.Equal({"Alpha", "Beta", "FreeZip"}, f.objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(cName).Value)).ToArray())
        ' The rule column shows the short rule name, not the full constant; "×" marks a flag that
        ' is off.
        Assert.Equal({"固定", "pw1", Harness.Desktop, "×"}, {cRule, cPass, cPath, cTextMake}.Select(Function(c) CStr(Cell(f, "Alpha", c).Value)).ToArray())
        Assert.Equal({"年月", strFolder}, {cRule, cPath}.Select(Function(c) CStr(Cell(f, "Beta", c).Value)).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub EditedRowIsSavedByUpDate()
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "pw1", Harness.Desktop})
        Dim f = OpenList()
        ' The double-click turns Alpha's text-file flag from × to ○.
        DoubleClick(f, "Alpha", cTextMake)
        ' The rule is picked from LstSelect into the grid's current cell, so the current cell and
        ' LstSelect's focus have to be set before the double-click.
        f.objGrid.CurrentCell = Cell(f, "Alpha", cRule)
        f.LstSelect.Focus()
        f.LstSelect.SelectedItem = "乱数"
        DoubleClick(f.LstSelect)
        Cell(f, "Alpha", cGroup).Value = "G2"
        ' Any change marks the row in the edit column. The update clears that mark and keeps the
        ' new values, while the folder stays as it was.
        Assert.Equal("変更", Cell(f, "Alpha", cEdit).Value)
        Assert.Equal({"更新しますか?"}, UpDate(f))
        Assert.Equal({"", "乱数", "○", "G2", Harness.Desktop}, {cEdit, cRule, cTextMake, cGroup, cPath}.Select(Function(c) CStr(Cell(f, "Alpha", c).Value)).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub ReadAndCloseAskWhenChangedAndReplaceIsKept()
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_年月, "", ""})
        Dim f = OpenList()
        Cell(f, "Alpha", cGroup).Value = "X"
        ' Answering No to the reload question keeps the unsaved "X"; answering No on close keeps
        ' the form open.
        Assert.Equal({"内容変更されたようです。読み込みしますか?"}, Harness.Answering(DialogResult.No, Sub() f.CmdRead.PerformClick()))
        Assert.Equal("X", Cell(f, "Alpha", cGroup).Value)
        Assert.Equal({"内容変更されたようです。終了しますか?"}, Harness.Answering(DialogResult.No, Sub() f.CmdClose.PerformClick()))
        Assert.False(f.IsDisposed)
        ' Yes reloads from the ini, discarding "X", so the group returns to the empty value it was
        ' saved with.
        Harness.Answering(DialogResult.Yes, Sub() f.CmdRead.PerformClick())
        Assert.Equal("", Cell(f, "Alpha", cGroup).Value)
        ' Ticking ChkImportReplace does not count as a content change, so Close asks nothing. The
        ' new state is still kept, and the next list opens with it checked.
        f.ChkImportReplace.Checked = True
        Assert.Empty(Harness.Answering(DialogResult.No, Sub() f.CmdClose.PerformClick()))
        Assert.True(f.IsDisposed)
        Dim f2 = OpenList()
        Assert.True(f2.ChkImportReplace.Checked)
        f2.Close()
    End Sub

    <Fact>
    Public Sub ExportWritesEveryDefinitionToDesktop()
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "pw1", Harness.Desktop}, {"Gamma", basvalroNex.pMSG_PASSWORD_年月, "", ""})
        ' A settings file without a key (TXT_GROUP) is exported whole, the missing key empty.
        Dim strGamma = Path.Combine(Harness.AppDir, "Setting", "Gamma", "ArcSetting.ini")
        ' Drops the TXT_GROUP line from Gamma's ini to show that the export still writes the key,
        ' with an empty value.
        File.WriteAllLines(strGamma, File.ReadAllLines(strGamma).Where(Function(s) Not s.StartsWith("TXT_GROUP:")))
        Dim f = OpenList()
        Dim texts = Harness.Answering(DialogResult.Yes, Sub() f.CmdExport.PerformClick())
        f.Close()
        ' Only one message box appears, the Yes-answered confirmation.
        Assert.Single(texts)
        Dim lines = File.ReadAllLines(Path.Combine(Harness.Desktop, "ExportZipPassword.txt"))
        Assert.Contains("DEFINENAME:Alpha", lines)
        Assert.Contains("DEFINENAME:Gamma", lines)
        ' In the export, each ini key is prefixed with the definition name and an underscore.
        Assert.Contains("Alpha_PASSWORD:" & B64("pw1"), lines)
        Assert.Contains("Gamma_PASSWORD_SELECT:" & basvalroNex.pMSG_PASSWORD_年月, lines)
        Assert.Contains("Gamma_TXT_GROUP:", lines)
        Assert.Contains("Gamma_CHK_SAVE_FILE_LIST:False", lines)
    End Sub

    <Fact>
    Public Sub ImportFromCmdListReloadsMainWindowNames()
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "pw3", Harness.Desktop})
        Dim strFile = ExportAndReset()
        Dim frm = Harness.OpenMain()
        Assert.DoesNotContain("Alpha", frm.CmbZipNm.Items.Cast(Of String))
        ' CmdList shows the list modally, so PerformClick does not return until it closes. This
        ' timer drives the list from inside that modal loop.
        Dim drive As New Timer With {.Interval = 50}
        Dim intTicks = 0
        AddHandler drive.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of frmList).FirstOrDefault(Function(x) x.Modal)
                                   intTicks += 1
                                   ' Waits up to 5 s for the window manager to activate the list (its grid is built then).
                                   If f Is Nothing OrElse (f.objGrid.ColumnCount = 0 AndAlso intTicks < 100) Then Return
                                   drive.Stop()
                                   Try
                                       Import(f, strFile, DialogResult.Yes, "Alpha")
                                       f.CmdClose.PerformClick()
                                   Finally
                                       ' Closes the modal list even if the import throws, so the
                                       ' PerformClick below can return and the test does not hang.
                                       If Not f.IsDisposed Then f.Close()
                                   End Try
                               End Sub
        drive.Start()
        ' Answering wraps the whole modal session, so the message boxes raised during the import
        ' inside it are answered Yes.
        Harness.Answering(DialogResult.Yes, Sub() frm.CmdList.PerformClick())
        drive.Dispose()
        ' After the list closes, the main window has reloaded its names, and pImportSetting is
        ' back to False.
        Assert.Contains("Alpha", frm.CmbZipNm.Items.Cast(Of String))
        Assert.False(basvalroNex.pImportSetting)
        frm.Close()
        Assert.Contains("PASSWORD:" & B64("pw3"), Ini("Alpha"))
    End Sub

    <Fact>
    Public Sub FolderSettingOpensSettingFolder()
        Dim f = OpenList()
        f.CmdFolderSetting.PerformClick()
        f.Close()
        Assert.True(Harness.WaitForText(Harness.OpenLog, "explorer.exe: open " & Path.Combine(Harness.AppDir, "Setting")))
    End Sub

    ''' <summary>SaveSetting's row checks: the bad cell turns red, the message tells why, and later rows are not saved.</summary>
    <Theory>
    <InlineData(cRule, "", "パスワード作成ルールが未設定または正しくありません.")>
    <InlineData(cPass, "", "固定パスワードが未設定です.")>
    <InlineData(cPass, "a@b", "パスワードには、@を使用することはできません.")>
    <InlineData(cHint, "a*b", "パスワードヒントに禁止文字が含まれています \/:*?""<>|")>
    Public Sub UpDate_BadRowTurnsRedAndStops(intCol As Integer, strValue As String, strMessage As String)
        ' Rows come in name order, Aaa, Alpha, Beta. The check stops at the bad Alpha row, so Aaa
        ' is saved, Beta keeps its edit mark, and Beta's ini stays byte-equal.
        Define({"Aaa", basvalroNex.pMSG_PASSWORD_年月, "", ""}, {"Alpha", basvalroNex.pMSG_PASSWORD_固定, "pw1", Harness.Desktop}, {"Beta", basvalroNex.pMSG_PASSWORD_年月, "", ""})
        Dim strBeta = Ini("Beta")
        Dim f = OpenList()
        Cell(f, "Aaa", cGroup).Value = "A2"
        ' The cases are an empty rule, an empty fixed password under the fixed rule, an "@" in the
        ' password, and a "*" in the hint.
        Cell(f, "Alpha", intCol).Value = strValue
        Cell(f, "Beta", cGroup).Value = "B2"
        Assert.Equal({"更新しますか?", strMessage}, UpDate(f))
        Assert.Equal(Color.Red, Cell(f, "Alpha", intCol).Style.BackColor)
        Assert.Equal("変更", Cell(f, "Beta", cEdit).Value)
        Assert.Equal("保存済", Cell(f, "Aaa", cEdit).Value)
        f.Close()
        Assert.Equal(strBeta, Ini("Beta"))
    End Sub

    ''' <summary>Double-click toggles only the ○/× columns of an editable grid; the folder placeholder saves as "the files' own folder" and back.</summary>
    <Fact>
    Public Sub Toggle_FlagsAndFolderPlaceholderRoundTrip()
        Dim frm = Harness.OpenMain()
        ' Alpha is saved with ChkFileTimeAdd on and the desktop as its folder; Beta is saved with
        ' it off and no folder.
        frm.ChkFileTimeAdd.Checked = True
        Harness.SaveDefinition(frm, "Alpha", basvalroNex.pMSG_PASSWORD_年月, "", Harness.Desktop)
        frm.ChkFileTimeAdd.Checked = False
        Harness.SaveDefinition(frm, "Beta", basvalroNex.pMSG_PASSWORD_年月)
        frm.Close()
        Dim f = OpenList()
        DoubleClick(f, "Alpha", cTime)
        DoubleClick(f, "Alpha", cTextMake)
        ' Double-clicking the name column changes nothing, because only the ○/× columns toggle.
        DoubleClick(f, "Beta", cName)
        ' While the import panel is open the grid does not toggle, so Beta's flag stays × and its
        ' row gets no edit mark.
        f.CmdImport.PerformClick()
        DoubleClick(f, "Beta", cTextMake)
        f.CmdCloseImport.PerformClick()
        Assert.Equal({"×", "○"}, {cTime, cTextMake}.Select(Function(c) CStr(Cell(f, "Alpha", c).Value)).ToArray())
        Assert.Equal({"", "Beta", "×"}, {cEdit, cName, cTextMake}.Select(Function(c) CStr(Cell(f, "Beta", c).Value)).ToArray())
        ' The folders are swapped: the placeholder saves as "beside the files" with an empty path,
        ' and the desktop path saves as an explicit folder.
        Cell(f, "Alpha", cPath).Value = strFolder
        Cell(f, "Beta", cPath).Value = Harness.Desktop
        UpDate(f)
        f.Close()
        frm = Loaded("Alpha")
        Assert.Equal({True, False, True, ""}, {frm.ChkPutPathCurrFile.Checked, frm.ChkFileTimeAdd.Checked, frm.ChkPasswordFileText.Checked, frm.TxtPathPut.Text})
        frm.CmbZipNm.SelectedItem = "Beta"
        Application.DoEvents()
        Assert.Equal({False, Harness.Desktop}, {frm.ChkPutPathCurrFile.Checked, frm.TxtPathPut.Text})
        frm.Close()
    End Sub

    ''' <summary>Every field CmdUpDate writes to ArcSetting.ini reads back equal in the main window.</summary>
    <Fact>
    Public Sub UpDate_IniReadsBackEqualInMainWindow()
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "pw1", Harness.Desktop})
        Dim f = OpenList()
        ' Every editable text column gets a new value so that each one can be traced through the
        ' ini back into the main window.
        For Each kv In {Tuple.Create(cListNo, "7"), Tuple.Create(cGroup, "G7"), Tuple.Create(cRule, "固定年月"), Tuple.Create(cPass, "pw7"), Tuple.Create(cHeader, "H7_"), Tuple.Create(cHint, "hint7")}
            Cell(f, "Alpha", kv.Item1).Value = kv.Item2
        Next
        DoubleClick(f, "Alpha", cSaveList)
        UpDate(f)
        f.Close()
        ' The update also writes a TXT_PREVTIME key, which the save in Define did not need to.
        Assert.Contains("TXT_PREVTIME:", Ini("Alpha"))
        Dim frm = Loaded("Alpha")
        ' The short rule "固定年月" typed in the grid loads in the main window as the full
        ' pMSG_PASSWORD_固定年月 text.
        Assert.Equal({"7", "G7", basvalroNex.pMSG_PASSWORD_固定年月, "pw7", "H7_", "hint7", Harness.Desktop},
                     {frm.TxtListNo.Text, frm.TxtGroup.Text, frm.CmbPassword.Text, frm.TxtPassword.Text, frm.TxtHeaderAdd.Text, frm.txtPasswordHint.Text, frm.TxtPathPut.Text})
        Assert.True(frm.ChkSaveFileList.Checked)
        frm.Close()
    End Sub

    ''' <summary>An exported definition imported elsewhere loads in the main window with every field equal.</summary>
    <Fact>
    Public Sub ExportImport_RoundTripsEveryField()
        Dim frm = Harness.OpenMain()
        ' Values that differ from the defaults, so a field lost in the export or import shows up
        ' as a mismatch.
        frm.TxtListNo.Text = "5" : frm.TxtHeaderAdd.Text = "H_" : frm.txtPasswordHint.Text = "hint"
        For Each chk In {frm.ChkPasswordHint, frm.ChkFileTimeAdd, frm.ChkZipFilePathNon, frm.ChkAddComment}
            chk.Checked = True
        Next
        Harness.SaveDefinition(frm, "Alpha", basvalroNex.pMSG_PASSWORD_固定当日, "pä1", Harness.Desktop, "G")
        frm.Close()
        Dim strFile = ExportAndReset()
        Dim f = OpenList()
        Import(f, strFile, DialogResult.Yes, "Alpha")
        ' LstCurrZipDefine lists what this import saved, and the grid shows the short rule name
        ' for it.
        Assert.Equal({"Alpha"}, f.LstCurrZipDefine.Items.Cast(Of String).ToArray())
        Assert.Equal("固定当日", Cell(f, "Alpha", cRule).Value)
        f.Close()
        frm = Loaded("Alpha")
        Assert.Equal({"5", "H_", "hint", "pä1", basvalroNex.pMSG_PASSWORD_固定当日, Harness.Desktop, "G"},
                     {frm.TxtListNo.Text, frm.TxtHeaderAdd.Text, frm.txtPasswordHint.Text, frm.TxtPassword.Text, frm.CmbPassword.Text, frm.TxtPathPut.Text, frm.TxtGroup.Text})
        Assert.Equal({True, True, True, True, False}, {frm.ChkPasswordHint.Checked, frm.ChkFileTimeAdd.Checked, frm.ChkZipFilePathNon.Checked, frm.ChkAddComment.Checked, frm.ChkPutPathCurrFile.Checked})
        frm.Close()
    End Sub

    ''' <summary>The import file: only one file named ExportZipPassword.txt is taken, and CmdReadDefine refuses what it cannot list.</summary>
    <Fact>
    Public Sub ImportFile_RefusesWrongFiles()
        Dim files = Harness.MakeFiles("ExportZipPassword.txt", "other.txt")
        Dim f = OpenList()
        f.CmdImport.PerformClick()
        ' Two files dropped at once are refused, and the message ends with the count, 2.
        Assert.Equal({"複数ファイルは対象外です.2"}, Harness.Answering(DialogResult.OK, Sub() Harness.DropFiles(f.TxtFileImport, files)))
        ' A single file with another name is refused too, and TxtFileImport stays empty.
        Assert.Equal({"ファイル名は、ExportZipPassword.txt" & vbCrLf & "以外は無効です."}, Harness.Answering(DialogResult.OK, Sub() Harness.DropFiles(f.TxtFileImport, files(1))))
        Assert.Equal("", f.TxtFileImport.Text)
        ' The cases are an empty path, a wrong name, the right name whose text holds no
        ' definitions, and a desktop path that Reset has cleared.
        For Each c In {Tuple.Create("", "Importファイルが未指定です"), Tuple.Create(files(1), "指定ファイルは、ExportZipPassword.txtではないようです."),
                       Tuple.Create(files(0), "指定ファイルに有効な定義がありませんでした."), Tuple.Create(Path.Combine(Harness.Desktop, "ExportZipPassword.txt"), "圧縮ファイルの定義を保存したファイルが存在しません.")}
            f.TxtFileImport.Text = c.Item1
            Assert.Equal({c.Item2}, Harness.Answering(DialogResult.OK, Sub() f.CmdReadDefine.PerformClick()))
            Assert.Empty(f.LstDefine.Items)
        Next
        ' A drop checks only the name, so the file holding no definitions is still accepted into
        ' the text box.
        Harness.DropFiles(f.TxtFileImport, files(0))
        Assert.Equal(files(0), f.TxtFileImport.Text)
        f.Close()
    End Sub

    ''' <summary>Moving definitions between the two lists, one or all, by button or double-click, and the empty/unselected refusals.</summary>
    <Fact>
    Public Sub Import_MovesBetweenLists()
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_年月, "", ""}, {"Beta", basvalroNex.pMSG_PASSWORD_年月, "", ""})
        Dim strFile = ExportAndReset()
        Dim f = OpenList()
        f.CmdImport.PerformClick()
        ' Importing before any file has been read is refused, because LstImport is empty.
        Assert.Equal({"Import対象が設定されていません."}, Harness.Answering(DialogResult.OK, Sub() f.CmdImportSetting.PerformClick()))
        Harness.DropFiles(f.TxtFileImport, strFile)
        f.CmdReadDefine.PerformClick()
        Dim lists = Function() String.Join(",", f.LstDefine.Items.Cast(Of String)) & "|" & String.Join(",", f.LstImport.Items.Cast(Of String))
        ' FreeZip comes from the export too; each list keeps names in name order however they
        ' arrive.
        Assert.Equal("Alpha,Beta,FreeZip|", lists())
        Assert.Equal({"データ選択されていません."}, Harness.Answering(DialogResult.OK, Sub() f.CmdAdd1.PerformClick()))
        f.LstDefine.SelectedItems.Add("Beta")
        f.CmdAdd1.PerformClick()
        Assert.Equal("Alpha,FreeZip|Beta", lists())
        f.LstDefine.SelectedItem = "Alpha"
        DoubleClick(f.LstDefine)
        Assert.Equal("FreeZip|Alpha,Beta", lists())
        f.LstImport.SelectedItem = "Beta"
        DoubleClick(f.LstImport)
        Assert.Equal("Beta,FreeZip|Alpha", lists())
        ' CmdAddAll and CmdDelAll move every name; on an empty source they refuse, and CmdDel1
        ' refuses both with nothing selected and with an empty list.
        f.CmdAddAll.PerformClick()
        Assert.Equal("|Alpha,Beta,FreeZip", lists())
        Assert.Equal({"対象データがありません."}, Harness.Answering(DialogResult.OK, Sub() f.CmdAddAll.PerformClick()))
        Assert.Equal({"データ選択されていません."}, Harness.Answering(DialogResult.OK, Sub() f.CmdDel1.PerformClick()))
        f.LstImport.SelectedItems.Add("Alpha")
        f.LstImport.SelectedItems.Add("FreeZip")
        f.CmdDel1.PerformClick()
        Assert.Equal("Alpha,FreeZip|Beta", lists())
        f.CmdDelAll.PerformClick()
        Assert.Equal("Alpha,Beta,FreeZip|", lists())
        Assert.Equal({"対象データがありません."}, Harness.Answering(DialogResult.OK, Sub() f.CmdDelAll.PerformClick()))
        Assert.Equal({"対象データがありません."}, Harness.Answering(DialogResult.OK, Sub() f.CmdDel1.PerformClick()))
        f.Close()
    End Sub

    ''' <summary>No to the import confirmation imports nothing; a definition that cannot be read from the file is not saved and counts as one error.</summary>
    <Fact>
    Public Sub Import_NoOrUnreadableDefinitionSavesNothing()
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "new1", Harness.Desktop}, {"Beta", basvalroNex.pMSG_PASSWORD_年月, "", ""})
        Dim strFile = ExportAndReset()
        ' "%%" is not valid Base64, so Alpha's password cannot be read back from the file.
        File.WriteAllLines(strFile, File.ReadAllLines(strFile).Select(Function(s) If(s.StartsWith("Alpha_PASSWORD:"), "Alpha_PASSWORD:%%", s)))
        Dim f = OpenList()
        ' Answering No leaves LstCurrZipDefine empty; only the confirmation was shown.
        Assert.Equal({"Importを行います."}, Import(f, strFile, DialogResult.No, "Beta"))
        Assert.Empty(f.LstCurrZipDefine.Items)
        f.LstDefine.SelectedItems.Add("Alpha")
        f.CmdAdd1.PerformClick()
        Dim texts = Harness.Answering(DialogResult.Yes, Sub() f.CmdImportSetting.PerformClick())
        ' The second message reports one error, for Alpha, yet Beta is imported; no Alpha ini is
        ' written.
        Assert.Equal("Importが完了しました." & vbCrLf & " 1 のエラーがありました." & vbCrLf & "再読み込みします.", texts(1))
        Assert.Equal({"Beta"}, f.LstCurrZipDefine.Items.Cast(Of String).ToArray())
        f.Close()
        Assert.False(File.Exists(Path.Combine(Harness.AppDir, "Setting", "Alpha", "ArcSetting.ini")))
    End Sub

    ''' <summary>Importing over an existing definition: only with ChkImportReplace checked and a Yes.</summary>
    <Theory>
    <InlineData(False, DialogResult.Yes, False)>
    <InlineData(True, DialogResult.No, False)>
    <InlineData(True, DialogResult.Yes, True)>
    Public Sub Import_OverwritesOnlyWithReplaceAndYes(bolReplace As Boolean, answer As DialogResult, bolOverwritten As Boolean)
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "new1", Harness.Desktop})
        Dim strFile = ExportAndReset()
        ' The second Define saves Alpha again with "old1", so the import of "new1" meets an
        ' existing name.
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "old1", Harness.Desktop})
        Dim f = OpenList()
        f.ChkImportReplace.Checked = bolReplace
        Dim texts = Import(f, strFile, answer, "Alpha")
        f.Close()
        Assert.StartsWith("Importリストに、既に存在しているものがあります.", texts(0))
        ' Only ChkImportReplace checked together with a Yes leaves "new1" in the ini; either one
        ' alone keeps "old1".
        Assert.Contains("PASSWORD:" & B64(If(bolOverwritten, "new1", "old1")), Ini("Alpha"))
    End Sub

End Class
