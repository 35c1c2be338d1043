''' <summary>
''' Shows every zip and password definition in an editable grid, saves the edited rows back, and
''' imports definitions from an export file. On first activation GridIni builds the columns and
''' GetSetting2Grid loads one row per name in the definition-list file; user edits mark a row "変更",
''' and CmdUpDate passes those rows through SaveSetting and reloads. The import panel takes an
''' export file path, lists its definitions in LstDefine, lets the user move names into LstImport,
''' then copies each into the local definitions and rewrites the list file through SaveZipDefineNm.
''' mbolGridEventsOn mutes the grid handlers while code fills the grid, mChangeData tracks unsaved
''' edits, and mReadData and mImportData block re-entry. The import-replace checkbox is kept in an
''' ini file, read on load and written on closing.
''' </summary>
Public Class frmList
    '#################################################################################
    '#　圧縮ファイル、パスワード生成
    '#################################################################################

    '-------------------------------------------------------------
    '変数定義
    '-------------------------------------------------------------
    Private mbolGridEventsOn As Boolean = False
    ''' <summary>
    ''' Held while CellDoubleClick toggles a cell, so a second double-click that arrives during its
    ''' DoEvents is dropped; the flag above mutes every grid handler while code fills or clears the
    ''' grid.
    ''' </summary>
    Private mbolGridClickEventsOn As Boolean = False

    ''' <summary>
    ''' Pixels left between the right edge of the form and the grid and Close button when Resize
    ''' lays them out.
    ''' </summary>
    Const mLEFT_MARGIN As Integer = 20

    ''' <summary>
    ''' Separator between key and value in the form's ini file, as in "ZipDefineReplace:True".
    ''' </summary>
    Const mKEY_KUGI As String = ":"
    ''' <summary>
    ''' Pixels kept below the grid when Resize stretches it to the form height.
    ''' </summary>
    Private mUNDER_MARGIN As Integer = 55
    Private mINTERVAL As Integer = 10
    ''' <summary>
    ''' Turns True on the first Activated; until then Resize does nothing, and it keeps the grid
    ''' from being rebuilt each time the form regains focus.
    ''' </summary>
    Private mActiveForm As Boolean = False
    ''' <summary>
    ''' Set by any user cell change and cleared after each grid load; Read and Close ask before
    ''' discarding edits only while it is True.
    ''' </summary>
    Private mChangeData As Boolean = False
    ''' <summary>
    ''' Re-entry guard shared by the define-read button and the four buttons that move names between
    ''' LstDefine and LstImport.
    ''' </summary>
    Private mReadData As Boolean = False
    ''' <summary>
    ''' Re-entry guard for CmdImportSetting, which shows several dialogs and calls back into the
    ''' Read handler.
    ''' </summary>
    Private mImportData As Boolean = False
    ''' <summary>
    ''' Re-entry guard for the output-folder button.
    ''' </summary>
    Private mbolEvents As Boolean = False


    ''' <summary>
    ''' Check columns hold these two marks rather than Booleans; ChkTrue2Maru and ChkMaru2True
    ''' convert, and any cell text other than ○ reads back as False.
    ''' </summary>
    Const mMSG_MARU As String = "○"
    Const mMSG_BATSU As String = "×"
    ''' <summary>
    ''' Written into the edit column by CellValueChanged; SaveSetting saves only rows whose edit
    ''' column holds exactly this text.
    ''' </summary>
    Const mMSG_変更 As String = "変更"
    ''' <summary>
    ''' Shown in the output-folder column when a definition writes into a folder (ChkPutFolder)
    ''' instead of a fixed path; SaveSetting turns it back into ChkPutFolder = True with an empty
    ''' path.
    ''' </summary>
    Const mMSG_FOLDER As String = "<ファイルフォルダ>"

    ''' <summary>
    ''' Cells are addressed by these numbers, so they must match the order in which GridIni adds the
    ''' columns; adding a column in the middle means renumbering every constant after it.
    ''' </summary>
    Const COL_編集 = 0
    Const COL_定義名 = 1
    Const COL_LISTNO = 2
    Const COL_GROUP = 3
    Const COL_PASSWORDSELECT = 4
    Const COL_PASSWORDTEXT = 5
    Const COL_PATHZIP = 6

    ''' <summary>
    ''' Columns 7 to 17, apart from the header text (13) and hint text (15), hold ○/× marks that
    ''' only double-click changes.
    ''' </summary>
    Const COL_CHKTEXTMAKE = 7
    Const COL_CHKTEXTADD = 8
    Const COL_CHK定義名 = 9
    Const COL_CHKZIPFILETIMEADD = 10
    Const COL_CHKEXTENDXLS = 11
    Const COL_CHKZIPPATHNO = 12
    Const COL_ZIPFILEHEADER = 13
    Const COL_CHKZIPFILEHEADERADD = 14
    Const COL_TXTPASSWORDHINT = 15
    Const COL_CHKPASSWORDHINT = 16
    Const COL_CHKSAVEFILELIST = 17
    Const COL_SAVESETTINGFILE = 18

    ''' <summary>
    ''' Activated fires whenever the form gains focus, so the flag limits building and filling to
    ''' the first time; Resize is then called by hand because every earlier resize returned early.
    ''' </summary>
    Private Sub frmList_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If mActiveForm = False Then
            mActiveForm = True
            GridIni()
            GetSetting2Grid()
            frmList_Resize(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Saves the form settings on every close path, including after the Close button's
    ''' confirmation.
    ''' </summary>
    Private Sub frmList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        GetSaveFormSetting(eGetSave.eSave)
    End Sub
    ''' <summary>
    ''' The import panel is laid over the grid at the same top and height, centred across the form,
    ''' and stays hidden until Import toggles it.
    ''' </summary>
    Private Sub frmList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        objStatusLabel.Text = ""
        objImport.Visible = False
        objImport.Top = objGrid.Top
        objImport.Left = (Me.Width - objImport.Width) / 2
        objImport.Height = objGrid.Height
        lblMessage.Visible = False

        GetSaveFormSetting(eGetSave.eGet)

        LstSelect.Visible = False
        '…まだ表示しない。
        LstSelect.Items.Add(pMSG_PASSWORD_当日S)
        ' The same five short names the grid shows in the rule column; LstSelect is only made
        ' visible while the current cell is in that column.
        LstSelect.Items.Add(pMSG_PASSWORD_年月S)
        LstSelect.Items.Add(pMSG_PASSWORD_乱数S)
        LstSelect.Items.Add(pMSG_PASSWORD_固定S)
        LstSelect.Items.Add(pMSG_PASSWORD_なしS)
    End Sub
    ''' <summary>
    ''' The grid stretches to leave mLEFT_MARGIN on the right and mUNDER_MARGIN below; buttons line
    ''' up from the right edge with 10-pixel gaps, Close first, then Update, then FolderSetting.
    ''' </summary>
    Private Sub frmList_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If mActiveForm = False Then Exit Sub
        objGrid.Width = Me.Width - mLEFT_MARGIN - objGrid.Left
        objGrid.Height = Me.Height - objGrid.Location.Y - mUNDER_MARGIN
        ' Dividing by 2.5 places the label above centre: a 500-pixel form and a 50-pixel label
        ' give a top of 180 rather than 225.
        lblMessage.Top = (Me.Height - lblMessage.Height) / 2.5
        lblMessage.Left = (Me.Width - lblMessage.Width) / 2

        objImport.Top = objGrid.Top
        objImport.Left = (Me.Width - objImport.Width) / 2

        CmdClose.Left = Me.Width - mLEFT_MARGIN - CmdClose.Width
        CmdUpDate.Left = CmdClose.Left - 10 - CmdUpDate.Width
        CmdFolderSetting.Left = CmdUpDate.Left - 10 - CmdFolderSetting.Width
    End Sub
    ''' <summary>
    ''' Reload hides the import panel and makes the grid editable first, so the form always returns
    ''' to normal edit mode after reading.
    ''' </summary>
    Private Sub CmdRead_Click(sender As Object, e As EventArgs) Handles CmdRead.Click

        objImport.Visible = False
        objGrid.ReadOnly = False

        Dim bolFlg As Boolean = True

        Dim strMSG As String = "内容変更されたようです。読み込みしますか?"
        Dim strAns As MsgBoxResult = MsgBoxResult.No
        ' The question is asked only when an edit was made since the last load; answering No keeps
        ' the edits and returns focus to the grid.
        If mChangeData = True Then
            strAns = MessageBox.Show(Me, strMSG, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If strAns = MsgBoxResult.No Then
                bolFlg = False
            End If
        End If

        If bolFlg = False Then
            objGrid.Focus()
        Else
            ' Columns are rebuilt before the rows are read back; DoEvents lets the emptied grid
            ' repaint before the file read begins.
            GridIni()
            Application.DoEvents()
            GetSetting2Grid()
        End If

    End Sub
    ''' <summary>
    ''' After confirmation, SaveSetting writes every changed row; the grid is reloaded only when it
    ''' returns ok, so on failure the red cell stays visible for correction.
    ''' </summary>
    Private Sub CmdUpDate_Click(sender As Object, e As EventArgs) Handles CmdUpDate.Click

        Dim strMSG As String = "更新しますか?"
        Dim strAns As MsgBoxResult = MsgBoxResult.No
        Dim eRc As eRetCode = eRetCode.failed
        strAns = MessageBox.Show(Me, strMSG, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If strAns = MsgBoxResult.Yes Then
            eRc = SaveSetting()
            If eRc = eRetCode.ok Then
                GridIni()
                GetSetting2Grid()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Closes at once when nothing changed; with unsaved edits, No keeps the form open. FormClosing
    ''' then stores the form settings.
    ''' </summary>
    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Dim bolFlg As Boolean = True
        Dim strMSG As String = "内容変更されたようです。終了しますか?"
        Dim strAns As MsgBoxResult = MsgBoxResult.No
        If mChangeData = True Then
            strAns = MessageBox.Show(Me, strMSG, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If strAns = MsgBoxResult.No Then
                bolFlg = False
            End If
        End If

        If bolFlg = False Then
            objGrid.Focus()
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Double-click toggles ○/× in check columns only; text columns are edited in place because the
    ''' grid uses EditOnEnter.
    ''' </summary>
    Private Sub objGrid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles objGrid.CellDoubleClick
        Dim bolFlg As Boolean = True
        Dim strVal As String = ""

        ' Ignored while code fills the grid, on the header row (index -1), and while the open
        ' import panel makes the grid read-only.
        If mbolGridEventsOn = True Then Return
        If mbolGridClickEventsOn = True Then Exit Sub

        If e.RowIndex = -1 Then Exit Sub
        If objGrid.ReadOnly = True Then Exit Sub

        Application.DoEvents()

        ' Set after DoEvents and held until the toggle finishes, so a nested double-click handled
        ' during the change is dropped.
        mbolGridClickEventsOn = True

        strVal = objGrid.Item(e.ColumnIndex, e.RowIndex).Value
        ' VB cases do not fall through: each empty case just leaves bolFlg True, and any column
        ' not listed sets it False.
        Select Case e.ColumnIndex

            Case COL_CHKTEXTMAKE
            Case COL_CHKTEXTADD
            Case COL_CHKZIPFILETIMEADD
            Case COL_CHKEXTENDXLS
            Case COL_CHKZIPPATHNO
            Case COL_CHKZIPFILEHEADERADD
            Case COL_CHKPASSWORDHINT
            Case COL_CHKSAVEFILELIST
            Case COL_CHK定義名
                '何もしない。
            Case Else
                bolFlg = False
        End Select

        If bolFlg Then
            ' Anything other than ○, empty included, becomes ○, and ○ becomes ×. Writing Value
            ' raises CellValueChanged, which marks the row as changed; the pink marks the changed
            ' cell.
            If strVal = mMSG_MARU Then
                objGrid.Item(e.ColumnIndex, e.RowIndex).Value = mMSG_BATSU
            Else
                objGrid.Item(e.ColumnIndex, e.RowIndex).Value = mMSG_MARU
            End If
            objGrid.Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = Color.Black
            objGrid.Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.LightPink
        End If
        mbolGridClickEventsOn = False
    End Sub
    ''' <summary>
    ''' Fires for user edits and also for values code writes with mbolGridEventsOn off, such as
    ''' double-click toggles and LstSelect picks; each one marks the row "変更" and flags unsaved
    ''' data.
    ''' </summary>
    Private Sub objGrid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles objGrid.CellValueChanged
        If mbolGridEventsOn = True Then Return

        objGrid.Item(COL_編集, e.RowIndex).Value = mMSG_変更
        objGrid.Item(COL_編集, e.RowIndex).Style.ForeColor = Color.Black
        objGrid.Item(COL_編集, e.RowIndex).Style.BackColor = Color.LightPink
        objGrid.Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = Color.Black
        objGrid.Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.LightPink
        mChangeData = True


    End Sub
    ''' <summary>
    ''' The status bar echoes the current cell's text, but values starting with "ROW_" are blanked;
    ''' errors such as a missing current cell are swallowed.
    ''' </summary>
    Private Sub objGrid_CurrentCellChanged(sender As Object, e As EventArgs) Handles objGrid.CurrentCellChanged
        If mbolGridEventsOn = True Then Return

        If objGrid.Rows.Count > 0 Then

            Try
                If InStr(objGrid.CurrentCell.Value, "ROW_") = 1 Then
                    objStatusLabel.Text = ""
                Else
                    objStatusLabel.Text = objGrid.CurrentCell.Value
                End If
            Catch ex As Exception

            End Try

            ' LstSelect stays visible only while the rule column is current: Exit Sub skips the
            ' final hide, and any other column or an exception hides it.
            Try
                Select Case objGrid.CurrentCell.ColumnIndex
                    Case COL_PASSWORDSELECT
                        LstSelect.Visible = True
                        Exit Sub
                End Select
            Catch ex As Exception
                LstSelect.Visible = False
            End Try
            LstSelect.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Opens the folder that pGetZipPathSetting returns, through pOpenExplorer, with a guard
    ''' against a second click while it runs.
    ''' </summary>
    Private Sub CmdFolderSetting_Click(sender As Object, e As EventArgs) Handles CmdFolderSetting.Click
        If mbolEvents = True Then Exit Sub
        mbolEvents = True

        pOpenExplorer(pGetZipPathSetting())

        mbolEvents = False


    End Sub
    ''' <summary>
    ''' Writes the picked short name into whichever cell is current; this depends on LstSelect being
    ''' shown only while that cell is in the rule column. The write raises CellValueChanged, so the
    ''' row is marked changed.
    ''' </summary>
    Private Sub LstSelect_DoubleClick(sender As Object, e As EventArgs) Handles LstSelect.DoubleClick
        If LstSelect.SelectedIndex = -1 Then Exit Sub

        objGrid.Item(objGrid.CurrentCell.ColumnIndex, objGrid.CurrentCell.RowIndex).Value = LstSelect.Text


    End Sub

    ''' <summary>
    ''' Closes the import panel and restores editing before exporting, so the form is back in normal
    ''' edit mode either way.
    ''' </summary>
    Private Sub CmdExport_Click(sender As Object, e As EventArgs) Handles CmdExport.Click
        objImport.Visible = False
        objGrid.ReadOnly = False
        '-------------------------------------------
        Dim ans As MsgBoxResult = MsgBoxResult.No
        Dim strMSG1 As String = ""
        Dim eRc As eRetCode = eRetCode.failed

        strMSG1 = "圧縮ファイル定義をExportします."
        strMSG1 = strMSG1 & vbCrLf & "Exportファイルを他のコンピュータで取り込みすることが可能です."
        strMSG1 = strMSG1 & vbCrLf & "デスクトップに、ExportZipPassword.txtを作成します."

        ans = MessageBox.Show(Me, strMSG1, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ans = MsgBoxResult.Yes Then
            ' The label is shown around the export, and DoEvents lets it paint before
            ' pExport2FileDefine blocks the UI thread.
            lblMessage.Visible = True
            Application.DoEvents()

            eRc = pExport2FileDefine()
            lblMessage.Visible = False
            Application.DoEvents()

        End If

    End Sub
    ''' <summary>
    ''' The grid is read-only while the panel is open, which also stops double-click toggles, since
    ''' that handler checks ReadOnly.
    ''' </summary>
    Private Sub CmdImport_Click(sender As Object, e As EventArgs) Handles CmdImport.Click
        objImport.Visible = Not objImport.Visible
        objGrid.ReadOnly = objImport.Visible
    End Sub
    ''' <summary>
    ''' Accepts exactly one dropped file: UBound 0 means one file, and three files give UBound 2 and
    ''' report 3. The file name must equal pFILE_EXPORT, ignoring case, before the path goes into
    ''' the textbox.
    ''' </summary>
    Private Sub TxtFileImport_DragDrop(sender As Object, e As DragEventArgs) Handles TxtFileImport.DragDrop
        Dim strMSG1 As String = ""
        Dim strPathTrg As String = ""
        Dim strFileTrg As String = ""

        Dim strFileArray() As String

        strFileArray = e.Data.GetData(DataFormats.FileDrop)
        If UBound(strFileArray) <> 0 Then
            strMSG1 = "複数ファイルは対象外です." & CStr(UBound(strFileArray) + 1)
            MsgBox(strMSG1, MsgBoxStyle.Critical, "確認")
        Else
            strPathTrg = strFileArray(0)
            strFileTrg = pGetFilePathName2FileName(strFileArray(0))

            If LCase(strFileTrg) <> LCase(pFILE_EXPORT) Then
                strMSG1 = "ファイル名は、ExportZipPassword.txt"
                strMSG1 = strMSG1 & vbCrLf & "以外は無効です."
                MsgBox(strMSG1, MsgBoxStyle.Critical, "確認")
            Else
                TxtFileImport.Text = strPathTrg
            End If
        End If

        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Copy is granted only for file drops; for anything else the effect stays None, so DragDrop is
    ''' not raised.
    ''' </summary>
    Private Sub TxtFileImport_DragEnter(sender As Object, e As DragEventArgs) Handles TxtFileImport.DragEnter
        'ドラッグされた時の処理
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ドロップされたものは、ファイルなら
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    ''' <summary>
    ''' Closing the panel makes the grid editable again.
    ''' </summary>
    Private Sub CmdCloseImport_Click(sender As Object, e As EventArgs) Handles CmdCloseImport.Click
        objImport.Visible = False
        objGrid.ReadOnly = objImport.Visible
    End Sub
    ''' <summary>
    ''' An empty result from the file dialog leaves the current path untouched.
    ''' </summary>
    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        Dim strRtn As String = ""
        strRtn = pOpenFileDialog(pFILE_EXPORT, "txt", "")
        If strRtn <> "" Then TxtFileImport.Text = strRtn
    End Sub
    ''' <summary>
    ''' Checks that a path was entered and that its file name is the export name, then has
    ''' pGetImportDefineList fill strArray with the definition names and appends each to LstDefine.
    ''' </summary>
    Private Sub CmdReadDefine_Click(sender As Object, e As EventArgs) Handles CmdReadDefine.Click
        If mReadData = True Then Exit Sub
        mReadData = True
        Dim strMSG1 As String = "Importファイルが未指定です"
        Dim eRc As eRetCode = eRetCode.failed
        Dim strArray() As String = Nothing
        Dim intSys As Integer = 0

        If pIn2String(TxtFileImport.Text, False, "", False) = "" Then
            MsgBox(strMSG1, MsgBoxStyle.Critical, "確認")
            TxtFileImport.Focus()
        ElseIf LCase(pGetFilePathName2FileName(TxtFileImport.Text)) <> LCase(pFILE_EXPORT) Then
            strMSG1 = "指定ファイルは、ExportZipPassword.txtではないようです."
            MsgBox(strMSG1, MsgBoxStyle.Critical, "確認")
            TxtFileImport.Focus()
        Else
            eRc = pGetImportDefineList(TxtFileImport.Text, strArray)
            ' The names are listed only when the read did not fail.
            If eRc <> eRetCode.failed Then
                For intSys = 0 To UBound(strArray)
                    pAddListBoxItem(strArray(intSys), LstDefine, True, False, False, False, False, False, True)
                Next intSys
            End If
        End If

        mReadData = False
    End Sub
    ''' <summary>
    ''' Moves the selected names from LstDefine to LstImport; copying happens first, because
    ''' removing first would shrink SelectedItems while the loop still reads it.
    ''' </summary>
    Private Sub CmdAdd1_Click(sender As Object, e As EventArgs) Handles CmdAdd1.Click
        If mReadData = True Then Exit Sub
        mReadData = True

        Dim i As Integer = 0
        Dim strMSG As String = ""

        If LstDefine.Items.Count = 0 Then
            strMSG = "対象データがありません."
            MsgBox(strMSG, MsgBoxStyle.Critical, "確認")
        ElseIf LstDefine.SelectedItems.Count = 0 Then
            strMSG = "データ選択されていません."
            MsgBox(strMSG, MsgBoxStyle.Critical, "確認")
        Else
            For i = 0 To LstDefine.SelectedItems.Count - 1
                pAddListBoxItem(LstDefine.SelectedItems(i), LstImport, True, False, False, False, False, False, True)
            Next i

            ' Removes from a copy of the selection: Mono's ListBox clears the selection on Remove.
            For Each objItem In LstDefine.SelectedItems.Cast(Of Object).ToList()
                LstDefine.Items.Remove(objItem)
            Next
        End If

        mReadData = False
    End Sub
    ''' <summary>
    ''' Copies every name across, then clears LstDefine in one step.
    ''' </summary>
    Private Sub CmdAddAll_Click(sender As Object, e As EventArgs) Handles CmdAddAll.Click
        If mReadData = True Then Exit Sub
        mReadData = True

        Dim i As Integer = 0
        Dim strMSG As String = ""

        If LstDefine.Items.Count = 0 Then
            strMSG = "対象データがありません."
            MsgBox(strMSG, MsgBoxStyle.Critical, "確認")
        Else
            For i = 0 To LstDefine.Items.Count - 1
                pAddListBoxItem(LstDefine.Items(i), LstImport, True, False, False, False, False, False, True)
            Next i

            LstDefine.Items.Clear()
        End If

        mReadData = False
    End Sub
    ''' <summary>
    ''' Mirror of CmdAdd1_Click: moves the selected names from LstImport back to LstDefine.
    ''' </summary>
    Private Sub CmdDel1_Click(sender As Object, e As EventArgs) Handles CmdDel1.Click
        If mReadData = True Then Exit Sub
        mReadData = True

        Dim i As Integer = 0
        Dim strMSG As String = ""

        If LstImport.Items.Count = 0 Then
            strMSG = "対象データがありません."
            MsgBox(strMSG, MsgBoxStyle.Critical, "確認")
        ElseIf LstImport.SelectedItems.Count = 0 Then
            strMSG = "データ選択されていません."
            MsgBox(strMSG, MsgBoxStyle.Critical, "確認")
        Else
            For i = 0 To LstImport.SelectedItems.Count - 1
                pAddListBoxItem(LstImport.SelectedItems(i), LstDefine, True, False, False, False, False, False, True)
            Next i

            For Each objItem In LstImport.SelectedItems.Cast(Of Object).ToList()
                LstImport.Items.Remove(objItem)
            Next
        End If

        mReadData = False
    End Sub
    ''' <summary>
    ''' Mirror of CmdAddAll_Click: returns every name in LstImport to LstDefine.
    ''' </summary>
    Private Sub CmdDelAll_Click(sender As Object, e As EventArgs) Handles CmdDelAll.Click
        If mReadData = True Then Exit Sub
        mReadData = True

        Dim i As Integer = 0
        Dim strMSG As String = ""

        If LstImport.Items.Count = 0 Then
            strMSG = "対象データがありません."
            MsgBox(strMSG, MsgBoxStyle.Critical, "確認")
        Else
            For i = 0 To LstImport.Items.Count - 1
                pAddListBoxItem(LstImport.Items(i), LstDefine, True, False, False, False, False, False, True)
            Next i

            LstImport.Items.Clear()
        End If

        mReadData = False
    End Sub
    Private Sub LstDefine_DoubleClick(sender As Object, e As EventArgs) Handles LstDefine.DoubleClick
        ' Double-click reuses the button handler, with its guard and messages.
        CmdAdd1_Click(sender, e)
    End Sub
    Private Sub LstImport_DoubleClick(sender As Object, e As EventArgs) Handles LstImport.DoubleClick
        CmdDel1_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Checks the chosen names for collisions with current definitions, asks for confirmation, then
    ''' copies each definition from the export file into the local settings. It counts failures,
    ''' rewrites the name list and reloads the grid.
    ''' </summary>
    Private Sub CmdImportSetting_Click(sender As Object, e As EventArgs) Handles CmdImportSetting.Click
        If mImportData = True Then Exit Sub
        mImportData = True

        Dim eRc As eRetCode = eRetCode.failed
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim err As Integer = 0
        Dim bolFLg As Boolean = False
        Dim bolBlank As Boolean = False
        Dim strMSG1 As String = ""
        Dim strMSG2 As String = ""
        Dim strMSG As String = ""
        Dim infSetting As pinfZipSetting = Nothing
        Dim ans As MsgBoxResult = MsgBoxResult.No
        Dim strMSG_set As String = lblMessage.Text

        If LstImport.Items.Count = 0 Then
            strMSG = "Import対象が設定されていません."
            MessageBox.Show(Me, strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            bolBlank = True
        Else
            If LstCurrZipDefine.Items.Count <> 0 Then
                LstImport.SelectionMode = SelectionMode.MultiExtended
                For i = 0 To LstCurrZipDefine.Items.Count - 1
                    ' Both sides are lowercased and narrowed with StrConv(vbNarrow), so a
                    ' full-width "ＡＢＣ" and "abc" count as the same name. Exit For leaves only the
                    ' inner loop, but once bolFLg is True it stays True.
                    strMSG1 = LCase(LstCurrZipDefine.Items(i).ToString)
                    strMSG1 = StrConv(strMSG1, vbNarrow)
                    For j = 0 To LstImport.Items.Count - 1
                        strMSG2 = LCase(LstImport.Items(j).ToString)
                        strMSG2 = StrConv(strMSG2, vbNarrow)
                        If strMSG1 = strMSG2 Then
                            bolFLg = True
                            Exit For
                        End If
                    Next j
                Next i
            End If
        End If

        ' A collision needs the replace checkbox and a Yes; without the checkbox the import is
        ' refused outright.
        If bolFLg = True Then
            If ChkImportReplace.Checked = True Then
                strMSG = "Importリストに、既に存在しているものがあります."
                strMSG = strMSG & vbCrLf & "既存定義に上書き処理しますが良いですか、"
                ans = MessageBox.Show(Me, strMSG, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If ans = MsgBoxResult.No Then
                    bolBlank = True
                End If
            Else
                strMSG = "Importリストに、既に存在しているものがあります."
                strMSG = strMSG & vbCrLf & "既存定義に上書きするときは、"
                strMSG = strMSG & vbCrLf & "[既存定義に上書きする]にチェックをして下さい."
                MsgBox(strMSG, MsgBoxStyle.Critical, "確認")
                bolBlank = True
            End If
        End If

        ' bolBlank first means "abort the import"; inside the loop it is reset for each name and
        ' marks a failure of that name.
        If bolBlank = False Then
            strMSG = "Importを行います."
            ans = MessageBox.Show(Me, strMSG, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If ans = MsgBoxResult.Yes Then
                For i = 0 To LstImport.Items.Count - 1
                    bolBlank = False
                    ' The first call reads this definition from the export file (True plus the
                    ' file path); the second writes the same infSetting as a local definition. A
                    ' failure at either step counts as one error, and the name joins the current
                    ' list only when both succeed.
                    eRc = pGetSaveZipName2SettingInfo(LstImport.Items(i), eGetSave.eGet, infSetting, True, TxtFileImport.Text, False)
                    If eRc = eRetCode.failed Then
                        bolBlank = True
                    Else
                        eRc = pGetSaveZipName2SettingInfo(LstImport.Items(i), eGetSave.eSave, infSetting, False, "", False)
                    End If
                    If eRc = eRetCode.failed Then
                        bolBlank = True
                    End If
                    If bolBlank = False Then
                        pAddListBoxItem(LstImport.Items(i), LstCurrZipDefine, True, False, False, False, False, False, True)
                    Else
                        err = err + 1
                    End If
                Next i

                ' The list file is rewritten from LstCurrZipDefine after the loop, so imported
                ' names appear in the file that GetSetting2Grid reads.
                SaveZipDefineNm()
            Else
                ' The guard is cleared here because Exit Sub skips the reset at the end.
                mImportData = False
                Exit Sub
            End If

            '完了
            pImportSetting = True
            strMSG = "Importが完了しました."
            If err > 0 Then
                strMSG = strMSG & vbCrLf & " " & err.ToString & " のエラーがありました."
            End If
            strMSG = strMSG & vbCrLf & "再読み込みします."

            MsgBox(strMSG, MsgBoxStyle.Information, "確認")
            ' Cleared before the reload so CmdRead_Click does not ask about discarding edits; the
            ' reload also hides the import panel.
            mChangeData = False

            CmdRead_Click(sender, e)
        End If
        mImportData = False

    End Sub
    ''' <summary>
    ''' Reads the definition-list file and adds one grid row per non-blank line, skipping the
    ''' pMSG_NEW and pMSG_NO marker lines. Each name also goes into LstCurrZipDefine and its
    ''' settings are loaded through pGetSaveZipName2SettingInfo. mbolGridEventsOn stays True
    ''' throughout, so the fill does not mark rows changed. When the file is missing, the grid and
    ''' list stay empty.
    ''' </summary>
    Private Sub GetSetting2Grid()
        Dim eRc As eRetCode = eRetCode.failed
        Dim strText As String = ""
        Dim strText1 As String = ""
        Dim intRownum As Integer = 0
        Dim infSetting As pinfZipSetting = Nothing

        ' Used only to measure hint text for the hint column width; disposed at the end.
        Dim g As Graphics = Me.CreateGraphics

        mbolGridEventsOn = True

        strText = pGetFileName2DefineList()

        ' Cleared even when the file is missing, so the list always matches what the file holds.
        LstCurrZipDefine.Items.Clear()
        If System.IO.File.Exists(strText) = False Then
        Else

            pShowMessageLabel(Me, lblMessage, True, "読み込み中です...", 3)
            ' Redraw is suspended while rows are added and turned back on in Finally, so a read
            ' error cannot leave the grid frozen.
            pControlRedrawOff(objGrid)
            Application.DoEvents()

            Dim objFS As New System.IO.StreamReader(strText)
            Try
                Do
                    ' 1行ずつ読み込む
                    strText1 = objFS.ReadLine()
                    ' ReadLine returns Nothing at the end of the file, and VB treats Nothing as
                    ' equal to "", so the last pass skips the row block. Continue Do jumps to the
                    ' Loop Until test, which then stops.
                    If strText1 = pMSG_NEW Then
                        Continue Do
                    End If
                    If strText1 = pMSG_NO Then
                        Continue Do
                    End If

                    If strText1 <> "" Then
                        pAddListBoxItem(strText1, LstCurrZipDefine, True, False, False, False, False, False, True)
                        ' Rows.Add puts "ROW_" plus the name into the first column, which the next
                        ' step overwrites with an empty edit mark.
                        objGrid.Rows.Add("ROW_" & strText1)
                        intRownum = objGrid.RowCount - 1

                        '---
                        objGrid.Item(COL_編集, intRownum).Value = ""    '保存時、追加 or 変更が入る

                        objGrid.Item(COL_定義名, intRownum).Value = strText1
                        eRc = pGetSaveZipName2SettingInfo(strText1, eGetSave.eGet, infSetting, False, "", False)

                        objGrid.Item(COL_LISTNO, intRownum).Value = infSetting.txtListNo
                        objGrid.Item(COL_GROUP, intRownum).Value = infSetting.txtGroup

                        objGrid.Item(COL_PASSWORDTEXT, intRownum).Value = infSetting.TxtPassword
                        ' The stored rule is shown as its short name to match the LstSelect items;
                        ' SaveSetting converts it back with pPasswordShortName2select.
                        objGrid.Item(COL_PASSWORDSELECT, intRownum).Value = pPasswordSelect2ShortName(pIn2String(infSetting.strPasswordSelect, False, "", False))

                        objGrid.Item(COL_CHKTEXTMAKE, intRownum).Value = ChkTrue2Maru(infSetting.ChkPasswordFileText)
                        objGrid.Item(COL_CHKTEXTADD, intRownum).Value = ChkTrue2Maru(infSetting.ChkAddComment)

                        ' Folder mode shows the placeholder in place of a path; SaveSetting
                        ' reverses this.
                        If infSetting.ChkPutFolder = True Then
                            objGrid.Item(COL_PATHZIP, intRownum).Value = mMSG_FOLDER
                        Else
                            objGrid.Item(COL_PATHZIP, intRownum).Value = infSetting.TxtPath
                        End If

                        objGrid.Item(COL_CHKZIPFILETIMEADD, intRownum).Value = ChkTrue2Maru(infSetting.ChkFileTime)
                        objGrid.Item(COL_CHK定義名, intRownum).Value = ChkTrue2Maru(infSetting.ChkFileNameZipName)
                        objGrid.Item(COL_CHKEXTENDXLS, intRownum).Value = ChkTrue2Maru(infSetting.ChkExtendXLS)

                        objGrid.Item(COL_CHKZIPPATHNO, intRownum).Value = ChkTrue2Maru(infSetting.ChkNoArcPath)

                        objGrid.Item(COL_ZIPFILEHEADER, intRownum).Value = infSetting.TxtHeader
                        objGrid.Item(COL_CHKZIPFILEHEADERADD, intRownum).Value = ChkTrue2Maru(infSetting.ChkAddFileHeader)
                        objGrid.Item(COL_TXTPASSWORDHINT, intRownum).Value = infSetting.txtPasswordHint
                        objGrid.Item(COL_CHKPASSWORDHINT, intRownum).Value = ChkTrue2Maru(infSetting.ChkPasswordHint)
                        objGrid.Item(COL_CHKSAVEFILELIST, intRownum).Value = ChkTrue2Maru(infSetting.ChkSaveFileList)

                        objGrid.Item(COL_SAVESETTINGFILE, intRownum).Value = infSetting.strFileSetting

                        ' Key and read-only columns are tinted LightCyan and the edit mark
                        ' GhostWhite; changed cells later turn LightPink.
                        objGrid.Item(COL_編集, intRownum).Style.ForeColor = Color.Black
                        objGrid.Item(COL_編集, intRownum).Style.BackColor = Color.GhostWhite

                        objGrid.Item(COL_定義名, intRownum).Style.ForeColor = Color.Black
                        objGrid.Item(COL_定義名, intRownum).Style.BackColor = Color.LightCyan

                        objGrid.Item(COL_PATHZIP, intRownum).Style.ForeColor = Color.Black
                        objGrid.Item(COL_PATHZIP, intRownum).Style.BackColor = Color.LightCyan

                        objGrid.Item(COL_SAVESETTINGFILE, intRownum).Style.ForeColor = Color.Black
                        objGrid.Item(COL_SAVESETTINGFILE, intRownum).Style.BackColor = Color.LightCyan

                        ' Each non-blank hint resets the column width to its own measured width,
                        ' so the final width comes from the last row with a hint, not the widest.
                        If infSetting.txtPasswordHint <> "" Then
                            objGrid.Columns(COL_TXTPASSWORDHINT).Width = (g.MeasureString(infSetting.txtPasswordHint, Me.Font).Width)
                        End If

                    End If
                    ' ファイルの末尾に来たら終了
                Loop Until strText1 Is Nothing
            Catch ex As Exception
                ' A read error stops the remaining lines, and the rows loaded before it stay in
                ' the grid.
                MsgBox("Read Error" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "確認")
            Finally
                objFS.Close()
                pControlRedrawOn(objGrid)
            End Try

            lblMessage.Visible = False
            objGrid.Visible = True
            Application.DoEvents()
        End If

        pShowMessageLabel(Me, lblMessage, False, "読み込み中です...", 3)

        ' Any change flags set during the fill are cleared, and the grid handlers are enabled
        ' again.
        mChangeData = False
        mbolGridEventsOn = False
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Walks the rows, and for each row marked "変更" it loads the stored setting and overlays the
    ''' grid values. It then validates, saves and marks the row "保存済". It stops at the first
    ''' failure; rows saved before it stay saved. It returns ok when no row was changed.
    ''' </summary>
    Private Function SaveSetting() As eRetCode
        Dim eRc As eRetCode = eRetCode.ok
        Dim i As Integer = 0
        Dim strMSG1 As String = ""
        Dim strMSG2 As String = ""
        Dim strMSG As String = ""
        Dim infSetting As pinfZipSetting = Nothing
        Dim bolFlg As Boolean = False
        Dim intErrCol As Integer = 0

        For i = 0 To objGrid.RowCount - 1
            strMSG1 = pIn2String(objGrid.Item(COL_編集, i).Value, False, "", False)
            If strMSG1 = mMSG_変更 Then
                bolFlg = False

                strMSG2 = pIn2String(objGrid.Item(COL_定義名, i).Value, False, "", False)  '定義名（キー）
                ' The last run time has no column: the stored one is kept.
                pGetSaveZipName2SettingInfo(strMSG2, eGetSave.eGet, infSetting, False, "", False)
                infSetting.txtListNo = pIn2String(objGrid.Item(COL_LISTNO, i).Value, False, "", False)
                infSetting.txtGroup = pIn2String(objGrid.Item(COL_GROUP, i).Value, False, "", False)
                infSetting.TxtPassword = pIn2String(objGrid.Item(COL_PASSWORDTEXT, i).Value, False, "", False)    '手入力の場合
                infSetting.strPasswordSelect = pPasswordShortName2select(pIn2String(objGrid.Item(COL_PASSWORDSELECT, i).Value, False, "", False))
                infSetting.ChkPasswordFileText = ChkMaru2True(objGrid.Item(COL_CHKTEXTMAKE, i).Value)
                infSetting.ChkAddComment = ChkMaru2True(objGrid.Item(COL_CHKTEXTADD, i).Value)

                strMSG1 = pIn2String(objGrid.Item(COL_PATHZIP, i).Value, False, "", False)
                If strMSG1 = mMSG_FOLDER Then
                    infSetting.ChkPutFolder = True
                    infSetting.TxtPath = ""
                Else
                    infSetting.ChkPutFolder = False
                    infSetting.TxtPath = strMSG1
                End If

                infSetting.ChkFileTime = ChkMaru2True(objGrid.Item(COL_CHKZIPFILETIMEADD, i).Value)
                infSetting.ChkFileNameZipName = ChkMaru2True(objGrid.Item(COL_CHK定義名, i).Value)
                infSetting.ChkExtendXLS = ChkMaru2True(objGrid.Item(COL_CHKEXTENDXLS, i).Value)

                infSetting.ChkNoArcPath = ChkMaru2True(objGrid.Item(COL_CHKZIPPATHNO, i).Value)

                infSetting.TxtHeader = pIn2String(objGrid.Item(COL_ZIPFILEHEADER, i).Value, False, "", False)
                infSetting.ChkAddFileHeader = ChkMaru2True(objGrid.Item(COL_CHKZIPFILEHEADERADD, i).Value)
                infSetting.txtPasswordHint = pIn2String(objGrid.Item(COL_TXTPASSWORDHINT, i).Value, False, "", False)

                infSetting.ChkPasswordHint = ChkMaru2True(objGrid.Item(COL_CHKPASSWORDHINT, i).Value)
                infSetting.ChkSaveFileList = ChkMaru2True(objGrid.Item(COL_CHKSAVEFILELIST, i).Value)

                ' Checks run in order: the rule must map to a known value, the fixed rule needs a
                ' password, the password may not contain @, and the hint may not contain
                ' characters pisNGAscii rejects. The first failing check picks the column to
                ' paint, so rule 固定 with an empty password paints the password cell.
                If infSetting.strPasswordSelect = "" Then
                    intErrCol = COL_PASSWORDSELECT
                    strMSG = "パスワード作成ルールが未設定または正しくありません."
                    bolFlg = False
                ElseIf infSetting.strPasswordSelect = pMSG_PASSWORD_固定 And infSetting.TxtPassword = "" Then
                    intErrCol = COL_PASSWORDTEXT
                    strMSG = "固定パスワードが未設定です."
                    bolFlg = False
                ElseIf InStr(infSetting.TxtPassword, "@") > 0 Then
                    intErrCol = COL_PASSWORDTEXT
                    strMSG = "パスワードには、@を使用することはできません."
                    bolFlg = False
                ElseIf pisNGAscii(infSetting.txtPasswordHint) Then
                    intErrCol = COL_TXTPASSWORDHINT
                    strMSG = "パスワードヒントに禁止文字が含まれています \/:*?""<>|"
                    bolFlg = False
                Else
                    bolFlg = True
                End If

                ' The failing cell turns white on red and the loop stops; later changed rows stay
                ' unsaved and still marked.
                If bolFlg = False Then
                    objGrid.Item(intErrCol, i).Style.ForeColor = Color.White
                    objGrid.Item(intErrCol, i).Style.BackColor = Color.Red
                    MsgBox(strMSG, MsgBoxStyle.Critical, "確認")
                    eRc = eRetCode.failed
                    Exit For
                End If
                eRc = pGetSaveZipName2SettingInfo(strMSG2, eGetSave.eSave, infSetting, False, "", False)
                ' A failed save paints the row's edit mark red and stops without a message.
                If eRc = eRetCode.failed Then
                    objGrid.Item(COL_編集, i).Style.ForeColor = Color.White
                    objGrid.Item(COL_編集, i).Style.BackColor = Color.Red

                    Exit For
                End If
                ' The event flag is raised around the write so CellValueChanged does not mark the
                ' just-saved row as changed again.
                mbolGridEventsOn = True
                objGrid.Item(COL_編集, i).Value = "保存済"
                mbolGridEventsOn = False

            End If

        Next i

        Return eRc

    End Function

    ''' <summary>
    ''' True gives ○ and False gives ×, the two marks the double-click toggle cycles between.
    ''' </summary>
    Private Function ChkTrue2Maru(ByVal bolIn As Boolean) As String
        If bolIn = True Then
            Return mMSG_MARU
        Else
            Return mMSG_BATSU
        End If
    End Function
    ''' <summary>
    ''' Only an exact ○ gives True; ×, empty or Nothing cells give False. Callers pass cell values,
    ''' which VB converts to String implicitly.
    ''' </summary>
    Private Function ChkMaru2True(ByVal strMaru As String) As Boolean
        If strMaru = mMSG_MARU Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clears all rows and columns and rebuilds the 19 columns in the order of the COL_ constants,
    ''' then sets which are editable, sortable, how wide and how aligned. It also places LstSelect
    ''' over the rule column. mbolGridEventsOn is held during the rebuild and also blocks re-entry.
    ''' </summary>
    Private Sub GridIni()
        Dim strHeader As String = ""

        Dim g As Graphics = Me.CreateGraphics
        Dim aColumn As DataGridViewColumn

        Dim objTbl11 As DataTable = New DataTable("WeekTable")   ' 入力画面
        Dim objCMB As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn()
        '----------------------------------------------------------------
        If mbolGridEventsOn = True Then Exit Sub
        mbolGridEventsOn = True

        lblMessage.Text = "初期化中です..."
        lblMessage.Visible = True
        Application.DoEvents()

        '--------------------------------------------------
        '   ComboBox設定　11.入力画面
        '--------------------------------------------------
        objTbl11.Columns.Add("Display", GetType(String))
        objTbl11.Columns.Add("Value", GetType(String))

        objTbl11.Rows.Add(pMSG_PASSWORD_当日S, pMSG_PASSWORD_当日S)
        objTbl11.Rows.Add(pMSG_PASSWORD_年月S, pMSG_PASSWORD_年月S)
        objTbl11.Rows.Add(pMSG_PASSWORD_乱数S, pMSG_PASSWORD_乱数S)
        objTbl11.Rows.Add(pMSG_PASSWORD_固定S, pMSG_PASSWORD_固定S)
        objTbl11.Rows.Add(pMSG_PASSWORD_なしS, pMSG_PASSWORD_なしS)

        objCMB.DataPropertyName = "COL_" & COL_PASSWORDSELECT
        objCMB.Name = "COL_" & COL_PASSWORDSELECT
        objCMB.HeaderText = "パスワード" & vbCrLf & "ルール"
        objCMB.DataSource = objTbl11
        objCMB.ValueMember = "Value"
        objCMB.DisplayMember = "Display"
        objCMB.DisplayStyleForCurrentCellOnly = True
        '-----------------------------------------------------
        objGrid.AllowUserToAddRows = False  'ユーザーが行を追加できないようにする。
        objGrid.Rows.Clear()
        objGrid.Columns.Clear()

        ' Text cells enter edit mode as soon as they are selected, without a second click.
        objGrid.EditMode = DataGridViewEditMode.EditOnEnter
        objGrid.RowTemplate.Height = 25
        objGrid.RowTemplate.MinimumHeight = 20


        objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        objGrid.ColumnHeadersHeight = 45
        objGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        objGrid.Columns.Add("COL_" & COL_編集.ToString, "変" & vbCrLf & "更")
        objGrid.Columns.Add("COL_" & COL_定義名.ToString, "定 義 名")
        objGrid.Columns.Add("COL_" & COL_LISTNO.ToString, "表示" & vbCrLf & "順")
        objGrid.Columns.Add("COL_" & COL_GROUP.ToString, "グループ")


        '項目やルール定義
        objGrid.Columns.Add("COL_" & COL_PASSWORDSELECT.ToString, "パスワード" & vbCrLf & "ルール")
        objGrid.Columns.Add("COL_" & COL_PASSWORDTEXT.ToString, "固定" & vbCrLf & "パスワード")

        objGrid.Columns.Add("COL_" & COL_PATHZIP.ToString, "出力フォルダ")

        objGrid.Columns.Add("COL_" & COL_CHKTEXTMAKE.ToString, "Pﾃｷｽﾄ" & vbCrLf & "作成")
        objGrid.Columns.Add("COL_" & COL_CHKTEXTADD.ToString, "Pﾃｷｽﾄ" & vbCrLf & "追加")


        objGrid.Columns.Add("COL_" & COL_CHK定義名.ToString, "定義" & vbCrLf & "名")

        objGrid.Columns.Add("COL_" & COL_CHKZIPFILETIMEADD.ToString, "時分" & vbCrLf & "追加")
        objGrid.Columns.Add("COL_" & COL_CHKEXTENDXLS.ToString, "拡張子" & vbCrLf & "xls")

        objGrid.Columns.Add("COL_" & COL_CHKZIPPATHNO.ToString, "ﾌｫﾙﾀﾞ" & vbCrLf & "なし")
        objGrid.Columns.Add("COL_" & COL_ZIPFILEHEADER.ToString, "先頭追加文字")
        objGrid.Columns.Add("COL_" & COL_CHKZIPFILEHEADERADD.ToString, "ﾍｯﾀﾞ文字" & vbCrLf & "追加")

        objGrid.Columns.Add("COL_" & COL_TXTPASSWORDHINT.ToString, "Pﾋﾝﾄ文字列")

        objGrid.Columns.Add("COL_" & COL_CHKPASSWORDHINT.ToString, "Pﾋﾝﾄ" & vbCrLf & "追加")
        objGrid.Columns.Add("COL_" & COL_CHKSAVEFILELIST.ToString, "ﾌｧｲﾙ一覧" & vbCrLf & "保存")

        objGrid.Columns.Add("COL_" & COL_SAVESETTINGFILE.ToString, "定義の存先")

        '--------------------
        For Each aColumn In objGrid.Columns
            ' Every column starts read-only and six text columns are reopened: list number, group,
            ' rule, fixed password, header and hint. Check columns change only through code,
            ' because ReadOnly blocks the user but not assignments to Value.
            objGrid.Columns(aColumn.Index).ReadOnly = True
            Select Case aColumn.Index
                Case COL_LISTNO
                    objGrid.Columns(aColumn.Index).ReadOnly = False
                Case COL_GROUP
                    objGrid.Columns(aColumn.Index).ReadOnly = False
                Case COL_PASSWORDSELECT
                    objGrid.Columns(aColumn.Index).ReadOnly = False
                Case COL_PASSWORDTEXT
                    objGrid.Columns(aColumn.Index).ReadOnly = False
                Case COL_ZIPFILEHEADER
                    objGrid.Columns(aColumn.Index).ReadOnly = False
                Case COL_TXTPASSWORDHINT
                    objGrid.Columns(aColumn.Index).ReadOnly = False

            End Select

            ' Only the name, list-number and group columns sort when their header is clicked.
            Select Case aColumn.Index
                'ソートする項目
                Case COL_定義名, COL_LISTNO, COL_GROUP

                    aColumn.SortMode = DataGridViewColumnSortMode.Automatic
                Case Else
                    aColumn.SortMode = DataGridViewColumnSortMode.NotSortable

            End Select

            ' The base width is the header text with two full-width characters added as padding;
            ' the wider text columns take 1.25 times this, so a measured 80 pixels becomes 100.
            strHeader = objGrid.Columns(aColumn.Index).HeaderCell.Value & "ああ"
            aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width)

            Select Case aColumn.Index
                Case COL_定義名
                    aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width) * 1.25
                    objGrid.Columns(aColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case COL_PASSWORDTEXT
                    aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width) * 1.25
                    objGrid.Columns(aColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case COL_PASSWORDSELECT
                    aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width) * 1.25
                    objGrid.Columns(aColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case COL_LISTNO
                    aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width)
                Case COL_GROUP
                    aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width) * 1.25
                Case COL_CHKSAVEFILELIST
                    aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width)
                    objGrid.Columns(aColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                Case COL_CHKTEXTMAKE, COL_CHKTEXTADD, COL_CHK定義名, COL_CHKZIPFILETIMEADD, COL_CHKEXTENDXLS
                    ' These five check columns measure a fixed four-character sample instead of
                    ' their headers, so they all share one width.
                    strHeader = "時事自自"
                    aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width)
                    objGrid.Columns(aColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                Case COL_CHKZIPPATHNO, COL_CHKZIPFILEHEADERADD, COL_CHKPASSWORDHINT
                    aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width)
                    objGrid.Columns(aColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                Case COL_PATHZIP, COL_ZIPFILEHEADER, COL_TXTPASSWORDHINT, COL_SAVESETTINGFILE
                    aColumn.Width = (g.MeasureString(strHeader, Me.Font).Width) * 1.25
                    objGrid.Columns(aColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case Else
                    objGrid.Columns(aColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            End Select
        Next

        ' Freezing the rule column also freezes every column to its left, so the first five
        ' columns stay in place during horizontal scrolling.
        objGrid.Columns.Item(COL_PASSWORDSELECT).Frozen = True
        lblMessage.Visible = False

        ' LstSelect sits just under the headers, its left edge where the rule column begins: the
        ' row-header width plus the widths of the four columns before it. Those columns are
        ' frozen, so this position stays valid during scrolling.
        LstSelect.Top = objGrid.Top + objGrid.ColumnHeadersHeight
        LstSelect.Left = objGrid.Left + objGrid.RowHeadersWidth + objGrid.Columns(COL_編集).Width + objGrid.Columns(COL_定義名).Width + objGrid.Columns(COL_LISTNO).Width + objGrid.Columns(COL_GROUP).Width
        Application.DoEvents()


        mbolGridEventsOn = False
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Reads or writes the form's ini file, named from the application route name plus the form
    ''' name, in the application's folder. The only key is ZipDefineReplace, which holds the
    ''' import-replace checkbox.
    ''' </summary>
    Private Sub GetSaveFormSetting(ByVal bolGet As eGetSave)
        Dim strRoute As String = pGetPath2GalratecAppExeRoute()

        '------------------------------------------
        Dim iFile As Integer
        Dim strWork As String
        Dim strLine As String

        Dim i As Integer = 0
        Dim intRows As Integer = 0

        Dim dblColsW_aft As Double = 0
        Dim strColsW_set As String = ""
        '------------------------------------------
        Dim strKey As String
        Dim strVal As String = ""

        Dim strData As String = ""
        Dim strData1 As String = ""
        Dim strDataSys As String = ""
        Dim bolData As Boolean = False

        '--------------------------------------------------
        '   設定ファイルあり？載せる。
        '--------------------------------------------------
        iFile = FreeFile()

        strWork = pAdd_PathFile(strRoute, pGetApp2RouteName() & Me.Name & ".ini")    'フォルダなしの場合、これになる。
        If bolGet = eGetSave.eGet Then

            '----------------------------------
            '   外部ファイル内容を読み込みます
            '----------------------------------
            If System.IO.File.Exists(strWork) = False Then
                Exit Sub
            End If

            Dim objFS As New System.IO.StreamReader(strWork)
            Try
                Do
                    ' 1行ずつ読み込む
                    strLine = objFS.ReadLine()
                    ' Blank lines and the final Nothing from ReadLine are skipped; lines without a
                    ' colon, such as the dashed ones, never reach the key match.
                    If strLine <> "" Then

                        '内容表示
                        i = InStr(strLine, mKEY_KUGI)
                        If i > 0 Then
                            ' The key keeps its colon. For "ZipDefineReplace:True", i is 17,
                            ' strKey is "ZipDefineReplace:" and strVal is "True". Lines without a
                            ' colon, such as the dashed header lines, are skipped.
                            strKey = Mid(strLine, 1, i)
                            strVal = Mid(strLine, i + 1)
                            ' Only "TRUE" in any case gives True, and anything else, such as
                            ' "yes", gives False; Boolean.ToString writes "True" or "False", so
                            ' saved values read back correctly.
                            If UCase(strVal) = "TRUE" Then
                                bolData = True
                            Else
                                bolData = False
                            End If

                            Select Case strKey
                                Case "ZipDefineReplace" & mKEY_KUGI
                                    ChkImportReplace.Checked = bolData

                            End Select

                        End If
                    End If
                    ' ファイルの末尾に来たら終了
                Loop Until strLine Is Nothing
                objFS.Close()
            Catch ex As Exception

            End Try

        Else    'eSave

            ' The old file is deleted before writing; if it still exists afterwards (the delete
            ' error is swallowed), nothing is written and the old file is kept.
            If System.IO.File.Exists(strWork) = True Then
                Try
                    System.IO.File.Delete(strWork)
                Catch ex As Exception

                End Try
                If System.IO.File.Exists(strWork) = True Then
                    Exit Sub
                End If
            End If

            Dim objFS As New System.IO.StreamWriter(strWork)
            Try
                objFS.WriteLine("------------------------------------------------------")
                ' This line contains a colon too, but its key "# File Make Date:" matches no case
                ' on reading, so it is ignored.
                objFS.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objFS.WriteLine("------------------------------------------------------")

                objFS.Write("ZipDefineReplace" & mKEY_KUGI & ChkImportReplace.Checked.ToString & vbCrLf)
            Catch ex As Exception

            Finally
                objFS.Close()
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Rewrites the definition-list file from LstCurrZipDefine, one name per line. The old file is
    ''' deleted first, and if it cannot be removed nothing is written.
    ''' </summary>
    Private Sub SaveZipDefineNm()
        Dim strPath As String = ""
        Dim strFile As String = ""
        Dim strWork As String = ""
        Dim strErr As String = ""


        '----------------------------------
        strPath = pGetFileName2DefineList()
        If System.IO.File.Exists(strPath) = True Then
            System.IO.File.Delete(strPath)
            If System.IO.File.Exists(strPath) = True Then
                Exit Sub
            End If
        End If

        Dim i As Integer
        Dim objFS As New System.IO.StreamWriter(strPath)
        Try
            ' Setting Sorted sorts the existing items in place, so the names are written in sorted
            ' order and the next GetSetting2Grid loads the rows in that order.
            LstCurrZipDefine.Sorted = True
            Application.DoEvents()

            For i = 0 To LstCurrZipDefine.Items.Count - 1
                objFS.WriteLine(LstCurrZipDefine.Items(i).ToString)
            Next i

        Catch ex As Exception

            strErr = "SaveZipFileNm Save Error"
            strErr = strErr & vbCrLf & " " & ex.Message

            ' A write error is reported, and Finally still closes the writer, so the file may hold
            ' only the names written before the error.
            MsgBox(strErr, MsgBoxStyle.Critical, "確認")
        Finally
            objFS.Close()
        End Try

    End Sub

End Class
