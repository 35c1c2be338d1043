Imports valroNex

''' <summary>The starts: valroNex.exe run as a process of its own with its arguments, watched through X.</summary>
<Collection("forms")>
Public Class StartTests

    Public Sub New()
        Harness.Reset()
    End Sub

    ' The main window opens with its version; closing it saves the name list synced with the Setting folder.
    <Fact>
    Public Sub NoArgumentOpensMainWindowWithNamesSyncedToSettingFolder()
        Dim frm = Harness.OpenMain()
        Harness.SaveDefinition(frm, "Sales", basvalroNex.pMSG_PASSWORD_固定, "s3cret", Harness.Desktop)
        Harness.SaveDefinition(frm, "Extra", basvalroNex.pMSG_PASSWORD_固定, "x", Harness.Desktop)
        Dim rectClose As New Rectangle(frm.CmdClose.Location, frm.CmdClose.Size)
        frm.Close()
        Dim strList = Path.Combine(Harness.AppDir, "valroNex", "ArcName.lst")
        File.WriteAllLines(strList, File.ReadAllLines(strList).Where(Function(s) s <> "Extra").Concat({"Ghost"}))

        Using p = StartApp()
            Try
                Dim isMain As Func(Of String, Boolean) = Function(b) Title(b) = "valroNex .NET ver:" & GetType(frmZipPassword).Assembly.GetName().Version.ToString()
                Assert.NotNull(WaitWindow(p, isMain))
                Assert.True(ClickUntilEnded(p, isMain, String.Format("{0}x{1}+{2}+{3} ", rectClose.Width, rectClose.Height, rectClose.X, rectClose.Y), Function(b) False))
            Finally
                Ended(p, 0)
            End Try
        End Using
        Dim strNames = File.ReadAllLines(strList)
        Assert.Contains("Sales", strNames)
        Assert.Contains("Extra", strNames)
        Assert.DoesNotContain("Ghost", strNames)
    End Sub

    ' /P:<definition> zips every file into one archive with its password, logs and exits.
    <Fact>
    Public Sub SendToDefinitionZipsLogsAndExits()
        Dim strOut = NewFolder()
        Dim frm = Harness.OpenMain()
        Harness.SaveDefinition(frm, "Sales", basvalroNex.pMSG_PASSWORD_固定, "s3cret", strOut)
        frm.Close()
        Dim files = Harness.MakeFiles("a.txt", "b.txt")

        Dim intExit = RunZip(20000, "/P:Sales", files(0), files(1))
        Dim strZip = Assert.Single(Directory.GetFiles(strOut, "*.zip"))
        Assert.Equal({"a.txt", "b.txt"}, Harness.ZipEntries(strZip, "s3cret").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray())
        Dim strLog = File.ReadAllText(Path.Combine(Harness.AppDir, "logZipPassword.txt"), Text.Encoding.GetEncoding("Shift-JIS"))
        Assert.Contains("正常件数:2 件", strLog)
        Assert.Contains("異常件数:0 件", strLog)
        Assert.True(intExit.HasValue, "valroNex did not end by itself")
        Assert.Equal(0, intExit.Value)
    End Sub

    ' /P:探して圧縮 takes the definition named in the first file's name (not in FreeZip's saved list); without /P it is FreeZip.
    <Fact>
    Public Sub SearchPicksDefinitionFromFirstFileNameElseFreeZip()
        Dim strSales = NewFolder()
        Dim strFree = NewFolder()
        Dim files = Harness.MakeFiles("月報_ＳＡＬＥＳ.txt", "b.txt")
        Dim frm = Harness.OpenMain()
        Harness.SaveDefinition(frm, "sales", basvalroNex.pMSG_PASSWORD_固定, "p-sales", strSales)
        frm.CmbZipNm.Text = "FreeZip"
        Application.DoEvents()
        frm.ChkSaveFileList.Checked = True
        frm.LstFile.Items.Add(files(1))
        Harness.SaveDefinition(frm, "FreeZip", basvalroNex.pMSG_PASSWORD_固定, "p-free", strFree)
        frm.Close()
        Assert.Equal({files(1)}, File.ReadAllLines(Path.Combine(Harness.AppDir, "Setting", "FreeZip", "ArcFile.lst")))

        Dim intExit = RunZip(20000, "/P:探して圧縮", files(0), files(1))
        Assert.Equal(2, Harness.ZipEntries(Assert.Single(Directory.GetFiles(strSales, "*.zip")), "p-sales").Length)
        Dim intExitFree = RunZip(20000, files(0))
        Assert.NotNull(Harness.ZipEntries(Assert.Single(Directory.GetFiles(strFree, "*.zip")), "p-free"))
        Assert.True(intExit.HasValue And intExitFree.HasValue, "valroNex did not end by itself")
    End Sub

    ' The definition's own case and width, "@" names skipped, the last matching item wins, only the first file counts.
    <Theory>
    <InlineData("sales_2024.txt", "Sales")>
    <InlineData("repo_x.txt", "ＲＥＰＯ")>
    <InlineData("@memo.txt", "FreeZip")>
    <InlineData("keiri.txt", "ri")>
    <InlineData("other.txt|keiri.txt", "FreeZip")>
    Public Sub SearchNameMatchingRules(strFiles As String, strExpected As String)
        Dim names = {"FreeZip", "Sales", "ＲＥＰＯ", "@memo", "keiri", "ri"}
        Dim dirs = names.ToDictionary(Function(n) n, Function(n) NewFolder())
        Dim frm = Harness.OpenMain()
        For Each strName In names
            Harness.SaveDefinition(frm, strName, basvalroNex.pMSG_PASSWORD_固定, "pw" & Array.IndexOf(names, strName), dirs(strName))
        Next
        frm.Close()

        RunZip(0, {"/P:探して圧縮"}.Concat(Harness.MakeFiles(strFiles.Split("|"c))).ToArray())
        Dim strZip = Assert.Single(Directory.GetFiles(dirs(strExpected), "*.zip"))
        Assert.NotNull(Harness.ZipEntries(strZip, "pw" & Array.IndexOf(names, strExpected)))
    End Sub

    ' /LIST shows the drop panel (no title, its buttons, no Excel check box).
    <Fact>
    Public Sub ListShowsDropPanel()
        Using p = StartApp("/LIST")
            Try
                Dim strPanel = WaitWindow(p, Function(b) Title(b) = "" AndAlso {"""最小化""", """終わる""", """←"""}.All(Function(s) b.Contains(s)))
                Assert.NotNull(strPanel)
                Assert.DoesNotContain("""Excelパスワードセット""", strPanel)
            Finally
                Ended(p, 0)
            End Try
        End Using
    End Sub

    ' /EXCEL shows the Excel panel.
    <Fact>
    Public Sub ExcelShowsExcelPanel()
        Using p = StartApp("/EXCEL")
            Try
                Assert.NotNull(WaitWindow(p, Function(b) Title(b) = "Excel Open" AndAlso b.Contains("""Excelパスワードセット""")))
            Finally
                Ended(p, 0)
            End Try
        End Using
    End Sub

    ' On host TOA a 確認 box is shown, and answering it ends the program before the main window gets its version.
    <Fact>
    Public Sub DomainToaShowsMessageAndEnds()
        Dim strAuth = Path.Combine(Path.GetTempPath(), "xauth-wild")
        Dim strScript = "xauth nlist | sed 's/^..../ffff/' | xauth -f '" & strAuth & "' nmerge - && hostname TOA && XAUTHORITY='" & strAuth & "' exec mono '" & Path.Combine(Harness.AppDir, "valroNex.exe") & "'"
        Dim bolVer = False
        Dim saw As Func(Of String, Boolean) = Function(b)
                                                  bolVer = bolVer Or Title(b).Contains(" ver:")
                                                  Return True
                                              End Function
        Using p = Start("unshare", "--uts sh -c """ & strScript & """")
            Try
                Dim isBox As Func(Of String, Boolean) = Function(b) saw(b) AndAlso Title(b) = "確認" AndAlso b.Contains("""OK""")
                Assert.NotNull(WaitWindow(p, isBox))
                Assert.True(ClickUntilEnded(p, isBox, """OK""", Function(b) saw(b) AndAlso False))
                Assert.False(bolVer)
            Finally
                Ended(p, 0)
            End Try
        End Using
    End Sub

    ''' <summary>Runs valroNex.exe until it has written its log; its exit code, or Nothing when it did not end by itself within intEndMs (it is killed).</summary>
    Private Shared Function RunZip(intEndMs As Integer, ParamArray args() As String) As Integer?
        Dim strLog = Path.Combine(Harness.AppDir, "logZipPassword.txt")
        File.Delete(strLog)
        Using p = StartApp(args)
            Dim sw = Stopwatch.StartNew()
            Do Until File.Exists(strLog) OrElse p.HasExited OrElse sw.ElapsedMilliseconds > 20000
                Threading.Thread.Sleep(100)
            Loop
            If Not Ended(p, intEndMs) Then Return Nothing
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>Whether the process ended within the time; it is killed when not.</summary>
    Private Shared Function Ended(p As Process, intMs As Integer) As Boolean
        If p.WaitForExit(intMs) Then Return True
        ' It may still end by itself between the wait and the kill.
        Try
            p.Kill()
        Catch ex As Exception When p.HasExited
        End Try
        p.WaitForExit()
        Return False
    End Function

    ''' <summary>Starts valroNex.exe with Mono in the program's folder.</summary>
    Private Shared Function StartApp(ParamArray args() As String) As Process
        Return Start("mono", String.Join(" ", {Path.Combine(Harness.AppDir, "valroNex.exe")}.Concat(args).Select(Function(s) """" & s & """")))
    End Function

    ''' <summary>Starts a program in the program's folder, its output drained.</summary>
    Private Shared Function Start(strProgram As String, strArgs As String) As Process
        Dim p = Process.Start(New ProcessStartInfo(strProgram, strArgs) With {.UseShellExecute = False, .WorkingDirectory = Harness.AppDir, .RedirectStandardOutput = True, .RedirectStandardError = True})
        p.BeginOutputReadLine()
        p.BeginErrorReadLine()
        Return p
    End Function

    ''' <summary>A new empty folder in the temp folder.</summary>
    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "out" & Guid.NewGuid.ToString("N").Substring(0, 8))).FullName
    End Function

    ''' <summary>Polls the X window tree until the block of a viewable window in a window manager's frame matches; Nothing on timeout or exit.</summary>
    Private Shared Function WaitWindow(p As Process, match As Func(Of String, Boolean), Optional intMs As Integer = 30000) As String
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < intMs AndAlso Not p.HasExited
            Dim strTree = Harness.Run("xwininfo", "-root -tree").Item2
            For Each strBlock In Text.RegularExpressions.Regex.Split(strTree, "\n(?=        0x)").Skip(1)
                If match(strBlock) AndAlso Harness.Run("xwininfo", "-id " & strBlock.Trim().Split(" "c)(0)).Item2.Contains("IsViewable") Then Return strBlock
            Next
            Threading.Thread.Sleep(100)
        Loop
        Return Nothing
    End Function

    ''' <summary>The title of a window block ("" when it has none).</summary>
    Private Shared Function Title(strBlock As String) As String
        Dim m = Text.RegularExpressions.Regex.Match(strBlock.Split(ControlChars.Lf)(0), "^\s*0x[0-9a-f]+ ""(.*)"":")
        Return If(m.Success, m.Groups(1).Value, "")
    End Function

    ''' <summary>Clicks in the matching window until the process ends (it may still move or not take clicks yet), watching the windows meanwhile.</summary>
    Private Shared Function ClickUntilEnded(p As Process, match As Func(Of String, Boolean), strLine As String, watch As Func(Of String, Boolean)) As Boolean
        For i = 1 To 40
            Dim strBlock = WaitWindow(p, match, 2000)
            If strBlock IsNot Nothing Then Click(strBlock, strLine)
            WaitWindow(p, watch, 500)
            If p.HasExited Then Return True
        Next
        Return False
    End Function

    ''' <summary>Clicks the middle of the child window whose line in the block holds the text.</summary>
    Private Shared Sub Click(strBlock As String, strLine As String)
        Dim m = Text.RegularExpressions.Regex.Match(strBlock.Split(ControlChars.Lf).First(Function(s) s.Contains(strLine)), "(\d+)x(\d+)\+-?\d+\+-?\d+\s+\+(-?\d+)\+(-?\d+)\s*$")
        Dim g = Function(i As Integer) CInt(m.Groups(i).Value)
        Harness.Run("xdotool", String.Format("mousemove {0} {1} click 1", g(3) + g(1) \ 2, g(4) + g(2) \ 2))
    End Sub

End Class
