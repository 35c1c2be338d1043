Imports System.Reflection

''' <summary>
''' What the tests share: the program's folder kept clean, message boxes answered, events raised
''' the way Windows Forms raises them, archives opened with unzip, and the program run as a process.
''' </summary>
Friend Module Harness

    ''' <summary>The folder of valroNex.exe: ArcName.lst, Setting\, the ini files and logs live here.</summary>
    Friend ReadOnly AppDir As String = Path.GetDirectoryName(GetType(valroNex.frmZipPassword).Assembly.Location)
    Friend ReadOnly Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    Friend ReadOnly SendTo As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Windows", "SendTo")
    Friend ReadOnly OpenLog As String = Path.Combine(Path.GetTempPath(), "stub-open.log")

    ''' <summary>Removes what earlier tests left beside the program, on the desktop and in SendTo.</summary>
    Friend Sub Reset()
        For Each strDir In {Path.Combine(AppDir, "Setting"), Path.Combine(AppDir, "valroNex"), Path.Combine(Desktop, "一括"), SendTo}
            If Directory.Exists(strDir) Then Directory.Delete(strDir, True)
        Next
        Directory.CreateDirectory(SendTo)
        For Each strFile In Directory.GetFiles(AppDir, "*.ini").Concat(Directory.GetFiles(AppDir, "*.txt")).Concat(Directory.GetFiles(Desktop))
            File.Delete(strFile)
        Next
        If File.Exists(OpenLog) Then File.Delete(OpenLog)
        Environment.SetEnvironmentVariable("STUB_OPEN_LOG", OpenLog)
        ' StartZip leaves the working folder at a zipped folder's parent; the C:\ stand-in lives in AppDir.
        Directory.SetCurrentDirectory(AppDir)
        valroNex.basvalroNex.pMainFormShow = False
        valroNex.basvalroNex.pImportSetting = False
    End Sub

    ''' <summary>A new folder with the given files, each holding its own name as text.</summary>
    Friend Function MakeFiles(ParamArray names() As String) As String()
        Dim strDir = Path.Combine(Path.GetTempPath(), "in" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strDir)
        Return names.Select(Function(n)
                                Dim f = Path.Combine(strDir, n)
                                Directory.CreateDirectory(Path.GetDirectoryName(f))
                                File.WriteAllText(f, "data of " & n)
                                Return f
                            End Function).ToArray()
    End Function

    ''' <summary>The main window as frmWallPaper opens it for a drop: shown, in list mode.</summary>
    Friend Function OpenMain() As valroNex.frmZipPassword
        Dim frm As New valroNex.frmZipPassword
        frm.pListMode = True
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Fills the main window with a definition and saves it with CmdSaveSetting.</summary>
    Friend Sub SaveDefinition(frm As valroNex.frmZipPassword, strName As String, strRule As String, Optional strPassword As String = "", Optional strOutDir As String = Nothing, Optional strGroup As String = "")
        frm.CmbZipNm.Text = strName
        Application.DoEvents()
        frm.CmbPassword.Text = strRule
        frm.TxtPassword.Text = strPassword
        frm.TxtGroup.Text = strGroup
        frm.ChkPutPathCurrFile.Checked = (strOutDir Is Nothing)
        frm.TxtPathPut.Text = If(strOutDir, "")
        frm.CmdSaveSetting.PerformClick()
    End Sub

    ''' <summary>Runs an action while every message box is answered; returns the texts they showed.</summary>
    Friend Function Answering(answer As DialogResult, action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 30}
        AddHandler timer.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                                           texts.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                           f.DialogResult = answer
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>Raises a control's DragDrop event with files, as a drop from the file manager does.</summary>
    Friend Sub DropFiles(target As Control, ParamArray files() As String)
        Dim data As New DataObject(DataFormats.FileDrop, files)
        Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
        Application.DoEvents()
    End Sub

    ''' <summary>Puts the mouse over a grid row, where the drop handlers look for the target row.</summary>
    Friend Sub PointAtRow(grid As DataGridView, intRow As Integer)
        Dim rect = grid.GetCellDisplayRectangle(0, intRow, False)
        Cursor.Position = grid.PointToScreen(New Point(rect.Left + rect.Width \ 2, rect.Top + rect.Height \ 2))
        Application.DoEvents()
    End Sub

    ''' <summary>Waits until a file holds the text (stand-ins started with Process.Start write later).</summary>
    Friend Function WaitForText(strFile As String, strText As String) As Boolean
        For i = 1 To 100
            If File.Exists(strFile) AndAlso File.ReadAllText(strFile).Contains(strText) Then Return True
            Threading.Thread.Sleep(50)
        Next
        Return False
    End Function

    ''' <summary>Runs a program and returns its exit code and output.</summary>
    Friend Function Run(strProgram As String, strArgs As String, Optional intTimeout As Integer = 30000) As Tuple(Of Integer, String)
        Dim psi As New ProcessStartInfo(strProgram, strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(psi)
            Dim strOut = p.StandardOutput.ReadToEndAsync()
            Dim strErr = p.StandardError.ReadToEndAsync()
            If Not p.WaitForExit(intTimeout) Then p.Kill() : p.WaitForExit()
            Return Tuple.Create(p.ExitCode, strOut.Result & strErr.Result)
        End Using
    End Function

    ''' <summary>The names in an archive, listed with the password; Nothing when unzip refuses it.</summary>
    Friend Function ZipEntries(strZip As String, strPassword As String) As String()
        Dim r = Run("unzip", "-P """ & strPassword & """ -o -d """ & Path.Combine(Path.GetTempPath(), "un" & Guid.NewGuid.ToString("N")) & """ """ & strZip & """")
        If r.Item1 <> 0 Then Return Nothing
        Return Run("unzip", "-Z1 """ & strZip & """").Item2.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

End Module
