Imports valroNex

''' <summary>The rules the zip job (StartZip, ChkForm) rests on: passwords, names, entry paths, the note, refusals.</summary>
<Collection("forms")>
Public Class ZipRuleTests

    ''' <summary>
    ''' Both the PasswordComment.txt template written here and the notes read back use this
    ''' encoding, so the Japanese texts compare equal only when the program also writes Shift-JIS.
    ''' </summary>
    Private Shared ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift-JIS")

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test, including each InlineData row,
        ' starts from a reset harness.
        Harness.Reset()
    End Sub

    ''' <summary>Fills the main window with definition "Def" and the files, lets setup change it, runs pStartZip; returns the output folder.</summary>
    Private Shared Function ZipWith(strRule As String, strPassword As String, files() As String, Optional setup As Action(Of frmZipPassword) = Nothing, Optional texts() As String = Nothing) As String
        ' The folder name is "out" plus the first 8 hex digits of a new GUID, so each call gets
        ' its own folder and the Directory.GetFiles checks below see only this run's archive.
        Dim strOut = Path.Combine(Path.GetTempPath(), "out" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strOut)
        Dim frm = Harness.OpenMain()
        frm.CmbZipNm.Text = "Def"
        ' Pending window messages are processed after the name is set and before the rule,
        ' password and options are filled in.
        Application.DoEvents()
        frm.CmbPassword.Text = strRule
        frm.TxtPassword.Text = strPassword
        frm.ChkPutPathCurrFile.Checked = False
        frm.TxtPathPut.Text = strOut
        ' Every optional extra is switched off, giving a baseline whose only output is the archive
        ' named after the definition, with folder paths dropped.
        For Each chk In {frm.ChkPasswordFileText, frm.ChkAddComment, frm.ChkFileTimeAdd, frm.ChkExtendXLSAdd, frm.ChkZipFileHeaderAdd, frm.ChkPasswordHint}
            chk.Checked = False
        Next
        frm.ChkFileNameZipNm.Checked = True
        frm.ChkZipFilePathNon.Checked = True
        frm.TxtHeaderAdd.Text = ""
        frm.LstFile.Items.Clear()
        frm.LstFile.Items.AddRange(files)
        ' Setup runs after the baseline, so the options it sets are the ones pStartZip sees.
        If setup IsNot Nothing Then setup(frm)
        ' The messages collected while pStartZip runs, each answered Yes, must equal texts;
        ' Nothing counts as no message at all.
        Assert.Equal(If(texts, {}), Harness.Answering(DialogResult.Yes, Sub() frm.pStartZip()))
        frm.Close()
        Return strOut
    End Function

    Private Shared Function Sorted(items As IEnumerable(Of String)) As String()
        ' Ordinal order makes the comparison independent of the order ZipEntries returns and of
        ' the culture.
        Return items.OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>Each of the 7 password rules opens the archive with exactly that password, not another (random: from its forced note).</summary>
    <Theory>
    <InlineData(basvalroNex.pMSG_PASSWORD_当日, "Fx9", "yyyyMMdd")>
    <InlineData(basvalroNex.pMSG_PASSWORD_年月, "Fx9", "yyyyMM")>
    <InlineData(basvalroNex.pMSG_PASSWORD_乱数, "Fx9", Nothing)>
    <InlineData(basvalroNex.pMSG_PASSWORD_固定, "F x9", "")>
    <InlineData(basvalroNex.pMSG_PASSWORD_固定年月, " Fx9 ", "yyyyMM")>
    <InlineData(basvalroNex.pMSG_PASSWORD_固定当日, "Fx9", "yyyyMMdd")>
    <InlineData(basvalroNex.pMSG_PASSWORD_なし, "Fx9", "")>
    Public Sub PasswordRules_ArchiveOpensWithExactlyThatPassword(strRule As String, strFixed As String, strDate As String)
        ' Single fails the test unless exactly one archive was written to the output folder.
        Dim strZip = Directory.GetFiles(ZipWith(strRule, strFixed, Harness.MakeFiles("a.txt")), "*.zip").Single()
        Dim strPw As String
        ' A Nothing date marks the random rule, whose password can only be read back from the note
        ' beside the archive, even though the baseline has the note option off.
        If strDate Is Nothing Then
            strPw = Text.RegularExpressions.Regex.Match(File.ReadAllText(strZip & ".パスワード.txt", SJIS), "Password +: (\S*)").Groups(1).Value
            Assert.Matches("^[0-9A-Za-z]{7}$", strPw)
        ElseIf strRule = basvalroNex.pMSG_PASSWORD_なし Then
            ' Under this rule any password opens the archive, so the wrong-password check below is
            ' skipped.
            Assert.Equal({"a.txt"}, Harness.ZipEntries(strZip, "any"))
            Return
        Else
            ' Rules starting with the 固定 constant use the fixed text trimmed only at its ends, so
            ' " Fx9 " gives "Fx9" and "F x9" keeps its space; the formatted current date is then
            ' appended, or nothing when strDate is "".
            strPw = If(strRule.StartsWith(basvalroNex.pMSG_PASSWORD_固定), strFixed.Trim(), "") & If(strDate = "", "", Now.ToString(strDate))
        End If
        Assert.Equal({"a.txt"}, Harness.ZipEntries(strZip, strPw))
        ' One extra character must make the archive unreadable, which shows the password is exact.
        Assert.Null(Harness.ZipEntries(strZip, strPw & "x"))
    End Sub

    ''' <summary>Archive name: definition name or first file, _yyyymmdd/_yyyymm, _HHmm, header prefix, .xls, output or own folder.</summary>
    <Theory>
    <InlineData(basvalroNex.pMSG_PASSWORD_固定, True, False, False, "", False, "Def.zip")>
    <InlineData(basvalroNex.pMSG_PASSWORD_固定, False, True, False, "", False, "a.txt.zip")>
    <InlineData(basvalroNex.pMSG_PASSWORD_当日, True, False, False, "", False, "Def_{d}.zip")>
    <InlineData(basvalroNex.pMSG_PASSWORD_年月, True, False, True, "X_", True, "X_Def_{m}_{t}.zip.xls")>
    <InlineData(basvalroNex.pMSG_PASSWORD_固定, False, False, True, "", False, "a.txt_{t}.zip")>
    Public Sub ArchiveNameRules(strRule As String, bolByName As Boolean, bolOwnFolder As Boolean, bolTime As Boolean, strHeader As String, bolXls As Boolean, strExpected As String)
        Dim files = Harness.MakeFiles("a.txt")
        ' dtFrom and dtTo bracket the run, and the name is accepted for either, so a minute or day
        ' that rolls over during the zip does not fail the test.
        Dim dtFrom = Now
        Dim strOut = ZipWith(strRule, "Fx9", files, Sub(f)
                                                       f.ChkFileNameZipNm.Checked = bolByName
                                                       f.ChkPutPathCurrFile.Checked = bolOwnFolder
                                                       f.ChkFileTimeAdd.Checked = bolTime
                                                       f.TxtHeaderAdd.Text = strHeader
                                                       f.ChkExtendXLSAdd.Checked = bolXls
                                                   End Sub)
        Dim dtTo = Now
        ' With the own-folder option the archive lands beside the source file.
        Dim strDir = If(bolOwnFolder, Path.GetDirectoryName(files(0)), strOut)
        ' The own folder also holds a.txt, so it is excluded when picking the archive.
        Dim strName = Directory.GetFiles(strDir).Select(Function(f) Path.GetFileName(f)).Single(Function(n) n <> "a.txt")
        ' For example, "X_Def_{m}_{t}.zip.xls" becomes "X_Def_", then the yyyyMM month, "_", the
        ' HHmm time and ".zip.xls".
        Dim names = {dtFrom, dtTo}.Select(Function(t) strExpected.Replace("{d}", t.ToString("yyyyMMdd")).Replace("{m}", t.ToString("yyyyMM")).Replace("{t}", t.ToString("HHmm")))
        Assert.Contains(strName, names)
    End Sub

    ''' <summary>Entries: folder paths dropped (folders kept from their own name), kept whole, or dropped with the header on files.</summary>
    <Theory>
    <InlineData(True, False, "a.txt|d/|d/b.txt")>
    <InlineData(True, True, "X_a.txt|d/|d/b.txt")>
    <InlineData(False, False, "{in}/a.txt|{in}/d/|{in}/d/b.txt")>
    Public Sub FolderPathsDroppedOrKept(bolDrop As Boolean, bolHeaderOnFiles As Boolean, strExpected As String)
        Dim files = Harness.MakeFiles("a.txt", "d/b.txt")
        ' The list holds one file and the folder d, so both kinds of item are tested.
        Dim strOut = ZipWith(basvalroNex.pMSG_PASSWORD_固定, "Fx9", {files(0), Path.GetDirectoryName(files(1))}, Sub(f)
                                                                                                                f.ChkZipFilePathNon.Checked = bolDrop
                                                                                                                f.ChkZipFileHeaderAdd.Checked = bolHeaderOnFiles
                                                                                                                f.TxtHeaderAdd.Text = "X_"
                                                                                                            End Sub)
        ' Kept paths are the full input folder path without its leading slash, since archive
        ' entries are relative.
        Dim strIn = Path.GetDirectoryName(files(0)).TrimStart("/"c)
        ' The header "X_" is set in every case, so the archive is always X_Def.zip; with the
        ' header-on-files option only the top-level file gets the prefix, not d or its contents.
        Assert.Equal(Sorted(strExpected.Replace("{in}", strIn).Split("|"c)), Sorted(Harness.ZipEntries(Path.Combine(strOut, "X_Def.zip"), "Fx9")))
    End Sub

    ''' <summary>The note &lt;zip&gt;.パスワード.txt: Shift-JIS, the password, the PasswordComment.txt text filled in; only when asked for.</summary>
    <Fact>
    Public Sub PasswordNote_CarriesPasswordAndCommentText()
        ' The template carries the @@パスワード@@ placeholder, which the note must show replaced by the
        ' password.
        File.WriteAllText(Path.Combine(Harness.AppDir, "PasswordComment.txt"), "ご案内します" & vbCrLf & "PW=@@パスワード@@" & vbCrLf, SJIS)
        Dim files = Harness.MakeFiles("a.txt")
        For Each bolComment In {True, False}
            ' Each run gets a fresh output folder, so the note from the first run cannot satisfy
            ' the second.
            Dim strOut = ZipWith(basvalroNex.pMSG_PASSWORD_固定, "s3cret", files, Sub(f)
                                                                                  f.ChkPasswordFileText.Checked = True
                                                                                  f.ChkAddComment.Checked = bolComment
                                                                              End Sub)
            Dim strNote = File.ReadAllText(Path.Combine(strOut, "Def.zip.パスワード.txt"), SJIS)
            Assert.Contains("圧縮ファイル定義名 : Def", strNote)
            Assert.Contains("Password           : s3cret", strNote)
            ' The template text appears only when the comment option is on.
            Assert.Equal(bolComment, strNote.Contains("ご案内します") And strNote.Contains("PW=s3cret"))
            Assert.DoesNotContain("@@パスワード@@", strNote)
        Next
        ' With no setup the note option stays off, so the folder holds the archive alone.
        Dim strNone = ZipWith(basvalroNex.pMSG_PASSWORD_固定, "s3cret", files)
        Assert.Equal({"Def.zip"}, Directory.GetFiles(strNone).Select(Function(f) Path.GetFileName(f)))
    End Sub

    ''' <summary>An archive that cannot be copied to the output folder stays in the work folder, and the run is reported failed.</summary>
    <Fact>
    Public Sub OutputFolderMissing_WorkArchiveKeptAndRunFails()
        ' The archive is expected to stay in the temp folder under its own name; it is deleted so
        ' later tests do not find it.
        Dim strWork = Path.Combine(Path.GetTempPath(), "Def.zip")
        ' The output folder lies under a folder that does not exist, and the only message expected
        ' is the question about opening the log.
        ZipWith(basvalroNex.pMSG_PASSWORD_固定, "Fx9", Harness.MakeFiles("a.txt"), Sub(f) f.TxtPathPut.Text = Path.Combine(Path.GetTempPath(), "missing", "out"), {"ログファイルを開きますか?"})
        Assert.Equal({"a.txt"}, Harness.ZipEntries(strWork, "Fx9"))
        File.Delete(strWork)
    End Sub

    ''' <summary>ChkForm refuses each bad definition (name, rule, password, output folder or own, hint) with its message; a good one reaches the confirmation.</summary>
    <Fact>
    Public Sub ChkForm_RefusesBadDefinitions()
        Dim strFile = Harness.MakeFiles("a.txt")(0)
        ' Every forbidden-character message ends with this text listing the characters.
        Dim strNG = "禁止文字が含まれています \/:*?""<>|"
        ' Each case holds the name, rule, password, output folder (Nothing means the own-folder
        ' option), hint, and the single message expected; the first case is the good one.
        Dim cases As New List(Of String()) From {
            New String() {"Def", basvalroNex.pMSG_PASSWORD_当日, "", Nothing, "", "処理を開始します."},
            New String() {"", basvalroNex.pMSG_PASSWORD_当日, "", Nothing, "", "圧縮ファイルの定義名が未設定です."},
            New String() {basvalroNex.pMSG_NEW, basvalroNex.pMSG_PASSWORD_当日, "", Nothing, "", "圧縮ファイルの定義名を設定して下さい."},
            New String() {"EXTEND", basvalroNex.pMSG_PASSWORD_当日, "", Nothing, "", "圧縮ファイルの定義名に、Extendは利用できません."},
            New String() {"Def", basvalroNex.pMSG_PASSWORD_固定, "", Nothing, "", "固定パスワードが未設定です."},
            New String() {"Def", basvalroNex.pMSG_PASSWORD_固定年月, "", Nothing, "", "固定パスワードが未設定です."},
            New String() {"Def", basvalroNex.pMSG_PASSWORD_当日, "", "", "", "出力フォルダが未設定です."},
            New String() {"Def", basvalroNex.pMSG_PASSWORD_固定, "a@b", Nothing, "", "パスワードには、@を使用することはできません."},
            New String() {"Def", basvalroNex.pMSG_PASSWORD_当日, "", Nothing, "h|i", "パスワードヒントに" & strNG}}
        For Each c In basvalroNex.pMSG_禁止文字
            ' One case for each forbidden character, placed inside a name.
            cases.Add(New String() {"a" & c & "b", basvalroNex.pMSG_PASSWORD_当日, "", Nothing, "", "圧縮ファイルの定義名に" & strNG})
        Next
        Dim frm = Harness.OpenMain()
        ' One form is reused, so every field is set again for each case, keeping earlier values
        ' from leaking into the next.
        For Each c In cases
            frm.CmbZipNm.Text = c(0)
            Application.DoEvents()
            frm.CmbPassword.Text = c(1)
            frm.TxtPassword.Text = c(2)
            ' Nothing checks the own-folder option, while "" leaves it off with an empty path,
            ' which gives the missing-folder refusal.
            frm.ChkPutPathCurrFile.Checked = (c(3) Is Nothing)
            frm.TxtPathPut.Text = If(c(3), "")
            frm.ChkPasswordHint.Checked = (c(4) <> "")
            frm.txtPasswordHint.Text = c(4)
            ' The file is added once and stays in the list across all cases.
            If frm.LstFile.Items.Count = 0 Then frm.LstFile.Items.Add(strFile)
            ' Answering No stops the good case at its confirmation; the name is prefixed on both
            ' sides so a failure shows the case, and joining with "|" means any extra message also
            ' fails.
            Assert.Equal(c(0) & " -> " & c(5), c(0) & " -> " & String.Join("|", Harness.Answering(DialogResult.No, Sub() frm.CmdZip.PerformClick())))
        Next
        frm.Close()
    End Sub

End Class
