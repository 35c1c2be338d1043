Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Runtime.InteropServices

''' <summary>
''' Form that lists ZIP password definitions in a grid and applies the selected row's password to a
''' single Excel file dropped on that row, either opening the file with it or saving the file with
''' it. Its state is kept in an ini file next to the application, and each password it sets is
''' appended to a log file.
''' </summary>
Public Class frmExcel
    '*************************************************
    '*   定数定義
    '*************************************************
    'キー
    Private Const mKEY_KUGI As String = ":"  'キー

    'Height Min
    Private Const mHEIGHT_MIN As Integer = 160
    'Height Max
    Private Const mHEIGHT_MAX As Integer = 217

    '全て表示
    Private Const mMSG_ALL As String = "<全て>"

    '固定パスワード
    Private Const mMSG_PASSWORD日付 As String = "@@日付@@"
    ''' <summary>
    ''' These two marker strings are written into the hidden password column in place of a stored
    ''' password when a definition's password selection is the day-based or year-month-based kind.
    ''' The cell text, marker included, is what a drop later passes to Excel.
    ''' </summary>
    Private Const mMSG_PASSWORD年月 As String = "@@年月@@"

    'Logファイル名
    Private Const mFILE_LOG As String = "logExcelSetPassword.txt"

    'MousePoint
    Private mMousePoint As Point
    '***********************************************
    '*  変数定義
    '***********************************************
    ' Grid Colum 定数
    Private mGridRowHeight As Double = 0

    ''' <summary>
    ''' Set while the grid is being rebuilt or filled, so that RowEnter does not react to rows being
    ''' added. GridIni also checks it to avoid running inside another rebuild.
    ''' </summary>
    Private mbolGridEventsOn As Boolean = False
    Private mPrevRowIndex As Integer = -1

    'いろいろ
    Private mActiveForm As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard for CmbZipGroup_SelectedValueChanged, which rebuilds the grid and could
    ''' otherwise trigger itself.
    ''' </summary>
    Private mbolEvents As Boolean = False


    ''' <summary>
    ''' Grid column indexes. Column 0 is the visible, sortable definition name; column 1 is the
    ''' hidden password.
    ''' </summary>
    Private Const COL_定義名 As Integer = 0
    Private Const COL_PASSWORD As Integer = 1


    '*************************************************************************************
    '   Subroutine Name :
    '   Function        :
    '   Argument        :
    '
    '   Return Value    :
    '
    '   Create          :2018/10/31(Wed)
    '*************************************************************************************
    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Dim strMsg As String = "終了します."
        Dim eRet As MsgBoxResult = MsgBoxResult.No

        ' DialogResult.Yes and MsgBoxResult.Yes share the value 6, so this comparison works across
        ' the two enums.
        eRet = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If eRet <> MsgBoxResult.Yes Then Exit Sub

        ' Clearing the flag first stops FormClosed from re-showing frmZipPassword. The main form
        ' is then made visible and closed directly, so the whole application exits.
        pMainFormShow = False

        Me.Close()
        frmZipPassword.Visible = True
        frmZipPassword.Close()

    End Sub

    '*****************************************************************************
    '   処理機能  ：F1
    '   入力パラメータ:
    '   戻 り 値  ：
    '   処  理    ：
    '   備  考    ：
    '   履  歴    ：created 2010.12.14(Tue)
    '*****************************************************************************
    Private Sub frmExcel_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Re-shows the main form only when this form was opened from it. The window position and
        ' this form's own checkbox and combo settings are saved before the tray icon is released.
        If pMainFormShow Then frmZipPassword.Visible = True

        pRetVal = pGetSaveFormSetting(eGetSave.eSave, Me, False, False, True, False, False, False, False, False)
        GetSaveFormSetting(eGetSave.eSave)

        'メニューチップの開放
        objNotifyIcon.Dispose()

    End Sub
    '*****************************************************************************
    '   処理機能  ：F1
    '   入力パラメータ:
    '   戻 り 値  ：
    '   処  理    ：
    '   備  考    ：
    '   履  歴    ：created 2010.12.14(Tue)
    '*****************************************************************************
    Private Sub frmExcel_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The drop handlers are attached to objGrid, so these two flags only mark the form and
        ' list as drop targets.
        Me.AllowDrop = True
        LstFile.AllowDrop = True

        Dim rec As Rectangle = Screen.PrimaryScreen.WorkingArea

        ' Restores the saved window position. If nothing could be read, the form is centred
        ' horizontally at mHEIGHT_MIN; for example, a 1920-wide work area and a 600-wide form give
        ' Left = 660.
        pRetVal = pGetSaveFormSetting(eGetSave.eGet, Me, False, False, True, False, False, False, False, False)
        If pRetVal = eRetCode.failed Then
            Me.Top = mHEIGHT_MIN
            Me.Left = (rec.Width - Me.Width) / 2
        Else
            ' Pulls a form that would sit mostly off the right edge back to centre. With screen
            ' width 1920 and form width 600, the limit is 1920 - 660 = 1260, so a saved Left of
            ' 1300 is reset to centre.
            If Me.Left > pGetScreenWidth() - Me.Width * 1.1 Then
                Me.Left = (rec.Width - Me.Width) / 2
            End If
            If Me.Top < 0 Then
                Me.Top = mHEIGHT_MIN
            End If
        End If

        ' The busy label is centred horizontally and placed slightly above the vertical middle
        ' (height / 2.5). It stays hidden until a drop is being processed.
        With lblMessage
            .Left = (Me.Width - .Width) / 2
            .Top = (Me.Height - .Height) / 2.5

            .Visible = False
            .BringToFront()
        End With

        ' The empty grid is built before the saved settings are applied. The definition list is
        ' not loaded until Shown.
        GridIni()
        GetSaveFormSetting(eGetSave.eGet)
    End Sub
    Private Sub frmExcel_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Runs once, on the first Shown event only. It loads definitions, keeps this window on
        ' top, hides the main form, sets the title for the current mode, and then applies the
        ' saved settings again now that LstZipGroup holds the definitions.
        If Not mActiveForm Then
            mActiveForm = True
            GetZipFileNm()
            Application.DoEvents()
            pSetWindowPos2TopMost(Me.Handle)
            If pMainFormShow Then frmZipPassword.Visible = False

            ChkSetPassword_CheckedChanged(sender, e)
            GetSaveFormSetting(eGetSave.eGet)
        End If
    End Sub
    ''' <summary>
    ''' Clears and recreates the grid with two read-only columns, so callers get an empty grid ready
    ''' for rows. Only the definition-name column can be sorted.
    ''' </summary>
    Private Sub GridIni()
        Dim Ｉｎ文字列 As String = ""
        Dim グラフィック As Graphics = Me.CreateGraphics()

        ' The flag is set on entry and cleared at the end, so a nested call made while a rebuild
        ' is in progress returns at once.
        If mbolGridEventsOn Then Exit Sub
        mbolGridEventsOn = True

        Application.DoEvents()

        objGrid.AllowUserToAddRows = False
        objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        objGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None


        objGrid.Rows.Clear()
        objGrid.Columns.Clear()

        objGrid.EditMode = DataGridViewEditMode.EditOnEnter

        objGrid.RowTemplate.Height = 25
        objGrid.RowTemplate.MinimumHeight = 25
        objGrid.RowHeadersWidth = 20

        objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        objGrid.ColumnHeadersHeight = 25
        objGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        objGrid.RowCount = 0

        'Column Add
        objGrid.Columns.Add("COL_" & COL_定義名.ToString, "定 義 名")
        objGrid.Columns.Add("COL_" & COL_PASSWORD.ToString, "Password")

        For Each cCol As DataGridViewColumn In objGrid.Columns


            objGrid.Columns(cCol.Index).ReadOnly = True

            Select Case cCol.Index
                Case COL_定義名
                    cCol.SortMode = DataGridViewColumnSortMode.Automatic
                Case Else
                    cCol.SortMode = DataGridViewColumnSortMode.NotSortable
            End Select

            Ｉｎ文字列 = objGrid.Columns(cCol.Index).HeaderCell.Value & "ああ"
            cCol.Width = グラフィック.MeasureString(Ｉｎ文字列, Me.Font).Width

            Select Case cCol.Index
                Case COL_定義名
                    cCol.Width = グラフィック.MeasureString(Ｉｎ文字列, Me.Font).Width * 1.25
                    objGrid.Columns(cCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case Else
                    objGrid.Columns(cCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            End Select


        Next


        ' The name column stays fixed when the grid scrolls horizontally. The password column is
        ' hidden and is read only through code (RowEnter, DragDrop).
        objGrid.Columns(0).Frozen = True

        objGrid.Columns(1).Visible = False


        Application.DoEvents()

        mbolGridEventsOn = False
        グラフィック.Dispose()

    End Sub
    ''' <summary>
    ''' Reads the definition-list file line by line and fills the grid with names and passwords. It
    ''' also builds the hidden LstZipGroup cache and the group choices in CmbZipGroup.
    ''' </summary>
    Private Sub GetZipFileNm()
        Dim intRetCode As eRetCode = eRetCode.failed
        Dim strFileName As String = ""
        Dim strIn As String = ""
        Dim intRowIndex As Integer = 0
        Dim inf As New pinfZipSetting

        Dim i As Integer = 0
        Dim グラフィック As Graphics = Me.CreateGraphics()
        ' Keeps RowEnter quiet while rows are added. It is cleared again at the end, whether or
        ' not the file exists.
        mbolGridEventsOn = True


        strFileName = pGetFileName2DefineList()
        If File.Exists(strFileName) = True Then

            objGrid.Visible = False

            Application.DoEvents()

            ' The group combo starts with an empty entry and the "<全て>" entry. Groups found in the
            ' definitions are appended after them from CmbZipGroupTemp.
            pAddComboBoxItem("", CmbZipGroup, True, False, False)
            pAddComboBoxItem(mMSG_ALL, CmbZipGroup, True, False, False)

            CmbZipGroupTemp.Items.Clear()

            Dim MyStreamReader As StreamReader = New StreamReader(strFileName)

            Try
                Do
                    strIn = MyStreamReader.ReadLine()

                    ' At end of file ReadLine returns Nothing, which VB treats as equal to "".
                    ' That line therefore takes Continue Do, which jumps to the Loop Until test,
                    ' and the loop ends there.
                    If strIn = pMSG_NEW Then Continue Do
                    If strIn = pMSG_NO Then Continue Do
                    If strIn = "" Then Continue Do

                    objGrid.Rows.Add("ROW_" & strIn)
                    ' The row height is captured once, from the first row added.
                    If mGridRowHeight = 0 Then mGridRowHeight = objGrid.Rows(objGrid.Rows.Count - 1).Height

                    intRowIndex = objGrid.RowCount - 1

                    objGrid.Item(COL_定義名, intRowIndex).Value = strIn
                    objGrid.Rows(intRowIndex).Selected = False

                    ' The definition's settings decide the password cell. Fixed passwords are
                    ' copied, the two date kinds get the marker strings, and the random and none
                    ' kinds leave the cell unset.
                    intRetCode = pGetSaveZipName2SettingInfo(strIn, eGetSave.eGet, inf, False, "", False)
                    If intRetCode = eRetCode.ok Then
                        Select Case inf.strPasswordSelect
                            Case pMSG_PASSWORD_当日
                                objGrid.Item(COL_PASSWORD, intRowIndex).Value = mMSG_PASSWORD日付
                            Case pMSG_PASSWORD_年月
                                objGrid.Item(COL_PASSWORD, intRowIndex).Value = mMSG_PASSWORD年月
                            Case pMSG_PASSWORD_乱数
                            Case pMSG_PASSWORD_固定
                                objGrid.Item(COL_PASSWORD, intRowIndex).Value = inf.TxtPassword
                            Case pMSG_PASSWORD_なし
                        End Select

                        ' Each cache entry has the form "name TAB group TAB password".
                        ' CmbZipGroup_SelectedValueChanged splits on the tab to rebuild the grid
                        ' for a chosen group.
                        strIn = strIn & vbTab & inf.txtGroup & vbTab & pIn2String(objGrid.Item(COL_PASSWORD, intRowIndex).Value, False, "", False)

                        LstZipGroup.Items.Add(strIn)

                        If inf.txtGroup <> "" Then
                            pAddComboBoxItem(inf.txtGroup, CmbZipGroupTemp, True, False, False)
                        End If
                    End If
                Loop Until strIn Is Nothing


                If CmbZipGroupTemp.Items.Count > 0 Then
                    For i = 0 To CmbZipGroupTemp.Items.Count - 1
                        pAddComboBoxItem(CmbZipGroupTemp.Items.Item(i), CmbZipGroup, True, False, False)
                    Next
                End If

                MyStreamReader.Close()
            Catch ex As Exception

            End Try

            objGrid.Visible = True
            Application.DoEvents()
        End If

        mbolGridEventsOn = False
    End Sub

    ''' <summary>
    ''' Takes a single dropped Excel file and, using the row under the cursor, either opens it with
    ''' that row's password or saves it with that password. The mode is chosen by ChkSetPassword.
    ''' </summary>
    Private Sub objGrid_DragDrop(sender As Object, e As DragEventArgs) Handles objGrid.DragDrop
        Dim lngCntRow As Integer = 0
        Dim strExtend As String = ""
        Dim 拡張 As String = ""
        Dim bolReturn As Boolean = False
        Dim excelApp As Microsoft.Office.Interop.Excel.Application
        Dim wb2 As Excel.Workbook = Nothing
        Dim strFileName As String = ""
        Dim strZipDefineName As String = ""
        Dim strPassword As String = ""
        Dim arr() As String
        Dim objPosition As System.Drawing.Point
        Dim objHitTestInfo As DataGridView.HitTestInfo

        arr = e.Data.GetData(DataFormats.FileDrop)
        lblStatuMessage.Text = ""
        Application.DoEvents()

        ' Only one file is accepted; for more, the count is shown and nothing else happens.
        If arr.Length > 1 Then
            lblStatuMessage.Text = "複数はNG:" & arr.Length.ToString
            Exit Sub
        End If

        strExtend = pGetFileName2ExtendName(arr(0))
        strFileName = pGetFilePathName2FileName(arr(0))

        ' The comparison is case-insensitive, so "XLSX" is accepted too. The two empty cases let
        ' xls and xlsx through; any other extension is rejected.
        Select Case LCase(strExtend)
            Case "xls"
            Case "xlsx"
            Case Else
                lblStatuMessage.Text = "Excel以外無効:" & strExtend
                Exit Sub
        End Select

        lblMessage.Visible = True
        Application.DoEvents()

        ' Cursor.Position is in screen coordinates, so it is converted to grid coordinates before
        ' the hit test. RowIndex is -1 over headers or empty space, and in that case only the busy
        ' label is toggled.
        objPosition = objGrid.PointToClient(System.Windows.Forms.Cursor.Position)
        objHitTestInfo = objGrid.HitTest(objPosition.X, objPosition.Y)

        If objHitTestInfo.RowIndex <> -1 Then

            lblStatuMessage.BackColor = Color.LightGray
            lblStatuMessage.ForeColor = Color.Black

            For lngCntRow = 0 To objGrid.Rows.Count - 1
                objGrid.Rows(lngCntRow).Selected = False
            Next

            objGrid.Rows(objHitTestInfo.RowIndex).Selected = True

            ' Excelを起動
            excelApp = Nothing

            ' The definition name is used only for the log. The password is the raw cell text, so
            ' a marker string is passed exactly as written.
            strZipDefineName = pIn2String(objGrid.Item(COL_定義名, objHitTestInfo.RowIndex).Value.ToString(), False, "", False)
            strPassword = pIn2String(objGrid.Item(COL_PASSWORD, objHitTestInfo.RowIndex).Value, False, "", False)

            excelApp = New Microsoft.Office.Interop.Excel.Application

            If Not ChkSetPassword.Checked Then
                Try
                    ' Open mode: the fifth Open argument is the workbook's open password. A wrong
                    ' password makes Open throw, which the Catch reports.
                    excelApp.Workbooks.Open(arr(0),
                    Missing.Value, Missing.Value, Missing.Value,
                    strPassword, Missing.Value, Missing.Value, Missing.Value,
                    Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                    Missing.Value, Missing.Value, Missing.Value)

                    Application.DoEvents()

                    Application.DoEvents()

                    ' Excel is made visible only when a workbook with the dropped file's name is
                    ' found. Otherwise bolReturn stays False and the hidden instance is quit
                    ' below.
                    For Each wb2 In excelApp.Workbooks
                        If LCase(wb2.Name) = LCase(strFileName) Then
                            excelApp.Visible = True
                            bolReturn = True
                            Application.DoEvents()
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    lblStatuMessage.Text = "Passwordが違う"
                    lblStatuMessage.BackColor = Color.Red
                    lblStatuMessage.ForeColor = Color.White
                End Try

                If bolReturn = False Then
                    excelApp.Quit()
                End If
            Else
                Try
                    ' Set mode: the file is opened without a password and then saved over itself.
                    ' The third SaveAs argument is the new open password; xlNoChange keeps the
                    ' access mode.
                    excelApp.Workbooks.Open(arr(0),
                    Missing.Value, Missing.Value, Missing.Value,
                    Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                    Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                    Missing.Value, Missing.Value, Missing.Value)

                    Application.DoEvents()
                    Application.DoEvents()

                    excelApp.ActiveWorkbook.SaveAs(arr(0), Missing.Value, strPassword, Missing.Value, Missing.Value, Missing.Value, Excel.XlSaveAsAccessMode.xlNoChange, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value)
                    ' The log entry is written only after SaveAs returns without an exception.
                    LogPassword(strZipDefineName, strPassword, arr(0))


                Catch ex As Exception
                    lblStatuMessage.Text = "処理失敗"
                    lblStatuMessage.BackColor = Color.Red
                    lblStatuMessage.ForeColor = Color.White
                End Try

                ' In set mode Excel is always quit, whether saving worked or failed.
                excelApp.Quit()
            End If

            excelApp = Nothing
        End If

        lblMessage.Visible = False
        Application.DoEvents()

    End Sub

    Private Sub objGrid_DragEnter(sender As Object, e As DragEventArgs) Handles objGrid.DragEnter

        ' Only file drops get the Copy effect. For anything else the effect stays None, so the
        ' drop is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) = False Then Exit Sub
        e.Effect = DragDropEffects.Copy

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the LstZipGroup cache. "&lt;全て&gt;" shows every entry; any other text
    ''' shows only entries whose group field equals it.
    ''' </summary>
    Private Sub CmbZipGroup_SelectedValueChanged(sender As Object, e As EventArgs) Handles CmbZipGroup.SelectedValueChanged
        Dim i As Integer = 0
        Dim iRow As Integer = 0
        Dim strArr() As String = Nothing

        If mbolEvents Then Exit Sub
        mbolEvents = True

        GridIni()

        If pIn2String(CmbZipGroup.Text, False, "", False) = mMSG_ALL Then '全定義


            For i = 0 To LstZipGroup.Items.Count - 1
                ' Each entry is split on tabs. Field 0 is the name, field 2 the password.
                strArr = Split(LstZipGroup.Items(i).ToString, vbTab)

                objGrid.Rows.Add("ROW_" & strArr(0))
                iRow = objGrid.RowCount - 1

                'Column Add
                objGrid.Item(COL_定義名, iRow).Value = strArr(0)
                objGrid.Item(COL_PASSWORD, iRow).Value = strArr(2)


                objGrid.Rows(iRow).Selected = False


                objGrid.Rows(iRow).Selected = False
            Next

        Else '定義より検索する

            For i = 0 To LstZipGroup.Items.Count - 1

                strArr = Split(LstZipGroup.Items(i).ToString, vbTab)
                ' Only entries with exactly three fields are considered. For example, "A TAB G1
                ' TAB pw" with the combo set to "G1" adds row A with password pw.
                If UBound(strArr) <> 2 Then Continue For

                If strArr(1) = CmbZipGroup.Text Then
                    objGrid.Rows.Add("ROW_" & strArr(0))
                    iRow = objGrid.RowCount - 1

                    'Column Add
                    objGrid.Item(COL_定義名, iRow).Value = strArr(0)
                    objGrid.Item(COL_PASSWORD, iRow).Value = strArr(2)


                    objGrid.Rows(iRow).Selected = False

                End If
            Next
        End If

        mbolEvents = False

    End Sub

    Private Sub CmdMin_Click(sender As Object, e As EventArgs) Handles CmdMin.Click
        ' Hides the form instead of minimising it. Clicking the tray icon shows it again.
        Me.Visible = False
    End Sub

    Private Sub objNotifyIcon_MouseClick(sender As Object, e As MouseEventArgs) Handles objNotifyIcon.MouseClick


        If Not Me.Visible Then

            Me.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Shows the entered row's password in the status label and, when ChkClipBord is checked,
    ''' replaces the clipboard contents with it. Empty passwords are shown but not copied.
    ''' </summary>
    Private Sub objGrid_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles objGrid.RowEnter
        If mbolGridEventsOn = True Then Exit Sub

        lblStatuMessage.Text = pIn2String(objGrid.Item(COL_PASSWORD, e.RowIndex).Value, False, "", False)
        If pIn2String(lblStatuMessage.Text, False, "", False) = "" Then Exit Sub

        If ChkClipBord.Checked Then
            Clipboard.Clear()
            Clipboard.SetText(lblStatuMessage.Text)
        End If

    End Sub

    ''' <summary>
    ''' 
    '''   10/17hou    
    ''' </summary>
    ''' <param name="bolGet">
    ''' True:アプリ実行単位に設定値を送る()
    ''' </param>
    ''' <remarks></remarks>
    Private Sub GetSaveFormSetting(ByVal bolGet As eGetSave)

        ' The ini file name is built from the application route name plus this form's name, inside
        ' the application root.
        Dim strRoot As String = pGetPath2GalratecAppExeRoute()
        Dim intFreeFilNum As Integer
        Dim strFileName As String
        Dim strIn As String
        Dim intInstrIndex As Integer = 0
        Dim dblWidith As Double = 0
        Dim strType As String
        Dim strSet As String = ""
        Dim strExt As String = ""
        Dim bolY As Boolean = False

        intFreeFilNum = FreeFile()
        strFileName = pAdd_PathFile(strRoot, pGetApp2RouteName() & Me.Name & ".ini")

        If bolGet = eGetSave.eGet Then
            If Not File.Exists(strFileName) Then Exit Sub

            ' The combo defaults to "<全て>" whenever the ini file exists. A CMBFIND line then
            ' overrides it.
            CmbZipGroup.Text = mMSG_ALL


            Dim MyStreamReader As StreamReader = New StreamReader(strFileName)

            Try
                Do
                    strIn = MyStreamReader.ReadLine()

                    If strIn = "" Then Continue Do


                    ' The key keeps its colon. For "CMBFIND:Group1" the index is 8, so strType is
                    ' "CMBFIND:" and strSet is "Group1". Header lines without a colon are skipped,
                    ' and the timestamp line's key matches no case.
                    intInstrIndex = InStr(strIn, mKEY_KUGI)

                    If intInstrIndex <= 0 Then Continue Do
                    strType = Mid(strIn, 1, intInstrIndex)
                    strSet = Mid(strIn, intInstrIndex + 1)
                    ' The value is compared case-insensitively, so the "True"/"False" text written
                    ' by Boolean.ToString on save reads back correctly.
                    If UCase(strSet) = "TRUE" Then
                        bolY = True
                    Else
                        bolY = False
                    End If

                    Select Case strType
                        Case "CHKCLIPBPORD:"

                            ChkClipBord.Checked = bolY


                        Case "SetExcelPassword:"

                            ChkSetPassword.Checked = bolY

                        Case "CMBFIND:"

                            CmbZipGroup.Text = strSet

                    End Select

                Loop Until strIn Is Nothing

                MyStreamReader.Close()
            Catch ex As Exception

            End Try

        Else

            ' The old file is deleted before writing. If it still exists afterwards, saving stops,
            ' so the earlier settings are kept.
            If File.Exists(strFileName) Then
                Try
                    File.Delete(strFileName)
                Catch ex As Exception

                End Try

                '削除に失敗したら
                If File.Exists(strFileName) = True Then Exit Sub

            End If


            Dim MyStreamWriter As StreamWriter = New StreamWriter(strFileName)

            Try
                MyStreamWriter.WriteLine("------------------------------------------------------")
                MyStreamWriter.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                MyStreamWriter.WriteLine("------------------------------------------------------")

                ' Key spellings must match the Select Case labels in the Get branch exactly, colon
                ' included, or the value will not be restored.
                MyStreamWriter.Write("CHKCLIPBPORD:" & ChkClipBord.Checked.ToString & vbCrLf)
                MyStreamWriter.Write("SetExcelPassword:" & ChkSetPassword.Checked.ToString & vbCrLf)

                MyStreamWriter.Write("CMBFIND:" & CmbZipGroup.Text & vbCrLf)

            Catch ex As Exception

            Finally
                MyStreamWriter.Close()
            End Try

        End If
    End Sub

    Private Sub ChkSetPassword_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSetPassword.CheckedChanged

        ' The title is updated only when this form was opened from the main form. It names the
        ' current drop mode.
        If Not pMainFormShow Then Exit Sub

        If ChkSetPassword.Checked Then
            Me.Text = "PasswordSet"
        Else
            Me.Text = "Excel Open"
        End If
    End Sub


    ''' <summary>
    ''' パスワード設定完了ログ作成
    ''' </summary>
    ''' <param name="strName"></param>
    ''' <param name="strPassword"></param>
    ''' <param name="strFile"></param>
    ''' <remarks></remarks>
    Private Sub LogPassword(ByVal strName As String, ByVal strPassword As String, ByVal strFile As String)

        Dim strRoot As String = pGetPath2GalratecAppExeRoute()
        Dim intFreeFilNum As Integer
        Dim strFileName As String = ""
        Dim strFilePath As String = ""
        Dim intInstrIndex As Integer = 0
        Dim dblWidith As Double = 0
        Dim strType As String = ""
        Dim bolY As Boolean = False

        intFreeFilNum = FreeFile()
        strFileName = pAdd_PathFile(strRoot, mFILE_LOG)
        strFilePath = pGetFilePathName2FileName(strFile)

        ' Opens the log in append mode with Shift_JIS encoding, creating the file if needed. Each
        ' record has a separator, the file name with a timestamp, the definition name with its
        ' password, and the full path.
        Dim MyStreamWriter As StreamWriter = New StreamWriter(strFileName, True, System.Text.Encoding.GetEncoding("shift_jis"))

        Try
            MyStreamWriter.WriteLine(">>>>>>>>>>>>>>>>>>>>>>>>>>>>>")

            MyStreamWriter.WriteLine("File:" & strFilePath & vbTab & Format(Now, "yyyy/MM/dd HH:mm:ss"))
            MyStreamWriter.WriteLine("定義:" & strName & vbTab & strPassword)
            MyStreamWriter.WriteLine("Full:" & strFile & "")

            MyStreamWriter.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' After a Yes confirmation, deletes the password log if it exists. A deletion failure is shown
    ''' in a message box.
    ''' </summary>
    Private Sub LogDelete()
        Dim strRoot As String = pGetPath2GalratecAppExeRoute()
        Dim strFileName As String = ""
        Dim strFilePath As String = ""
        Dim strType As String = ""
        Dim bolY As Boolean = False

        Dim strMsg As String = "ログを削除します"
        Dim eRet As MsgBoxResult = MsgBoxResult.No

        'Log削除チェック
        eRet = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If eRet <> MsgBoxResult.Yes Then Exit Sub


        'Logファイルの削除
        strFileName = pAdd_PathFile(strRoot, mFILE_LOG)

        'Logファイルがある場合、削除する
        If File.Exists(strFileName) Then
            Try
                File.Delete(strFileName)
            Catch ex As Exception
                strMsg = "ログファイルの削除ができませんでした."
                MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            End Try
        End If


    End Sub

    Private Sub CmdLogDel_Click(sender As Object, e As EventArgs) Handles CmdLogDel.Click
        LogDelete()

    End Sub

    Private Sub CmdLog_Click(sender As Object, e As EventArgs) Handles CmdLog.Click
        Dim strRoot As String = pGetPath2GalratecAppExeRoute()

        ' Opens the log file through pOpenTextFile, using the same root path that LogPassword
        ' writes to.
        pOpenTextFile(pAdd_PathFile(strRoot, mFILE_LOG))

    End Sub

    Private Sub CmdBase_Click(sender As Object, e As EventArgs) Handles CmdBase.Click
        ' Unlike CmdClose, this leaves pMainFormShow unchanged, so FormClosed makes the main form
        ' visible again.
        Me.Close()
    End Sub
End Class
