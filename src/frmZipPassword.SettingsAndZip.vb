Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO 'File 操作につかうよー
Imports System
Imports System.Data.OleDb 'DB操作に使うよー
Imports System.Text
Imports System.Drawing.Printing


Imports System.Data.SqlClient

Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Security
Imports System.Security.Cryptography

Imports System.Management


Partial Public Class frmZipPassword
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves one zip definition between the controls and storage; bolGet chooses the direction, and
    ''' both directions go through pGetSaveZipName2SettingInfo with the same record type, so a field
    ''' added to one branch must also be added to the other.
    ''' </summary>
    Private Sub GetSaveZipFileSetting(ByVal bolGet As eGetSave)
        Dim rc As eRetCode = eRetCode.failed
        Dim strKey As String
        Dim strDoWork As String
        Dim strDataPut As String

        strKey = pGetZipName2Path(pIn2String(CmbZipNm.Text, False, "", False), True)

        Dim i As Integer
        Dim spaceLevel As Integer
        Dim pos As Integer
        Dim count As Integer
        Dim strSpace As String
        Dim strLine As String
        Dim strChar As String
        Dim strKeyWord As String

        Dim strValue As String

        Dim lngValue As Long
        Dim bolValue As Boolean

        Dim strSave As String

        Dim strFrom As String
        Dim dtFrom As Date
        Dim strTo As String
        Dim dtTo As Date
        Dim dtTemp As Date
        Dim intWork As Integer
        Dim dblWork As Double
        Dim strWork As String
        Dim strWorkFind As String
        Dim strWorkTemp As String = ""
        Dim strWorkMid As String
        Dim strWorkDir As String
        Dim strWorkFile As String
        Dim intLen As Integer
        Dim bolAny As Boolean
        Dim bolChange As Boolean

        Dim infZipSetting As New pinfZipSetting

        ' The placeholder entries pMSG_NO and pMSG_NEW are not real definitions, so nothing is
        ' loaded or saved for them.
        If pIn2String(CmbZipNm.Text, False, "", False) = pMSG_NO Then Exit Sub

        If pIn2String(CmbZipNm.Text, False, "", False) = pMSG_NEW Then
            Exit Sub
        End If

        If bolGet = eGetSave.eGet Then

            ' FormIni runs before the load, so if the definition cannot be read (rc not ok) the
            ' form keeps its reset values rather than those of the previously shown definition.
            Call FormIni()

            rc = pGetSaveZipName2SettingInfo(pIn2String(CmbZipNm.Text, False, "", False), bolGet, infZipSetting, False, "", False)

            If rc = eRetCode.ok Then
                '圧縮Passwordフィールドの設定
                Me.TxtPassword.Text = infZipSetting.TxtPassword
                ' The stored password is put back into the box, so it is masked again after the
                ' reset.
                Me.TxtPassword.PasswordChar = "*"c
                '圧縮Password選択コンボボックスの設定
                If pIn2String(infZipSetting.strPasswordSelect, False, "", False) = "" Then
                    '選択が無い場合
                Else
                    ' An empty stored selection leaves whatever FormIni put in CmbPassword.
                    Me.CmbPassword.Text = infZipSetting.strPasswordSelect
                End If
                '格納フォルダ
                Me.ChkPutPathCurrFile.Checked = infZipSetting.ChkPutFolder
                '出力フォルダ
                Me.TxtPathPut.Text = infZipSetting.TxtPath
                'パスワードファイル作成
                Me.ChkPasswordFileText.Checked = infZipSetting.ChkPasswordFileText
                ChkAddComment.Checked = infZipSetting.ChkAddComment
                'Path指定しない 
                Me.ChkZipFilePathNon.Checked = infZipSetting.ChkNoArcPath
                '追加文字
                Me.TxtHeaderAdd.Text = infZipSetting.TxtHeader
                'Zipファイル定義名をファイル名にする
                Me.ChkFileNameZipNm.Checked = infZipSetting.ChkFileNameZipName
                'ファイルヘッダ追加
                Me.ChkZipFileHeaderAdd.Checked = infZipSetting.ChkAddFileHeader
                'ファイルリストを保存する
                Me.ChkSaveFileList.Checked = infZipSetting.ChkSaveFileList
                'xls拡張子を追加する 
                Me.ChkExtendXLSAdd.Checked = infZipSetting.ChkExtendXLS
                'ファイルに時間を追加する
                Me.ChkFileTimeAdd.Checked = infZipSetting.ChkFileTime

                'パスワードヒント
                Me.txtPasswordHint.Text = infZipSetting.txtPasswordHint
                Me.ChkPasswordHint.Checked = infZipSetting.ChkPasswordHint

                Me.TxtGroup.Text = infZipSetting.txtGroup
                Me.TxtListNo.Text = infZipSetting.txtListNo

                Me.txtPrevTime.Text = infZipSetting.txtPrevTime
            End If

            ' The SendTo button is shown for every definition; for a named one its caption and
            ' colour follow pChkApp2SendTo for mMSG_SENDTOHEADER plus the name, showing the remove
            ' caption when that check returns ok and the register caption otherwise.
            If Me.CmbZipNm.Text = pMSG_FREE Then
                Me.CmdSendToArc.Visible = True
            Else
                Me.CmdSendToArc.Visible = True
                pRetVal = pChkApp2SendTo(mMSG_SENDTOHEADER & Me.CmbZipNm.Text)
                If pRetVal = eRetCode.ok Then
                    Me.CmdSendToArc.Text = mMSG_DELSENDTOARC
                    Me.CmdSendToArc.BackColor = Me.CmdClose.BackColor
                Else
                    Me.CmdSendToArc.Text = mMSG_SETSENDTOARC
                    Me.CmdSendToArc.BackColor = Me.CmdSaveSetting.BackColor
                End If
            End If
        Else
            ' The save branch fills a fresh record from the controls, so any field not copied here
            ' is stored with its default value.
            infZipSetting.TxtPassword = Me.TxtPassword.Text
            infZipSetting.strPasswordSelect = pIn2String(Me.CmbPassword.Text, False, "", False)

            'Comment付加フラグ
            infZipSetting.ChkAddComment = ChkAddComment.Checked

            infZipSetting.ChkPutFolder = Me.ChkPutPathCurrFile.Checked
            infZipSetting.TxtPath = Me.TxtPathPut.Text

            infZipSetting.ChkNoArcPath = Me.ChkZipFilePathNon.Checked

            infZipSetting.TxtHeader = TxtHeaderAdd.Text

            infZipSetting.ChkAddFileHeader = Me.ChkZipFileHeaderAdd.Checked

            infZipSetting.ChkSaveFileList = Me.ChkSaveFileList.Checked

            infZipSetting.ChkExtendXLS = Me.ChkExtendXLSAdd.Checked

            infZipSetting.ChkFileTime = Me.ChkFileTimeAdd.Checked

            infZipSetting.ChkFileNameZipName = Me.ChkFileNameZipNm.Checked

            infZipSetting.ChkPasswordFileText = Me.ChkPasswordFileText.Checked

            'パスワードヒント
            infZipSetting.txtPasswordHint = Me.txtPasswordHint.Text
            infZipSetting.ChkPasswordHint = Me.ChkPasswordHint.Checked

            infZipSetting.txtGroup = Me.TxtGroup.Text
            infZipSetting.txtListNo = Me.TxtListNo.Text

            ' txtPrevTime is trimmed before storing; StartZip writes the finish time into it and
            ' then calls this save again so that time is kept.
            infZipSetting.txtPrevTime = Me.txtPrevTime.Text.Trim
            rc = pGetSaveZipName2SettingInfo(pIn2String(CmbZipNm.Text, False, "", False), bolGet, infZipSetting, False, "", False)
        End If

    End Sub

    ''' <summary>
    ''' Keeps two form options, the Excel extension choice and the subfolder flag, in an .ini file
    ''' whose path is built from the folder returned by the route function and the application route
    ''' name plus ".ini".
    ''' </summary>
    Private Sub GetSaveFormSetting(ByVal bolGet As eGetSave)
        Dim strKey As String
        Dim strDoWork As String
        Dim strDataPut As String

        strKey = pGetPath2GalratecAppExeRoute()


        Dim objStreamReader As StreamReader
        Dim objStreamWriter As StreamWriter
        Dim i As Integer
        Dim spaceLevel As Integer
        Dim pos As Integer
        Dim count As Integer
        Dim strSpace As String
        Dim strLine As String
        Dim strChar As String
        Dim strKeyWord As String

        Dim strValue As String

        Dim lngValue As Long
        Dim bolValue As Boolean

        Dim strSave As String

        Dim strFrom As String
        Dim dtFrom As Date
        Dim strTo As String
        Dim dtTo As Date
        Dim dtTemp As Date
        Dim intWork As Integer
        Dim dblWork As Double
        Dim strWork As String
        Dim strWorkFind As String
        Dim strWorkTemp As String = ""
        Dim strWorkMid As String
        Dim strWorkDir As String
        Dim strWorkFile As String
        Dim intLen As Integer
        Dim bolAny As Boolean
        Dim bolChange As Boolean

        If pIn2String(CmbZipNm.Text, False, "", False) = pMSG_NO Then Exit Sub

        If pIn2String(CmbZipNm.Text, False, "", False) = pMSG_NEW Then
            Exit Sub
        End If

        i = FreeFile()

        ' The .ini path does not depend on the selected zip definition, although the method still
        ' returns early for the pMSG_NO and pMSG_NEW placeholders.
        strDoWork = pAdd_PathFile(strKey, pGetApp2RouteName() & ".ini")

        If bolGet = eGetSave.eGet Then

            If System.IO.File.Exists(strDoWork) = False Then
            Else
                objStreamReader = New StreamReader(strDoWork)

                Try
                    'ストリームの末尾まで繰り返す
                    Do
                        'ファイルを 1 行ずつ読み込む
                        strDataPut = objStreamReader.ReadLine
                        ' ReadLine returns Nothing at end of file; Nothing compares equal to ""
                        ' here, so the last pass skips the parsing and the Loop Until test ends
                        ' the loop.
                        If (strDataPut) <> "" Then

                            '文字列中に":"があったらフィールド毎に分割する.
                            'デリミタは　:(コロンのつもり)
                            pos = InStr(strDataPut, mKEY_KUGI)
                            If pos > 0 Then
                                ' The key keeps the delimiter: with a colon delimiter,
                                ' "SUBFOLDER:True" gives key "SUBFOLDER:" (pos 10) and value
                                ' "True", which is how the keys below are spelled.
                                strKeyWord = Mid(strDataPut, 1, pos)
                                strValue = Mid(strDataPut, pos + 1)  '捕捉されたテキストを読み込み
                                ' Any value other than TRUE in any case, including an empty one,
                                ' reads as False; the same flag is computed for the text key but
                                ' is used only for the subfolder key.
                                If UCase(strValue) = "TRUE" Then
                                    bolValue = True
                                Else
                                    bolValue = False
                                End If
                                ' Unknown keys are ignored, so the dashed lines and the "# File
                                ' Make Date:" header written by the save branch are skipped on
                                ' load.
                                If strKeyWord = "SETPASSWORDEXCEL:" Then
                                    Me.CmbFileExtend.Text = strValue
                                ElseIf strKeyWord = "SUBFOLDER:" Then
                                    Me.ChkFolderSub.Checked = bolValue
                                End If
                            End If
                        End If
                    Loop Until strDataPut Is Nothing

                    objStreamReader.Close()
                Catch ex As Exception
                End Try

                ' A loaded extension is also added to the combo list so it can be picked again.
                If pIn2String(CmbFileExtend.Text, False, "", False) <> "" Then
                    pAddComboBoxItem(CmbFileExtend.Text, CmbFileExtend, True, False, False)
                End If
            End If
        Else
            ' The file is rewritten from scratch; if the old one cannot be deleted, the save is
            ' skipped and the old values stay.
            If System.IO.File.Exists(strDoWork) Then
                Try
                    File.Delete(strDoWork)
                Catch ex As Exception
                End Try
                If System.IO.File.Exists(strDoWork) = True Then
                    Exit Sub
                End If
            End If

            objStreamWriter = New StreamWriter(strDoWork)

            Try
                objStreamWriter.WriteLine("------------------------------------------------------")
                objStreamWriter.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objStreamWriter.WriteLine("------------------------------------------------------")
                ' Write with vbCrLf gives the same line ending as WriteLine on Windows, so the
                ' reader splits these lines the same way.
                objStreamWriter.Write("SETPASSWORDEXCEL:" & CmbFileExtend.Text & vbCrLf)
                objStreamWriter.Write("SUBFOLDER:" & ChkFolderSub.Checked.ToString & vbCrLf)
            Catch ex As Exception
            Finally
                objStreamWriter.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Public entry point that runs StartZip with all defaults (settings saved, no extra name
    ''' prefix) and discards its result.
    ''' </summary>
    Sub pStartZip()
        Call StartZip()
    End Sub

    ''' <summary>
    ''' Returns ok when the run has no zip errors or there is nothing to zip, and failed when
    ''' ChkForm rejects the form or any step sets mZipError. bolSaveSettingOnly stops after the
    ''' settings are saved, and strHeaderAdd is used only as a name prefix when pChk_File reports
    ''' the output path. The value passed in bolFindFileDelete is replaced by whether the output
    ''' file already exists.
    ''' </summary>
    Private Function StartZip(Optional ByVal bolSaveSettingOnly As Boolean = False _
                            , Optional ByVal bolSaveSetting As Boolean = True _
                            , Optional ByVal bolFindFileDelete As Boolean = True _
                            , Optional ByVal strHeaderAdd As String = "") As eRetCode
        Dim rc As eRetCode
        Dim rcExist As eRetCode = eRetCode.failed
        Dim strZipMsg As String = ""
        Dim strPathPutFile As String = ""
        Dim strPathFile As String = ""
        Dim strPathZipFile As String = ""
        Dim strArgLine As String = ""
        Dim i As Integer = 0
        Dim intErrCnt As Integer = 0
        Dim intOkCnt As Integer = 0
        Dim strTargetFile As String = ""
        Dim strFilePathWork As String = ""
        Dim strPathWork As String = ""
        Dim strPasswordWork As String = ""
        Dim strDoWork As String = ""
        Dim strFileNameWork As String = ""
        Dim strCommentLine As String = ""
        Dim strPathGalratecAppExe As String = pGetPath2GalratecAppExeRoute()
        Dim strPathGalratecTemp As String = ""
        Dim strPasswordHint As String = pIn2String(txtPasswordHint.Text, False, "", False)
        Dim bolPasswordHint As Boolean = ChkPasswordHint.Checked
        Dim bolPasswordNon As Boolean = False
        Dim strPiPassword As String = ""
        Dim strPathTemp As String = pGetPath2Temp()
        Dim strPathZipFileOrg As String = ""
        Dim strPathZipFileMsg As String = ""
        Dim bolZipFilePathNon As Boolean = ChkZipFilePathNon.Checked

        ' mReadRun is reset to False on every return path below, including the ChkForm failure and
        ' the Ending label.
        mReadRun = True
        mZipError = False


        Me.LstLog.Visible = True
        Me.CmdCloseLog.Visible = True
        Me.LstTempPath.Visible = False

        Me.lblMessageStatus.Text = ""
        Me.lblMessageStatus.Visible = True

        System.Windows.Forms.Application.DoEvents()

        ' The work folder inside the app temp path holds header-prefixed copies of files during
        ' the loop and is removed after it.
        strPathGalratecTemp = pGetPath2AppTemp()
        strPathGalratecTemp = pAdd_PathFile(strPathGalratecTemp, pPATH_TEMP)
        pCreatePath(strPathGalratecTemp)

        LogAdd("-----処理開始-----", True)

        ' Leftover temp files from an earlier run are cleared before checking the form, and again
        ' at both ends of the run.
        Call DelZipTempFile()

        ' ChkForm may fill strZipMsg; on failure the buttons and log are left as set above and the
        ' method returns at once.
        pRetVal = ChkForm(strZipMsg)

        If pRetVal = eRetCode.failed Then
            mReadRun = False
            Return eRetCode.failed
        End If

        Call ShowlblMessage(True, "圧縮処理中です...")

        Call pEnabledCommandButton(Me, False, False, True)

        ' The definition name, file list, settings and definition names are saved before zipping,
        ' so they are stored even if the zip later fails.
        If bolSaveSetting = True Then
            pAddComboBoxItem(CmbZipNm.Text, CmbZipNm, True, False, False)
            GetSaveZipFileList(eGetSave.eSave)
            GetSaveZipFileSetting(eGetSave.eSave)
            GetSaveZipDefineNm(eGetSave.eSave, False)
        End If

        ' An empty list counts as success: buttons are re-enabled and the log is hidden, but no
        ' archive or log file is written.
        If LstFile.Items.Count = 0 Or bolSaveSettingOnly = True Then
            Call pEnabledCommandButton(Me, True, False, True)
            Me.lblMessageStatus.Text = ""
            Call ShowlblMessage(False, "圧縮処理中です...")
            LstLog.Visible = False

            mReadRun = False
            Return eRetCode.ok
        End If

        Dim strSelectAny As String
        Dim strPasswordZip As String = ""
        Dim strTempFile As String = ""
        Dim strMsg As String
        Dim strNowDate As String
        Dim strNowTime As String
        Dim strAddHeader As String
        Dim strPathFileNet As String
        Dim strFileNameNet As String
        Dim words As String()
        Dim bolCopy As Boolean = False
        Dim bolGalratecTempIn As Boolean = False
        Dim strTargetGalratecTemp As String = ""

        Dim strPathFileTemp As String = ""

        Dim Writer As StreamWriter

        Dim bolFolder As Boolean = False
        Dim strTargetMsg As String = "File"

        ' The password comes from the selection in CmbPassword; with a fixed text "abc", the
        ' fixed-plus-month choice gives "abc" followed by the six digits of yyyyMM. An unknown
        ' selection gives an empty password, which later zips without -P just like the no-password
        ' choice.
        strSelectAny = pIn2String(CmbPassword.Text, False, "", False)

        If strSelectAny = pMSG_PASSWORD_当日 Then
            '当日日付をパスワードにする
            strPasswordZip = Now.ToString("yyyyMMdd")
        ElseIf strSelectAny = pMSG_PASSWORD_年月 Then
            '年月をパスワードにする
            strPasswordZip = Now.ToString("yyyyMM")
        ElseIf strSelectAny = pMSG_PASSWORD_乱数 Then
            '乱数によりパスワードを作成する
            strPasswordZip = pCreatePassword2Random(7)
            ' A random password cannot be reproduced, so the password text file option is forced
            ' on and the password is written beside the archive.
            ChkPasswordFileText.Checked = True
        ElseIf strSelectAny = pMSG_PASSWORD_固定 Then
            strPasswordZip = Trim(TxtPassword.Text)
        ElseIf strSelectAny = pMSG_PASSWORD_固定年月 Then
            strPasswordZip = Trim(TxtPassword.Text) + Now.ToString("yyyyMM")
        ElseIf strSelectAny = pMSG_PASSWORD_固定当日 Then
            strPasswordZip = Trim(TxtPassword.Text) + Now.ToString("yyyyMMdd")
        ElseIf strSelectAny = pMSG_PASSWORD_なし Then
            bolPasswordNon = True
        Else
            strPasswordZip = ""
        End If

        ' The hint becomes a small text file in the temp path, named after the hint text, and is
        ' added to LstFile so it is zipped with the other items.
        If bolPasswordHint = True Then
            strTempFile = pAdd_PathFile(pGetPath2Temp(), strPasswordHint & ".txt")

            If System.IO.File.Exists(strTempFile) Then
                Try
                    File.Delete(strTempFile)
                Catch ex As Exception
                End Try
                ' If an old hint file cannot be removed, the hint is dropped and strTempFile is
                ' cleared, so the cleanup after zipping does nothing.
                If System.IO.File.Exists(strTempFile) Then
                    'ファイルが削除できない場合
                    bolPasswordHint = False
                    strTempFile = ""
                End If
            End If

            If bolPasswordHint = True Then
                Writer = New StreamWriter(strTempFile)
                Try
                    Writer.WriteLine("------------------------------------------------------")
                    Writer.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                    Writer.WriteLine("パスワードヒント" & strPasswordHint)
                    Writer.WriteLine("------------------------------------------------------")
                    Writer.Close()
                    ' The list entry is added only after the writer is closed, so the zip step can
                    ' read the finished file.
                    pAddListBoxItem(strTempFile, LstFile, True, False, True, False, False, False, True)
                Catch ex As Exception
                End Try
            End If
        End If

        ' The archive base name is either the definition name or the file name of the first list
        ' item; it is fixed once before the loop because every item goes into the same archive.
        Dim strFilePathName As String          'Fileのヘッダーを除いた名前
        Dim strPathFileNew As String           '新しい、ヘッダーがない名前

        If Me.ChkFileNameZipNm.Checked = True Then
            strFilePathName = pIn2String(CmbZipNm.Text, False, "", False)
        Else
            strFilePathName = pGetFilePathName2FileName(LstFile.Items(0))
        End If
        'zipの時はファイル名とファイルが一致しなければならないので
        'ループの外に出す

        '格納フォルダ
        If Me.ChkPutPathCurrFile.Checked = True Then
            ' The output folder is either the folder of the first list item or the folder typed in
            ' TxtPathPut.
            strDoWork = pGetFilePathName2PathName(LstFile.Items(0))
            strPathPutFile = pAdd_PathFile(strDoWork, strFilePathName)
        Else
            strPathPutFile = pAdd_PathFile(TxtPathPut.Text, strFilePathName)
        End If

        ' The check looks for ".zip" anywhere in the lower-cased full path, not only at its end,
        ' before adding the extension.
        If InStr(LCase(strPathPutFile), ".zip") = 0 Then
            strPathPutFile = strPathPutFile & ".zip"
        End If

        '当日日付をパスワードにする(yyyymmdd)を選択している場合にはファイル名に追加する
        If strSelectAny = pMSG_PASSWORD_当日 Then
            ' With the date password the date goes into the name too, e.g. "Report.zip" becomes
            ' "Report_" plus yyyyMMdd plus ".zip"; the month choice adds yyyyMM the same way.
            strPathPutFile = pGetFileName2NoExtend(strPathPutFile)
            strPathPutFile = strPathPutFile & "_" & Format(Now, "yyyyMMdd") & ".zip"
            '年月をパスワードにする(yyyymm)を選択している場合にはファイル名に追加する

        ElseIf strSelectAny = pMSG_PASSWORD_年月 Then
            strPathPutFile = pGetFileName2NoExtend(strPathPutFile)
            strPathPutFile = strPathPutFile & "_" & Format(Now, "yyyyMM") & ".zip"
        End If

        'ファイル名に時分を追加する場合
        If Me.ChkFileTimeAdd.Checked = True Then
            ' The time suffix comes after any date suffix, e.g. "Report_" plus yyyyMMdd plus "_"
            ' plus HHmm plus ".zip".
            strPathPutFile = pGetFileName2NoExtend(strPathPutFile)
            strPathPutFile = strPathPutFile & "_" & Format(Now, "HHmm") & ".zip"
        End If

        ' The header text is put in front of the file name only, leaving the folder part
        ' unchanged.
        If TxtHeaderAdd.Text <> "" Then
            strFileNameWork = pGetFilePathName2FileName(strPathPutFile)
            strDoWork = pGetFilePathName2PathName(strPathPutFile)
            strPathPutFile = pAdd_PathFile(strDoWork, Trim(TxtHeaderAdd.Text) & strFileNameWork)
        End If
        ' The .xls ending is added after .zip, giving a name ending in ".zip.xls"; it is the last
        ' change to the name.
        If ChkExtendXLSAdd.Checked = True Then
            strPathPutFile = strPathPutFile & ".xls"
        End If

        If IO.File.Exists(strPathPutFile) = True Then
            bolFindFileDelete = True
        Else
            bolFindFileDelete = False
        End If

        LogAdd("file:" & strPathPutFile, True)

        ' Quotes are stripped here because the path is quoted again later for the zip command
        ' line.
        If InStr(strPathPutFile, """") > 0 Then
            strPathPutFile = strPathPutFile.Replace("""", "")
        End If

        '保存先zipファイルがある場合には一旦削除する
        If bolFindFileDelete = True Then
            ' An existing destination is deleted so the new archive does not add to an old one; a
            ' failure jumps to Ending with its own message.
            LogAdd("保存先(圧縮ファイル)ファイルを削除", False)
            LogAdd("-->" & strPathPutFile, False)
            Try
                File.Delete(strPathPutFile)
            Catch ex As Exception
                mZipError = True
                strZipMsg = "err.保存先(圧縮ファイル)ファイルが削除できません."
                GoTo Ending
            End Try
        Else
            rcExist = pChk_File(strPathPutFile)
            If rcExist = eRetCode.ok Then
                strPathZipFileOrg = pGetFilePathName2PathName(strPathPutFile)
                strPathZipFileMsg = pGetFilePathName2FileName(strPathPutFile)
                ' When pChk_File reports the path, the file name gets strHeaderAdd and an
                ' underscore in front; with the default empty prefix that is only the underscore.
                strPathPutFile = pAdd_PathFile(strPathZipFileOrg, strHeaderAdd & "_" & strPathZipFileMsg)
            End If
        End If

        '作業用のFolderを設定
        '目的のパスがネットワークドライブの場合には時間を取られるのでローカルに一旦うつす
        strPathZipFile = strPathPutFile
        ' strPathZipFile keeps the final destination while the archive itself is built in the temp
        ' path under the same file name, and copied over at the end.
        strPathFileNet = pGetFilePathName2FileNameNet(strPathPutFile)
        strPathFileNet = pAdd_PathFileNet(strPathTemp, strPathFileNet)
        strPathPutFile = strPathFileNet

        ' A leftover work file would receive the new items as well, so it is deleted, and deleted
        ' once more if pChk_File still finds it.
        pRetVal = pChk_File(strPathFileNet)
        If pRetVal = eRetCode.failed Then
        Else
            LogAdd("作業用ファイルを削除", False)
            LogAdd("-->" & strPathPutFile, False)
            pFileDelete(strPathFileNet, "")
            pRetVal = pChk_File(strPathFileNet)
            If pRetVal = eRetCode.failed Then
            Else
                LogAdd("err.作業用ファイルの削除失敗...", False)
                pFileDelete(strPathFileNet, "")
            End If
        End If

        ' The work path is quoted once so paths with spaces stay one argument; each target is
        ' quoted inside the command line.
        If InStr(strPathPutFile, """") = 0 Then
            strPathPutFile = """" & strPathPutFile & """"
        End If

        ' Each list entry is zipped by its own pZip32J call into the same archive, and a failed
        ' item is counted and logged without stopping the loop.
        For i = 0 To LstFile.Items.Count - 1
            Dim bolCopy2Temp As Boolean = False
            bolFolder = False
            strTargetMsg = "File"

            strTargetFile = LstFile.Items(i).ToString

            ' An entry that is neither a file nor a folder is only logged; it is still passed to
            ' zip, whose error is counted below.
            If Not File.Exists(strTargetFile) Then
                If Directory.Exists(strTargetFile) Then
                    bolFolder = True
                    strTargetMsg = "Folder"
                Else
                    LogAdd("  Not File/Folder:" & strTargetFile, False)
                End If
            End If

            strFilePathWork = pGetFilePathName2FileNameNet(strTargetFile)
            lblMessageStatus.Text = "zip..." & strFilePathWork & "  " & Now.ToString("HH:mm:ss")
            lblMessage.Text = mMSG_ZIP
            System.Windows.Forms.Application.DoEvents()

            If bolFolder = True Then
                If bolZipFilePathNon = True Then
                    '同一ファイル名が存在しうるため
                    strPathWork = pGetFilePathName2PathNameNet(strTargetFile)
                    ' For folders stored without paths, the current directory is moved to the
                    ' parent and only the folder name is passed, so the archive keeps paths
                    ' relative to that folder.
                    Directory.SetCurrentDirectory(strPathWork)
                    strTargetFile = pGetFilePathName2FileNameNet(strTargetFile)
                End If
            Else
                ' Without the no-path option, file entries keep their full paths in the archive
                ' and no temp copy is made.
                If bolZipFilePathNon = False Then
                    strPathFileTemp = ""
                Else
                    If ChkZipFileHeaderAdd.Checked = True Then
                        '同一ファイル名が存在しうるため
                        '一時Folderに移動
                        If Trim(TxtHeaderAdd.Text) = "" Then
                            '何もしなくてい
                        Else
                            ' With no paths in the archive and a header to add, the file is copied
                            ' into the work folder under the header-prefixed name, so that name is
                            ' what gets stored in the archive.
                            lblMessage.Text = "ファイル複写中です..."
                            System.Windows.Forms.Application.DoEvents()
                            bolCopy2Temp = True
                            strPathFileTemp = pGetFilePathName2FileName(strTargetFile)
                            strPathFileTemp = Trim(TxtHeaderAdd.Text) & strPathFileTemp
                            strPathFileTemp = pAdd_PathFile(strPathGalratecTemp, strPathFileTemp)
                            Try
                                System.IO.File.Delete(strPathFileTemp)
                            Catch ex As System.Exception
                                mZipError = True
                            End Try
                            Try
                                System.IO.File.Copy(strTargetFile, strPathFileTemp)
                                strTargetFile = strPathFileTemp
                            Catch ex As System.Exception
                                ' If the copy fails, the original file is zipped under its own
                                ' name instead.
                                bolCopy2Temp = False
                            End Try
                        End If
                    End If
                End If

            End If
            ' An empty password, from the no-password choice or an unknown selection, gives a
            ' command without -P; the -g option lets each item be added to the archive made by the
            ' earlier items.
            If strPasswordZip = "" Or bolPasswordNon = True Then
                strArgLine = "-g -q " & strPathPutFile & " """ & strTargetFile & """"
            Else
                strArgLine = "-r -q -P """ & strPasswordZip & """ " & strPathPutFile & " """ & strTargetFile & """"
            End If


            ' Folders need -r to include their contents, and file entries stored without paths get
            ' -j so only their names go into the archive.
            If bolFolder = True Then
                '-rがないとサブフォルダーがzipされませんで
                strArgLine = "-r " & strArgLine
            Else
                If bolZipFilePathNon = True Then
                    strArgLine = "-j " & strArgLine
                Else
                    '何もすることはない
                End If
            End If

            LogAdd(" Start  : " & LstFile.Items(i).ToString, False)

            ' pZip32J returns failed on error and fills strZipMsg, which is logged under the item.
            pRetVal = pZip32J(Nothing, strArgLine, strZipMsg)

            If pRetVal = eRetCode.failed Then
                LogAdd("  NG " & strTargetMsg, False)
                LogAdd("  -ErrMsg:" & strZipMsg, False)
                intErrCnt = intErrCnt + 1
                mZipError = True
            Else
                LogAdd("  OK " & strTargetMsg, False)
                intOkCnt = intOkCnt + 1

            End If
            ' The header-prefixed copy is deleted after each item so the work folder can be
            ' removed after the loop.
            If strPathFileTemp <> "" Then
                If System.IO.File.Exists(strPathFileTemp) Then
                    Try
                        System.IO.File.Delete(strPathFileTemp)
                    Catch ex As System.Exception
                    End Try
                End If
            End If

        Next

        '作業用Folderが存在する場合には合わせて削除
        If Directory.Exists(strPathGalratecTemp) Then
            ' Directory.Delete without the recursive flag removes only an empty folder; any
            ' leftover copies keep it, and the exception is ignored.
            Try
                Directory.Delete(strPathGalratecTemp)
            Catch ex2 As Exception

            End Try
        End If

        Call ShowlblMessage(True, "作業フォルダから複写中です...")

        ' The destination is replaced by the finished work copy. The work copy is removed only
        ' once it is copied; otherwise it is kept and the run counts as failed.
        pFileDelete(strPathZipFile, "")
        ' pFileCopy is called with the overwrite flag set after the old destination was deleted.
        If pFileCopy(strPathFileNet, strPathZipFile, True) = eRetCode.ok Then
            pFileDelete(strPathFileNet, "")
        Else
            mZipError = True
            LogAdd("err.作業用ファイルからの複写失敗...", False)
            LogAdd("-->" & strPathFileNet, False)
        End If

        ' The password text file is written even when zipping failed, using the same password that
        ' was passed to zip.
        If ChkPasswordFileText.Checked = True Then
            ' The optional comment template comes from pFILE_COMMENT in the exe folder; it is read
            ' as Shift-JIS and each mMSG_PASSWORDKEY marker is replaced by the real password.
            If ChkAddComment.Checked = True Then
                strArgLine = pAdd_PathFile(strPathGalratecAppExe, pFILE_COMMENT)

                If System.IO.File.Exists(strArgLine) = False Then
                Else
                    Dim stream2 As New StreamReader(strArgLine, System.Text.Encoding.GetEncoding("Shift-JIS"))

                    Try

                        Do
                            'ファイルを 1 行ずつ読み込む
                            strCommentLine = stream2.ReadLine
                            If (InStr(strCommentLine, mMSG_PASSWORDKEY) > 0) Then
                                strCommentLine = strCommentLine.Replace(mMSG_PASSWORDKEY, strPasswordZip)

                            End If
                            ' The lines are joined with CRLF; the Nothing read at end of file
                            ' joins as an empty string, so the text ends with one extra line
                            ' break.
                            If strPiPassword = "" Then
                                strPiPassword = strCommentLine
                            Else
                                strPiPassword = strPiPassword & vbCrLf & strCommentLine

                            End If
                        Loop Until strCommentLine Is Nothing

                        stream2.Close()
                    Catch ex As Exception
                    End Try
                End If
            End If

            '処理開始パスワードファイルの作成
            LogAdd("パスワードファイル作成", False)

            ' The password file sits beside the destination archive, named as the full archive
            ' path plus a fixed suffix and ".txt".
            strPathPutFile = strPathZipFile & ".パスワード.txt"

            ' The file is written as Shift-JIS with overwrite, so a password file from an earlier
            ' run of the same name is replaced.
            Writer = New StreamWriter(strPathPutFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

            Try
                Writer.WriteLine("------------------------------------------------------")
                Writer.WriteLine("File Date          : " & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                Writer.WriteLine("圧縮ファイル定義名 : " & CmbZipNm.Text)
                Writer.WriteLine("圧縮ファイル名     : " & pGetFilePathName2FileName(strPathZipFile))
                Writer.WriteLine("Password           : " & strPasswordZip)
                Writer.WriteLine("------------------------------------------------------")
                If strPiPassword <> "" Then
                    Writer.WriteLine(">>>>>追加コメント>>>>")
                    Writer.WriteLine(strPiPassword)
                    Writer.WriteLine(">>>>>>>>>>>>>>>>>>>>>")
                End If
                Writer.Close()
            Catch ex As Exception
                LogAdd("処理エラーがありました.", False)
                LogAdd("ErrNo :" & ex.Message, False)
            End Try
        End If

        'テンポラリファイル削除
        If File.Exists(strTempFile) Then
            ' Removes the hint file made before zipping; when no hint was used strTempFile is
            ' empty and File.Exists returns False.
            Try
                File.Delete(strTempFile)
            Catch ex As Exception
            End Try
        End If

        ' The counts cover list items only; a failed copy to the destination sets mZipError but is
        ' not counted here.
        LogAdd("正常件数:" & intOkCnt & " 件", False)
        LogAdd("異常件数:" & intErrCnt & " 件", False)

        LogAdd("zip:" & strPathZipFile, False)
        LogAdd("-----------------------------", False)

        Call pEnabledCommandButton(Me, True, False, True)
        Me.lblMessageStatus.Text = ""
        Call ShowlblMessage(False, "圧縮処理中です...")

        Me.lblMessageStatus.Visible = False

        System.Windows.Forms.Application.DoEvents()

        LogAdd("-----処理終了-----", True)

        ' The log file is written with the error flag, and the temp files are cleared again after
        ' the run.
        Call OutPutToLogFile(mZipError)
        Call DelZipTempFile()
        ' The finish time goes into txtPrevTime before the second settings save, so the stored
        ' definition records when it was last zipped.
        txtPrevTime.Text = Now().ToString("yyyy/MM/dd HH:mm:ss")

        If (bolSaveSetting = True) Then
            GetSaveZipFileSetting(eGetSave.eSave)
        End If
        mReadRun = False
        If mZipError = True Then Return eRetCode.failed
        Return eRetCode.ok

' Reached only through GoTo when the old destination cannot be deleted; strZipMsg then holds that
' message, and the Err fallback is used only if it is empty.
Ending:
        mReadRun = False
        If strZipMsg <> "" Then
            LogAdd(strZipMsg, False)
        Else
            LogAdd("処理エラーがありました.", False)
            LogAdd("ErrNo :" & Err.Number, False)
            LogAdd("ErrMsg:" & Err.Description, False)
        End If

        LogAdd("-----処理終了-----", True)

        Call OutPutToLogFile(mZipError)

        Call DelZipTempFile()
        Call pEnabledCommandButton(Me, True, False, True)
        Me.lblMessageStatus.Text = ""
        Call ShowlblMessage(False, "圧縮処理中です...")

        Me.lblMessageStatus.Visible = False
        System.Windows.Forms.Application.DoEvents()

        Return eRetCode.failed

    End Function
    ''' <summary>
    ''' Opens the password comment through OpenPasswordComment.
    ''' </summary>
    Private Sub CmdReadMe_Click(sender As Object, e As EventArgs) Handles CmdReadMe.Click
        Call OpenPasswordComment()
    End Sub

End Class
