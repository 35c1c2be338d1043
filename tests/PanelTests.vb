Imports System.Reflection
Imports valroNex

''' <summary>The drop panel and the Excel panel, opened from the main window's buttons.</summary>
<Collection("forms")>
Public Class PanelTests
    Implements IDisposable

    ''' <summary>
    ''' mMain is the one main window shared by every panel opened in a test. OpenPanel reuses it
    ''' while it is alive, and Dispose closes it.
    ''' </summary>
    Private mMain As frmZipPassword
    ''' <summary>
    ''' Every panel OpenPanel returns is kept here so that Dispose can close any panel still open.
    ''' </summary>
    Private ReadOnly mPanels As New List(Of Form)
    ''' <summary>
    ''' The Excel panel's log sits in AppDir. Tests check its presence and its Shift-JIS content.
    ''' </summary>
    Private ReadOnly mExcelLog As String = Path.Combine(Harness.AppDir, "logExcelSetPassword.txt")

    Public Sub New()
        Harness.Reset()
    End Sub

    ''' <summary>
    ''' The order is: open panels are closed first, then pMainFormShow is set to False, then the
    ''' main window is closed if it is still alive. DoEvents then processes the closings.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In mPanels.Where(Function(p) Not p.IsDisposed)
            f.Close()
        Next
        basvalroNex.pMainFormShow = False
        If mMain IsNot Nothing AndAlso Not mMain.IsDisposed Then mMain.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each entry is name, password rule, password and group. One main window saves them all and is
    ''' closed before any panel opens.
    ''' </summary>
    Private Sub Define(ParamArray defs()() As String)
        Dim frm = Harness.OpenMain()
        For Each d In defs
            Harness.SaveDefinition(frm, d(0), d(1), d(2), Harness.Desktop, d(3))
        Next
        frm.Close()
    End Sub

    Private Function OpenPanel(Of T As Form)() As T
        ' When there is no live main window, the project's default instance is taken, put into
        ' list mode and shown.
        If mMain Is Nothing OrElse mMain.IsDisposed Then
            mMain = Global.valroNex.My.MyProject.Forms.frmZipPassword
            mMain.pListMode = True
            mMain.Show()
            Application.DoEvents()
        End If
        ' frmExcel is opened with CmdExcelUnPassword. Any other type is opened with CmdWallpaper.
        If GetType(T) Is GetType(frmExcel) Then mMain.CmdExcelUnPassword.PerformClick() Else mMain.CmdWallpaper.PerformClick()
        Application.DoEvents()
        ' Last picks the most recently opened form of type T, because an earlier panel of that
        ' type can still be open.
        Dim panel = Application.OpenForms.OfType(Of T).Last()
        mPanels.Add(panel)
        Return panel
    End Function

    Private Shared Function Ctl(Of T As Control)(frm As Form, strName As String) As T
        ' Find searches nested controls. Index 0 throws when no control has that name.
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    Private Shared Function Names(grid As DataGridView) As String()
        ' Cell 0 of each row holds the definition name.
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray()
    End Function

    Private Shared Function RowOf(grid As DataGridView, strName As String) As Integer
        ' The result is -1 when the name is not in the grid.
        Return Array.IndexOf(Names(grid), strName)
    End Function

    Private Shared Sub PointAtHeader(grid As DataGridView)
        ' The real cursor is moved to the grid's horizontal middle, 8 pixels below its top, which
        ' is over the header rather than over a row.
        Cursor.Position = grid.PointToScreen(New Point(grid.Width \ 2, 8))
        Application.DoEvents()
    End Sub

    Private Shared Sub TrayClick(icon As NotifyIcon)
        ' NotifyIcon has no public way to raise a click, so the protected OnMouseClick is invoked
        ' with a single left click.
        GetType(NotifyIcon).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(icon, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Application.DoEvents()
    End Sub

    Private Function LogText() As String
        ' The function returns Nothing when the log does not exist, which keeps "never logged"
        ' apart from "logged empty".
        Return If(File.Exists(mExcelLog), File.ReadAllText(mExcelLog, Text.Encoding.GetEncoding("shift_jis")), Nothing)
    End Function

    ' Every definition is listed; a chosen group filters the grid and is shown again at the next opening.
    <Fact>
    Public Sub GroupChoiceFiltersAndIsKept()
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "a1", "G1"}, {"Beta", basvalroNex.pMSG_PASSWORD_固定, "b1", "G2"})
        Dim panel = OpenPanel(Of frmWallPaper)()
        ' FreeZip is listed even though it is not defined in this test.
        Assert.Equal({"Alpha", "Beta", "FreeZip"}, Names(panel.objGrid).OrderBy(Function(n) n))
        panel.CmbZipGroup.SelectedItem = "G2"
        Assert.Equal({"Beta"}, Names(panel.objGrid))
        ' CmdBase closes the panel, so the next OpenPanel creates a new one. Seeing G2 again there
        ' proves the group choice was kept.
        panel.CmdBase.PerformClick()

        Dim panel2 = OpenPanel(Of frmWallPaper)()
        Assert.Equal("G2", panel2.CmbZipGroup.Text)
        Assert.Equal({"Beta"}, Names(panel2.objGrid))
    End Sub

    ' Files dropped on a row are zipped with that row's definition and its password.
    <Fact>
    Public Sub DropOnRowZipsWithThatDefinition()
        ' Two definitions with different passwords show which row the drop used.
        Define({"Other", basvalroNex.pMSG_PASSWORD_固定, "zz1", ""}, {"Sales", basvalroNex.pMSG_PASSWORD_固定, "pw9", ""})
        Dim files = Harness.MakeFiles("a.txt", "b.txt")
        Dim panel = OpenPanel(Of frmWallPaper)()
        ' The target row is taken from where the pointer is when the files are dropped.
        Harness.PointAtRow(panel.objGrid, RowOf(panel.objGrid, "Sales"))
        Harness.Answering(DialogResult.Yes, Sub() Harness.DropFiles(panel.objGrid, files))

        Dim zips = Directory.GetFiles(Harness.Desktop, "*.zip")
        ' Both files go into one archive.
        Assert.Single(zips)
        Assert.Null(Harness.ZipEntries(zips(0), "zz1"))
        Assert.Equal({"a.txt", "b.txt"}, Harness.ZipEntries(zips(0), "pw9").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray())
        ' The panel's LstFile is empty again after packing.
        Assert.Empty(panel.LstFile.Items)
    End Sub

    ' CmdMin hides to the tray, a tray click shows; CmdBase shows the main window; CmdClose (Yes) closes panel and main window.
    <Fact>
    Public Sub TrayBaseAndClose()
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "a1", ""})
        Dim panel = OpenPanel(Of frmWallPaper)()
        ' Opening a panel leaves the main window hidden.
        Assert.False(mMain.Visible)
        panel.CmdMin.PerformClick()
        Assert.False(panel.Visible)
        TrayClick(panel.objNotifyIcon)
        Assert.True(panel.Visible)
        panel.CmdBase.PerformClick()
        Assert.True(panel.IsDisposed)
        Assert.True(mMain.Visible)

        Dim panel2 = OpenPanel(Of frmWallPaper)()
        ' No keeps the panel open. Yes closes both the panel and the main window.
        Harness.Answering(DialogResult.No, Sub() panel2.CmdClose.PerformClick())
        Assert.True(panel2.Visible)
        Dim texts = Harness.Answering(DialogResult.Yes, Sub() panel2.CmdClose.PerformClick())
        Assert.Equal({"終了します."}, texts)
        Assert.True(panel2.IsDisposed)
        Assert.True(mMain.IsDisposed)
    End Sub

    ' The group filter on both panels: a group, the empty group, <全て>.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub GroupFilter_GroupEmptyAndAll(bolExcel As Boolean)
        Define({"Alpha", basvalroNex.pMSG_PASSWORD_固定, "a1", "G1"}, {"Beta", basvalroNex.pMSG_PASSWORD_固定, "b1", "G2"},
               {"Gamma", basvalroNex.pMSG_PASSWORD_固定, "c1", ""}, {"Delta", basvalroNex.pMSG_PASSWORD_固定, "d1", "G1"})
        Dim panel As Form = If(bolExcel, CType(OpenPanel(Of frmExcel)(), Form), OpenPanel(Of frmWallPaper)())
        ' Both panel types have controls named CmbZipGroup and objGrid, so Ctl finds them on
        ' either panel.
        Dim cmb = Ctl(Of ComboBox)(panel, "CmbZipGroup")
        Dim grid = Ctl(Of DataGridView)(panel, "objGrid")
        ' The empty group comes first, then <全て>, then the named groups.
        Assert.Equal({"", "<全て>", "G1", "G2"}, cmb.Items.Cast(Of String).ToArray())
        ' Each pair is the group to choose and the sorted names expected. The empty group lists
        ' the definitions that have no group, and FreeZip is among them.
        For Each c In {({"G1", "Alpha,Delta"}), ({"", "FreeZip,Gamma"}), ({"<全て>", "Alpha,Beta,Delta,FreeZip,Gamma"}), ({"G2", "Beta"})}
            cmb.SelectedItem = c(0)
            Assert.Equal(c(1), String.Join(",", Names(grid).OrderBy(Function(n) n)))
        Next
    End Sub

    ' The Excel panel lists the definitions of the chosen group with their passwords.
    <Fact>
    Public Sub DefinitionsWithPasswordsByGroup()
        Define({"Book", basvalroNex.pMSG_PASSWORD_固定, "bk7", "G1"}, {"Memo", basvalroNex.pMSG_PASSWORD_固定, "mm3", "G2"})
        Dim panel = OpenPanel(Of frmExcel)()
        panel.CmbZipGroup.SelectedItem = "G2"
        Assert.Equal({"Memo"}, Names(panel.objGrid))
        ' Column 1 holds the password of the row.
        Assert.Equal("mm3", panel.objGrid.Item(1, 0).Value)
    End Sub

    ' The password column per password rule (@@日付@@, @@年月@@, fixed, none, others empty).
    <Fact>
    Public Sub PasswordColumnPerRule()
        ' Each case is name, rule, password and expected column text. The two date rules show
        ' their placeholders, not computed values. 乱数 and 固定年月 show nothing.
        Dim cases = {({"D", basvalroNex.pMSG_PASSWORD_当日, "", "@@日付@@"}), ({"M", basvalroNex.pMSG_PASSWORD_年月, "", "@@年月@@"}),
                     ({"F", basvalroNex.pMSG_PASSWORD_固定, "fx1", "fx1"}), ({"N", basvalroNex.pMSG_PASSWORD_なし, "", ""}),
                     ({"R", basvalroNex.pMSG_PASSWORD_乱数, "", ""}), ({"FM", basvalroNex.pMSG_PASSWORD_固定年月, "fm1", ""})}
        Define(cases.Select(Function(c) New String() {c(0), c(1), c(2), ""}).ToArray())
        Dim panel = OpenPanel(Of frmExcel)()
        For Each c In cases
            ' A Nothing cell is read as "" so that it can be compared with the empty expectations.
            Assert.Equal(c(3), If(panel.objGrid.Item(1, RowOf(panel.objGrid, c(0))).Value, "").ToString())
        Next
        ' Row positions can change with the filter, so RowOf is looked up again.
        panel.CmbZipGroup.SelectedItem = "<全て>"
        Assert.Equal("@@日付@@", panel.objGrid.Item(1, RowOf(panel.objGrid, "D")).Value)
    End Sub

    ' A workbook dropped on a row opens (no log); with ChkSetPassword it is saved and logged with definition and password.
    <Fact>
    Public Sub DropSetsPasswordAndLogs()
        Define({"Other", basvalroNex.pMSG_PASSWORD_固定, "zz1", ""}, {"Book", basvalroNex.pMSG_PASSWORD_固定, "xpw", ""})
        Dim files = Harness.MakeFiles("sheet.xlsx")
        ' An old timestamp shows whether the drop saved the workbook.
        File.SetLastWriteTime(files(0), New Date(2001, 1, 1))
        Dim panel = OpenPanel(Of frmExcel)()
        Harness.PointAtRow(panel.objGrid, RowOf(panel.objGrid, "Book"))
        Harness.DropFiles(panel.objGrid, files)
        ' Without ChkSetPassword the drop leaves no status text, writes no log and keeps the
        ' timestamp.
        Assert.Equal("", panel.lblStatuMessage.Text)
        Assert.False(File.Exists(mExcelLog))
        Assert.Equal(New Date(2001, 1, 1), File.GetLastWriteTime(files(0)))

        panel.ChkSetPassword.Checked = True
        Harness.DropFiles(panel.objGrid, files)
        Assert.True(File.GetLastWriteTime(files(0)) > New Date(2001, 1, 1))
        ' The content is still what MakeFiles wrote, even though the file was saved.
        Assert.Equal("data of sheet.xlsx", File.ReadAllText(files(0)))
        Dim strLog = LogText()
        ' The log line holds the definition name, a tab and the password, followed by the full
        ' path and the file name.
        Assert.Contains("定義:Book" & vbTab & "xpw", strLog)
        Assert.Contains("Full:" & files(0), strLog)
        Assert.Contains("File:sheet.xlsx", strLog)
    End Sub

    ' Several files and a non-Excel file are refused in the status line, nothing saved or logged.
    <Fact>
    Public Sub RefusesSeveralFilesAndNonExcel()
        Define({"Book", basvalroNex.pMSG_PASSWORD_固定, "xpw", ""})
        Dim files = Harness.MakeFiles("a.xlsx", "b.xls", "c.txt")
        Dim panel = OpenPanel(Of frmExcel)()
        panel.ChkSetPassword.Checked = True
        Harness.PointAtRow(panel.objGrid, 0)
        ' Two files give "複数はNG:2", with the count. A .txt file gives "Excel以外無効:txt", with the
        ' extension without its dot.
        For Each c In {Tuple.Create({files(0), files(1)}, "複数はNG:2"), Tuple.Create({files(2)}, "Excel以外無効:txt")}
            Harness.DropFiles(panel.objGrid, c.Item1)
            Assert.Equal(c.Item2, panel.lblStatuMessage.Text)
        Next
        ' Neither refused drop wrote the log.
        Assert.False(File.Exists(mExcelLog))
    End Sub

    ' A drop outside any row (on the header) zips nothing, logs nothing, and leaves no files behind.
    <Fact>
    Public Sub DropOutsideAnyRow_DoesNothing()
        Define({"Book", basvalroNex.pMSG_PASSWORD_固定, "xpw", ""})
        Dim files = Harness.MakeFiles("a.txt", "b.xlsx")
        Dim wall = OpenPanel(Of frmWallPaper)()
        PointAtHeader(wall.objGrid)
        Harness.Answering(DialogResult.Yes, Sub() Harness.DropFiles(wall.objGrid, files(0)))
        Assert.Empty(Directory.GetFiles(Harness.Desktop, "*.zip"))
        Assert.Empty(wall.LstFile.Items)
        ' CmdBase closes the drop panel before the Excel panel is opened.
        wall.CmdBase.PerformClick()

        Dim excel = OpenPanel(Of frmExcel)()
        excel.ChkSetPassword.Checked = True
        PointAtHeader(excel.objGrid)
        Harness.DropFiles(excel.objGrid, files(1))
        Assert.False(File.Exists(mExcelLog))
        Assert.Equal("", excel.lblStatuMessage.Text)
    End Sub

    ' Entering a row shows its password, and with ChkClipBord puts it on the clipboard.
    <Fact>
    Public Sub RowEnterShowsAndCopiesPassword()
        Define({"Book", basvalroNex.pMSG_PASSWORD_固定, "bk7", ""}, {"Memo", basvalroNex.pMSG_PASSWORD_固定, "mm3", ""})
        Dim panel = OpenPanel(Of frmExcel)()
        ' The clipboard is first filled with "before", so a copy made by the row change can be
        ' told apart from the earlier content.
        panel.ChkClipBord.Checked = True
        Clipboard.SetText("before")
        ' Moving CurrentCell to Memo's row triggers the row handling, and DoEvents lets it finish
        ' before the checks.
        panel.objGrid.CurrentCell = panel.objGrid.Item(0, RowOf(panel.objGrid, "Memo"))
        Application.DoEvents()
        Assert.Equal("mm3", panel.lblStatuMessage.Text)
        Assert.Equal("mm3", Clipboard.GetText())
    End Sub

    ' CmdLog opens the log in notepad, CmdLogDel deletes it after Yes only; CmdMin, tray, CmdBase and CmdClose as on the drop panel.
    <Fact>
    Public Sub LogButtonsTrayBaseAndClose()
        Define({"Book", basvalroNex.pMSG_PASSWORD_固定, "bk7", ""})
        File.WriteAllText(mExcelLog, "log")
        Dim panel = OpenPanel(Of frmExcel)()
        panel.CmdLog.PerformClick()
        ' Unlike the explorer lines, the notepad entry is matched without a trailing line feed.
        Assert.True(Harness.WaitForText(Harness.OpenLog, "notepad.exe: open " & mExcelLog))
        ' No leaves the log in place. Yes deletes it and returns that one prompt.
        Harness.Answering(DialogResult.No, Sub() panel.CmdLogDel.PerformClick())
        Assert.True(File.Exists(mExcelLog))
        Dim texts = Harness.Answering(DialogResult.Yes, Sub() panel.CmdLogDel.PerformClick())
        Assert.Equal({"ログを削除します"}, texts)
        Assert.False(File.Exists(mExcelLog))

        ' The main window stays hidden while the Excel panel is open, as it does with the drop
        ' panel.
        Assert.False(mMain.Visible)
        panel.CmdMin.PerformClick()
        Assert.False(panel.Visible)
        TrayClick(panel.objNotifyIcon)
        Assert.True(panel.Visible)
        panel.CmdBase.PerformClick()
        Assert.True(panel.IsDisposed)
        Assert.True(mMain.Visible)

        Dim panel2 = OpenPanel(Of frmExcel)()
        ' Yes on CmdClose disposes both the panel and the main window.
        Harness.Answering(DialogResult.Yes, Sub() panel2.CmdClose.PerformClick())
        Assert.True(panel2.IsDisposed)
        Assert.True(mMain.IsDisposed)
    End Sub

End Class
