' Handles the form's buttons, drag-and-drop lists and context menus for Zip-definition management
' and batch compression. The batch path is that CmdZipAll_Click validates its input and calls
' FindFile, which fills LstFolderFile with one tab-separated name and path entry per matching
' file. ZipTransaction then walks those entries, and for each one it resets the form controls
' (definition name, file list, output path, check boxes) before calling StartZip. Because of this,
' the form controls act as the shared state between steps, so they must be set before each
' StartZip call. The handlers also toggle SendTo shortcuts, delete definitions, edit the registry
' and open helper forms.
Imports valroNex.basFile
Imports valroNex.basComm
Imports valroNex.basCommForm
Imports valroNex.basFileForm
Imports Microsoft.VisualBasic


Partial Public Class frmZipPassword
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"
#End Region

#Region "定数"

#End Region

    ''' <summary>
    ''' Creates the password-comment template next to the executable only when it is missing, so a
    ''' file the user has already edited is never overwritten here, and then opens it.
    ''' </summary>
    Private Sub OpenPasswordComment()
        Dim strPath As String = pGetPath2GalratecAppExeRoute()
        Dim strMsg As String = ""
        Dim strPasswordFile As String = ""
        strPasswordFile = pAdd_PathFile(strPath, pFILE_COMMENT)

        If System.IO.File.Exists(strPasswordFile) = False Then
            ' Shift-JIS encoding is used for the file; the same encoding should be kept wherever
            ' this file is written.
            Dim objStreamWrite As New System.IO.StreamWriter(strPasswordFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                objStreamWrite.WriteLine("valroNex")
                objStreamWrite.WriteLine("パスワードテキストにコメントを含めることができす。")
                objStreamWrite.WriteLine("例えば...(不要なところは削除して保存してください)")
                objStreamWrite.WriteLine("%%パスワード%%は、パスワードがセットされます.")
                objStreamWrite.WriteLine("")
                objStreamWrite.WriteLine("※　添付ファイルには、パスワードが付与されています.")
                objStreamWrite.WriteLine("※　パスワードは、別メールにてご案内いたします.")
                objStreamWrite.WriteLine("")
                objStreamWrite.WriteLine("先にお送りましたメールのパスワードは下記の通りです.")
                objStreamWrite.WriteLine("      @@パスワード@@")
                objStreamWrite.WriteLine("      (半角小文字)")
                objStreamWrite.WriteLine("メールが届いていない場合は、ご連絡ください.")
            Catch ex As Exception
                strMsg = "PasswordComment.txtを作成できませんでした."
                strMsg &= vbCrLf & " " & ex.Message
                MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
                ' Exit Sub skips the attempt to open the file, and the Finally block still closes
                ' the writer first.
                Exit Sub
            Finally
                objStreamWrite.Close()
            End Try
        End If

        Try
            ' Starting a document path opens it in whatever application the shell associates with
            ' that file type.
            Diagnostics.Process.Start(strPasswordFile)
        Catch ex As Exception
            strMsg = "PasswordComment.txtを開けませんでした."
            strMsg &= vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーがありました."
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
        End Try
    End Sub

    ''' <summary>
    ''' Toggles this definition's SendTo entry, using the button caption as the current state; for a
    ''' definition "Sales" the entry gets the header plus "Sales" and the argument "/P:Sales".
    ''' </summary>
    Private Sub CmdSendToArc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSendToArc.Click
        ' The form is validated before the entry is created or removed.
        If ChkForm("") = eRetCode.failed Then
            Exit Sub
        End If
        If CmdSendToArc.Text = mMSG_SETSENDTOARC Then
            pRetVal = pCreateApp2SendTo(mMSG_SENDTOHEADER & CmbZipNm.Text, "/P:" & CmbZipNm.Text)
            If pRetVal = eRetCode.ok Then
                CmdSendToArc.Text = mMSG_DELSENDTOARC
                ' The caption and color change only when the helper returns ok, so a failed call
                ' leaves the button showing its old state; the color copied from CmdClose marks
                ' the "registered" state.
                CmdSendToArc.BackColor = CmdClose.BackColor
            End If
        Else
            pRetVal = pDelApp2SendTo(mMSG_SENDTOHEADER & CmbZipNm.Text)
            If pRetVal = eRetCode.ok Then
                CmdSendToArc.Text = mMSG_SETSENDTOARC
                CmdSendToArc.BackColor = CmdSaveSetting.BackColor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected Zip definition after confirmation. FreeZip, the "new" placeholder and
    ''' an empty name are refused before any prompt is shown.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        Dim strMsg As String

        CmbZipNm.Focus()
        ' This text is the confirmation prompt; the guard branches below replace it with their own
        ' error text.
        strMsg = "圧縮ファイルの定義を削除します."
        If IsNull(CmbZipNm.Text, True) Then
            strMsg = "圧縮ファイルの定義名が未設定です"
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            Exit Sub
        End If

        If CmbZipNm.Text = pMSG_FREE Then
            strMsg = "FreeZipは削除できません."
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            Exit Sub
        End If

        If CmbZipNm.Text = pMSG_NEW Then
            strMsg = pMSG_NEW & "は削除できません."
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            Exit Sub
        End If

        pRetMsgBox = MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "確認")
        If pRetMsgBox = MsgBoxResult.Yes Then
            Dim strZipDefineNmPath As String

            ' The definition folder path and the SendTo name both come from CmbZipNm.Text, so they
            ' must be used before the text is cleared further down.
            strZipDefineNmPath = pGetZipName2Path(pIn2String(CmbZipNm.Text, False, "", False), True)

            ' mbolClear stays True for the whole deletion and is reset after the Try block, so it
            ' is also reset when deletion fails.
            mbolClear = True

            Try
                'Send Toにある場合は削除
                pRetVal = pChkApp2SendTo(mMSG_SENDTOHEADER & CmbZipNm.Text)
                If pRetVal = eRetCode.ok Then
                    pRetVal = pDelApp2SendTo(mMSG_SENDTOHEADER & CmbZipNm.Text)
                End If

                'Zip名定義パスの削除
                If System.IO.Directory.Exists(strZipDefineNmPath) = True Then
                    ' The definition folder is deleted recursively, including any files it holds.
                    System.IO.Directory.Delete(strZipDefineNmPath, True)
                End If

                CmbZipNm.Sorted = False
                ' Items.Remove with a string removes the first item equal to the current text.
                CmbZipNm.Items.Remove(CmbZipNm.Text)
                mPrevZipNm = ""

                CmbZipNm.Text = ""

                Call FormIni()

                ' The name list is saved again so that the deleted definition does not come back
                ' on the next load.
                Call GetSaveZipDefineNm(eGetSave.eSave, False)
            Catch ex As Exception
                strMsg = "圧縮ファイル定義の削除に失敗しました."
                strMsg &= vbCrLf & " " & ex.Message
                strMsg &= vbCrLf & "のエラーがありました."
                MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            End Try
            mbolClear = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the mask character so the password is shown; any exception from the assignment is
    ''' ignored so that focus still moves to the box.
    ''' </summary>
    Private Sub cmdPassView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPassView.Click
        Try
            TxtPassword.PasswordChar = ""
        Catch ex As Exception

        End Try
        TxtPassword.Focus()
    End Sub

    Private Sub CmdSaveSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSaveSetting.Click

        If ChkForm("") = eRetCode.failed Then
            Exit Sub
        End If

        ' Saves the settings through StartZip, and only after the same form validation that the
        ' SendTo toggle uses.
        Call StartZip(True, True, True, "")

    End Sub

    ''' <summary>
    ''' Works like the definition SendTo toggle but uses the fixed extension entry name, does not
    ''' validate the form and does not change the button color.
    ''' </summary>
    Private Sub CmdSendToExtend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSendToExtend.Click
        If CmdSendToExtend.Text = mMSG_SETSENDTOARCEXTEND Then

            pRetVal = pCreateApp2SendTo(mMSG_SENDTOHEADER & mMSG_SENDTOEXTEND_TEXT, "/P:" & mMSG_SENDTOEXTEND_TEXT)
            If pRetVal = eRetCode.ok Then
                CmdSendToExtend.Text = mMSG_DELSENDTOARCEXTEND
            End If
        Else
            pRetVal = pDelApp2SendTo(mMSG_SENDTOHEADER & mMSG_SENDTOEXTEND_TEXT)
            If pRetVal = eRetCode.ok Then
                CmdSendToExtend.Text = mMSG_SETSENDTOARCEXTEND
            End If
        End If
    End Sub

    ''' <summary>
    ''' Presets the form for the "定義情報" definition, with output to the desktop and the Zip-path
    ''' option cleared.
    ''' </summary>
    Private Sub CmdArcTeigi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdArcTeigi.Click
        CmbZipNm.Text = "定義情報"
        TxtPathPut.Text = pGetPath2DeskTop()
        ChkZipFilePathNon.Checked = False
    End Sub

    ''' <summary>
    ''' The button caption records whether the form is currently wide or narrow.
    ''' </summary>
    Private Sub CmdAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAll.Click
        If CmdAll.Text = mMSG_ALL_OPEN Then
            Me.Width = mWIDTH_MAX
            CmdAll.Text = mMSG_ALL_CLOSE
        Else
            Me.Width = mWIDTH_MIN
            CmdAll.Text = mMSG_ALL_OPEN
        End If
    End Sub

    ''' <summary>
    ''' Creates the InprocServer32 key under HKCU with a placeholder value, lists its parent's
    ''' subkeys to the console, and finally replaces the key's default value with a single space.
    ''' </summary>
    Private Sub cmdWin11Reg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdWin11Reg.Click
        Dim strMsg As String = ""
        Dim strPathInprocServer32 As String = "Software\Classes\CLSID\{86ca1aa0-34aa-4e8b-a509-50c905bae2a2}\InprocServer32"
        Dim objRegKey As Microsoft.Win32.RegistryKey = Nothing
        Dim subKeys As String() = Nothing
        Dim strBuf() As String = Nothing

        Dim strSubKey As String = ""
        Dim strKey As String = ""

        Try

            '次のレジストリ（HKCU）キーの下に文字列値（REG_SZ 型）を作成する
            '\Software\Classes\CLSID\{86ca1aa0-34aa-4e8b-a509-50c905bae2a2}\InprocServer32
            objRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strPathInprocServer32)
            objRegKey.SetValue("Dummy", "StringValue")
            objRegKey.Close()

            ' The parent key is opened read-only only to enumerate subkeys and read its default
            ' value.
            objRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPathInprocServer32.Replace("\InprocServer32", ""), False)

            'その下のサブキーを取得する
            subKeys = objRegKey.GetSubKeyNames
            For Each strSubKey In subKeys
                Console.WriteLine(strSubKey)
            Next

            strSubKey = pIn2String(objRegKey.GetValue(""), False, "", False)
            objRegKey.Close()

            objRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPathInprocServer32, True)
            ' Passing False means an absent default value does not raise an exception.
            objRegKey.DeleteValue("", False)

            objRegKey.SetValue("", " ")
            objRegKey.Close()

            ' Exit Sub keeps the successful path out of the error message below.
            Exit Sub

        Catch ex As Exception
            strMsg = "エラーがありました."
            strMsg &= " " & ex.Message
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only folders: each dropped path is checked for the Directory attribute, and files
    ''' are ignored. For example, dropping two files and one folder adds the folder and shows no
    ''' message.
    ''' </summary>
    Private Sub LstFolder_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstFolder.DragDrop
        Dim strFileArray() As String
        Dim objFileAttributes As System.IO.FileAttributes
        strFileArray = e.Data.GetData(DataFormats.FileDrop)
        ' This initial value is always overwritten inside the loop before it is tested.
        objFileAttributes = IO.File.GetAttributes("C:\")
        Dim strMsg As String
        Dim i As Integer
        Dim iCtrl As Integer

        strMsg = "ファイルは追加できません."

        iCtrl = 0
        Application.DoEvents()
        For i = 0 To strFileArray.Length - 1
            objFileAttributes = IO.File.GetAttributes(strFileArray(i))
            If (objFileAttributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory Then
                pAddListBoxItem(strFileArray(i), LstFolder, True, False, True, False, False, False, True)
                iCtrl = iCtrl + 1
            End If
        Next

        ' The warning appears only when none of the dropped items was a folder.
        If iCtrl = 0 Then
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The Copy effect is set only for file-system drops; for any other data the effect stays at
    ''' its default and the drop is refused.
    ''' </summary>
    Private Sub LstFolder_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstFolder.DragEnter
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Exit Sub
        End If
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' The reverse of the folder list: only non-directories are added, and the warning appears only
    ''' when every dropped item was a folder.
    ''' </summary>
    Private Sub LstFileAdd_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstFileAdd.DragDrop
        Dim strFileArray() As String
        Dim objFileAttributes As System.IO.FileAttributes
        strFileArray = e.Data.GetData(DataFormats.FileDrop)
        objFileAttributes = IO.File.GetAttributes("C:\")
        Dim strMsg As String
        Dim i As Integer
        Dim iCtrl As Integer

        strMsg = "フォルダは追加できません."

        iCtrl = 0
        Application.DoEvents()
        For i = 0 To strFileArray.Length - 1
            objFileAttributes = IO.File.GetAttributes(strFileArray(i))
            If Not ((objFileAttributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory) Then
                pAddListBoxItem(strFileArray(i), LstFileAdd, True, False, True, False, False, False, True)
                iCtrl = iCtrl + 1
            End If
        Next

        If iCtrl = 0 Then
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
        End If
        Application.DoEvents()
    End Sub

    Private Sub LstFileAdd_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstFileAdd.DragEnter
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Exit Sub
        End If
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' Removes the first item whose text equals the selection, but only when something is selected.
    ''' </summary>
    Private Sub objPopUpMenuFolderDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objPopUpMenuFolderDel.Click
        If LstFolder.Items.Count > 0 Then
            If LstFolder.SelectedIndex > -1 Then
                LstFolder.Items.Remove(LstFolder.SelectedItem.ToString)
                lblMessageStatus.Text = ""
            End If
        End If
    End Sub

    Private Sub objPopUpMenuFolderDelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objPopUpMenuFolderDelAll.Click
        Dim strMsg As String
        Dim bmr As Integer = MsgBoxResult.No

        strMsg = "フォルダリストをクリアします."
        bmr = MsgBox(strMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "確認")

        If bmr = MsgBoxResult.Yes Then
            LstFolder.Items.Clear()
        End If
    End Sub

    Private Sub objPopUpMenuFileDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objPopUpMenuFileDel.Click
        If LstFileAdd.Items.Count > 0 Then
            If LstFileAdd.SelectedIndex > -1 Then
                LstFileAdd.Items.Remove(LstFileAdd.SelectedItem.ToString)
                lblMessageStatus.Text = ""
            End If
        End If
    End Sub

    Private Sub objPopUpMenuFileDelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objPopUpMenuFileDelAll.Click
        Dim strMsg As String
        Dim bmr As Integer = MsgBoxResult.No

        strMsg = "追加ファイルリストをクリアします."
        bmr = MsgBox(strMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "確認")

        If bmr = MsgBoxResult.Yes Then
            LstFileAdd.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Marks the link visited and opens the help PDF through the shell's default handler.
    ''' </summary>
    Private Sub lblLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLink.LinkClicked
        lblLink.LinkVisited = True
        System.Diagnostics.Process.Start("http://docs.example/files/ZIPPASSWORD.pdf")
    End Sub

    ''' <summary>
    ''' Opens the output folder in Explorer; a blank or empty path does nothing.
    ''' </summary>
    Private Sub ChkPutPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkPutPath.Click
        If pIn2String(TxtPathPut.Text, False, "", False) = "" Then
            Exit Sub
        End If

        pOpenExplorer(pIn2String(TxtPathPut.Text, False, "", False))

    End Sub

    ''' <summary>
    ''' Starts the batch run. It requires an extension and at least one folder, asks for
    ''' confirmation, and disables the command buttons during the run so that it cannot be
    ''' re-entered.
    ''' </summary>
    Private Sub CmdZipAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdZipAll.Click
        Dim strMsg As String

        strMsg = "処理対象の拡張子が未設定です."
        If pIn2String(CmbFileExtend.Text, False, "", False) = "" Then
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            CmbFileExtend.Focus()
            Exit Sub
        End If

        If LstFolder.Items.Count = 0 Then
            strMsg = "処理対象のフォルダが未設定です."
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            LstFolder.Focus()
            Exit Sub
        End If

        strMsg = "一括処理を開始します."
        Dim bmr As MsgBoxResult = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If bmr <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        'ComBox追加-前回との拡張子が異なる場合のみ
        pAddComboBoxItem(CmbFileExtend.Text, CmbFileExtend, True, False, False)
        'イベント：コマンドボタン使用不可
        pEnabledCommandButton(Me, False, False, True)

        ' FindFile(True) scans every listed folder, not just the selected one.
        Call FindFile(True)

        If LstFolderFile.Items.Count = 0 Then
            strMsg = "指定した拡張子のファイルが存在しませんでした."
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
        Else
            Call ZipTransaction()

            ' After the batch, the name box is set to pMSG_NO so the last definition
            ' ZipTransaction used is not left selected.
            CmbZipNm.Text = pMSG_NO
        End If
        'イベント：コマンドボタン使用可
        pEnabledCommandButton(Me, True, False, True)
    End Sub

    Private Sub CmdClearAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdClearAll.Click
        Dim strMsg As String
        Dim iRes As MsgBoxResult

        strMsg = "対象フォルダ/追加ファイルをクリアします."
        iRes = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If iRes = MsgBoxResult.Yes Then
            LstFolder.Items.Clear()
            LstFileAdd.Items.Clear()
            LstFolderFile.Items.Clear()
        End If
    End Sub

    Private Sub CmdExploer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExploer.Click
        pOpenExplorer("C:\")
    End Sub

    ''' <summary>
    ''' Shows the list form modally and reloads the definition names only when that form set
    ''' pImportSetting; the flag is then reset so the next close does not reload again.
    ''' </summary>
    Private Sub CmdList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdList.Click
        Dim objfrmList As New frmList

        objfrmList.Top = Me.Top
        objfrmList.Left = Me.Left

        objfrmList.ShowDialog()
        objfrmList = Nothing

        If pImportSetting = True Then
            Call GetSaveZipDefineNm(eGetSave.eGet, False)
            pImportSetting = False
        End If
    End Sub

    Private Sub CmdWallpaper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdWallpaper.Click
        Dim objfrmWallpaper As New frmWallPaper
        ' Both helper forms are shown modelessly after pMainFormShow is set and this form's Owner
        ' is cleared.
        pMainFormShow = True
        Owner = Nothing
        objfrmWallpaper.Show()
    End Sub

    Private Sub CmdExcelUnPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExcelUnPassword.Click
        Dim objfrmExcel As New frmExcel
        pMainFormShow = True
        Owner = Nothing
        objfrmExcel.Show()
    End Sub

    ''' <summary>
    ''' Fills LstFolderFile with the files that match the extension box. When bolAllFile is False,
    ''' start and end are both the selected index, so only that folder is scanned. For example, with
    ''' three folders and bolAllFile True, i runs from 0 to 2.
    ''' </summary>
    Private Sub FindFile(ByVal bolAllFile As Boolean)
        Dim e_ret As eRetCode = eRetCode.failed
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim infChkFile() As pinfFile = Nothing
        Dim strChkFileItem As String = ""
        Dim strBuf As String = ""
        Dim dblSize As Double = 0
        Dim strExtend As String = CmbFileExtend.Text
        Dim lngStart As Integer = 0
        Dim lngEnd As Integer = LstFolder.Items.Count - 1

        LstFolderFile.Items.Clear()

        ShowlblMessage(True, "ファイル検索中です...")
        lblNum.Text = ""

        Application.DoEvents()

        If bolAllFile = False Then
            lngStart = LstFolder.SelectedIndex
            lngEnd = LstFolder.SelectedIndex
        End If

        For i = lngStart To lngEnd
            '指定フォルダのファイルの一覧を取得する

            strChkFileItem = LstFolder.Items(i)

            ' A folder whose listing fails is skipped, so the remaining folders are still scanned.
            pRetVal = pGetPath2FileListNet(strChkFileItem, infChkFile, dblSize, ChkFolderSub.Checked, strExtend, False, True, lblMessageFind, Date.MinValue, "")

            If pRetVal = eRetCode.failed Then
                Continue For
            End If

            lblMessage.Text = "ファイルリスト作成中です..."
            Application.DoEvents()

            For j = 0 To UBound(infChkFile)
                ' Each entry is "name<TAB>full path", for example "report.csv" & vbTab &
                ' "C:\data\report.csv"; ZipTransaction splits on the tab and expects exactly two
                ' parts.
                strBuf = infChkFile(j).Name & vbTab & infChkFile(j).FullName
                LstFolderFile.Items.Add(strBuf)
            Next

        Next

        '抽出ファイル数

        lblNum.Text = Format(LstFolderFile.Items.Count, "#,##0")

        lblMessageFind.Text = ""

        ShowlblMessage(False, "圧縮処理中です...")

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Compresses each entry in LstFolderFile into its own Zip file in a "一括" folder on the desktop
    ''' and writes a log of the run there. The folder is deleted and recreated at the start, so
    ''' results from the previous batch are removed.
    ''' </summary>
    Private Sub ZipTransaction()
        Dim e_ret As eRetCode = eRetCode.failed
        Dim strDirDeskTopIkkatsu As String = pAdd_PathFile(pGetPath2DeskTop(), "一括")
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim strPathFile As String = ""
        Dim strFileDrive As String = ""
        Dim strBuf() As String = Nothing
        Dim bolFind As Boolean = False
        Dim strZipNmItem As String = ""
        Dim strTargetFile As String = ""
        Dim strAddTargetFile() As String = Nothing
        Dim j_cnt_add As Integer = -1
        Dim strZipPathFile As String = ""
        Dim strMsg As String = ""
        Dim strLogFileNm As String = "☆Log一括処理.txt"
        Dim strLogBody As String = ""
        Dim strLogLine As String = ""
        Dim strHeader As String = ""

        ShowlblMessage(True, "一括圧縮中です...")

        Call pFolderDelete(strDirDeskTopIkkatsu)
        Application.DoEvents()
        System.Threading.Thread.Sleep(500)

        'フォルダ作成
        pCreatePath(strDirDeskTopIkkatsu)

        'ログの初期値
        strLogFileNm = pAdd_PathFile(strDirDeskTopIkkatsu, strLogFileNm)
        ' The log starts with the start time, the processed folders, the subfolder flag and any
        ' extra files, followed by a column header.
        strLogBody = "■一括処理開始:" & Format(Now, "yyyy/MM/dd HH:mm:ss")
        pAddTextCRLF(strLogBody, "-処理フォルダ")
        For i = 0 To LstFolder.Items.Count - 1
            pAddTextCRLF(strLogBody, "    " & LstFolder.Items(i).ToString)
        Next
        If ChkFolderSub.Checked = True Then
            pAddTextCRLF(strLogBody, "-サブフォルダも対象")
            pAddTextCRLF(strLogBody, "")
        End If

        If LstFileAdd.Items.Count > 0 Then
            pAddTextCRLF(strLogBody, "-追加ファイル")
            For i = 0 To LstFileAdd.Items.Count - 1
                pAddTextCRLF(strLogBody, "    " & LstFileAdd.Items(i).ToString)
            Next
        End If

        pAddTextCRLF(strLogBody, "")

        strLogLine = "No :" & pAddRightSpace("ファイル名", 39) & vbTab & pAddRightSpace("定義名", 20) & vbTab & "Zipファイル名" & vbCrLf & "---------------------------------------------------------------------------------------------------------------"
        pAddTextCRLF(strLogBody, strLogLine)

        '全リスト用定義名は１件
        ReDim strAddTargetFile(0)

        For i = 0 To LstFileAdd.Items.Count - 1
            j_cnt_add = j_cnt_add + 1
            ReDim Preserve strAddTargetFile(j_cnt_add)
            strAddTargetFile(j_cnt_add) = LstFileAdd.Items(i)
        Next

        For i = 0 To LstFolderFile.Items.Count - 1
            bolFind = False
            strBuf = Split(LstFolderFile.Items(i), vbTab)

            ' Only entries that split into exactly two parts (name and full path) are compressed;
            ' any other entry is silently skipped.
            If UBound(strBuf) = 1 Then
                'Zip名は、LIsitBoxとは別物に切り替える
                CmbZipNm.Text = pMSG_NO
                ' The file name is lowercased and converted to narrow width so that matching
                ' ignores case and full-width forms.
                strPathFile = LCase(strBuf(0))
                strPathFile = StrConv(strPathFile, VbStrConv.Narrow)
                strFileDrive = strBuf(1)

                ' Definitions are scanned from last to first, and the first one whose normalized
                ' name appears inside the file name wins. For example, "Sales_Q1.xlsx" becomes
                ' "sales_q1.xlsx", which contains "sales", so the definition "Sales" is chosen.
                For j = CmbZipNm.Items.Count - 1 To 0 Step -1
                    'ItemAddにより大文字表記になるため、刷新
                    strZipNmItem = LCase(CmbZipNm.Items(j))
                    strZipNmItem = StrConv(strZipNmItem, VbStrConv.Narrow)

                    ' Definition names whose first character is Chr(64) are never matched.
                    If InStr(strZipNmItem, Chr(64)) = 1 Then
                        Continue For
                    End If

                    If InStr(strPathFile, strZipNmItem) > 0 Then
                        CmbZipNm.Text = CmbZipNm.Items(j)
                        bolFind = True
                        Exit For
                    End If
                Next

                If bolFind = False Then
                    CmbZipNm.Text = pMSG_FREE
                End If

                LstFile.Items.Clear()
                LstFile.Sorted = False
                '先頭行は追加毎に読み込みになる
                LstFile.Items.Add(strFileDrive)
                If j_cnt_add >= 0 Then
                    For j = 0 To j_cnt_add
                        LstFile.Items.Add(strAddTargetFile(j))
                    Next
                End If

                TxtPathPut.Text = strDirDeskTopIkkatsu

                ChkPutPathCurrFile.Checked = False
                ChkZipFilePathNon.Checked = True
                ChkPasswordFileText.Checked = True

                'Zipファイル名の自動化⇒パスの存在をチェック
                strZipPathFile = pAdd_PathFile(strDirDeskTopIkkatsu, strBuf(0)) & ".zip"
                e_ret = pChk_File(strZipPathFile)

                If e_ret = eRetCode.ok Then
                    If pIn2String(TxtHeaderAdd.Text, False, "", False) = "" Then
                        ' When that Zip already exists, a "重複" prefix with the zero-based index is
                        ' used, so entry 3 gives "重複03", placed in front of any existing header
                        ' text.
                        TxtHeaderAdd.Text = "重複" & Format(i, "00")
                    Else
                        TxtHeaderAdd.Text = "重複" & Format(i, "00") & "-" & TxtHeaderAdd.Text
                    End If
                End If

                If CmbZipNm.Text = pMSG_FREE Then
                    ' Files with no matching definition get the FreeZip name as an extra prefix.
                    TxtHeaderAdd.Text = pMSG_FREE & "-" & TxtHeaderAdd.Text
                End If

                Call StartZip(False, False, False, "重複" & Format(i, "00"))

                'ログ出力用ヘッダー情報
                strHeader = TxtHeaderAdd.Text
                strHeader = strHeader & strBuf(0) & ".zip"

                'ログ情報の追加
                pAddTextCRLF(strLogBody, Format(i + 1, "000") & ":" & pAddRightSpace(strBuf(0), 40) & vbTab & pAddRightSpace(CmbZipNm.Text, 20) & vbTab & strHeader)

            End If
        Next

        'ログの保存
        pRetVal = pSaveFileText(strLogFileNm, strLogBody, False)

        strMsg = "処理が終了しました."
        strMsg &= vbCrLf & "出力フォルダを開きます."
        MsgBox(strMsg, MsgBoxStyle.Information, "確認")

        pOpenExplorer(strDirDeskTopIkkatsu)

        ShowlblMessage(False, "圧縮処理中です...")

        Application.DoEvents()
    End Sub

    Private Sub ShowlblMessage(ByVal bolOn As Boolean, ByVal strMsg As String)
        ' The message label is always shown through the shared helper with a fixed final argument
        ' of 3.
        pShowMessageLabel(Me, lblMessage, bolOn, strMsg, 3)
    End Sub

End Class
