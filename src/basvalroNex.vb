''' <summary>
''' Stores and loads compression settings per definition as "KEY:value" text lines, and moves those
''' definitions into and out of one export file. Each definition lives in
''' Setting\&lt;name&gt;\ArcSetting.ini under the application root, and the list of definition names
''' is kept in ArcName.lst. pGetSaveZipName2SettingInfo both reads and writes one definition through
''' the pinfZipSetting structure. Export writes one DEFINENAME line per name to a desktop file, then
''' appends each definition with its keys prefixed by "&lt;name&gt;_". pGetImportDefineList picks
''' out only the unprefixed names, and the same read routine can then pull each definition from that
''' file. The remaining functions build random passwords and translate between long and short labels
''' for the password modes.
''' </summary>
Module basvalroNex

    Public pImportSetting As Boolean = False    '設定ファイル取り込み
    Public pMainFormShow As Boolean = False     '初回表示処理

    ''' <summary>
    ''' Separator appended to every key constant below; parsers split each line at its first
    ''' occurrence, so the key part they compare keeps this trailing colon.
    ''' </summary>
    Private Const mKEY_KUGI As String = ":"

    Public Const pMSG_禁止文字 As String = "\/:*?""<>|"
    Public Const pFILE_ARCSETTING As String = "ArcSetting.ini"
    Public Const pFILE_ARCFILELIST As String = "ArcFile.lst"
    Public Const pFILE_ZIPDEFINELIST As String = "ArcName.lst"
    Public Const pFILE_COMMENT As String = "PasswordComment.txt"
    Public Const pFILE_EXPORT As String = "ExportZipPassword.txt"
    Public Const pPATH_TEMP As String = "ZipTempTemp"
    Public Const pMSG_NO As String = "  " ' NO
    Public Const pMSG_FREE As String = "FreeZip" '登録なし
    Public Const pMSG_NEW As String = "<新規作成:圧縮名を変更してください.>" ' NEW
    Public Const pMSG_EXTEND As String = "extend" ' extend

    Public Const pPATH_LOG As String = "Log"            'ログ格納パス
    Public Const pPATH_SETTING As String = "Setting"    '設定格納パス

    Public Const pMSG_PASSWORD_当日 As String = "当日日付をパスワードにする(yyyymmdd)"
    Public Const pMSG_PASSWORD_年月 As String = "年月をパスワードにする(yyyymm)"
    '使用随机乱数
    Public Const pMSG_PASSWORD_乱数 As String = "乱数によりパスワードを作成する"
    '使用固定字符列作为密码(每次都相同)请使用随机乱数吧
    Public Const pMSG_PASSWORD_固定 As String = "固定パスワード"
    '使用固定字符列和年月作为密码
    Public Const pMSG_PASSWORD_固定年月 As String = "固定パスワード + 年月(yyyymm)"
    '使用固定字符列和日期作为密码
    Public Const pMSG_PASSWORD_固定当日 As String = "固定パスワード + 当日(yyyymmdd)"
    '无密码
    Public Const pMSG_PASSWORD_なし As String = "パスワードをつけない"

    Public Const pMSG_PASSWORD_当日S As String = "当日"
    Public Const pMSG_PASSWORD_年月S As String = "年月"
    '使用随机乱数(7位数)
    Public Const pMSG_PASSWORD_乱数S As String = "乱数"
    '使用固定字符列作为密码(每次都相同)请使用随机乱数吧
    Public Const pMSG_PASSWORD_固定S As String = "固定"
    '使用固定字符列和年月作为密码
    Public Const pMSG_PASSWORD_固定年月S As String = "固定年月"
    '使用固定字符列和日期作为密码
    Public Const pMSG_PASSWORD_固定当日S As String = "固定当日"
    '无密码
    Public Const pMSG_PASSWORD_なしS As String = "なし"

    ''' <summary>
    ''' Every key ends in the separator, which lets a Select Case compare the whole "KEY:" prefix of
    ''' a line, optionally preceded by "&lt;name&gt;_" in an export file.
    ''' </summary>
    Public Const KEY_DEFINENAME As String = "DEFINENAME" & mKEY_KUGI '設定ファイルの定義名称
    Public Const KEY_PASSWORD_ENCODED As String = "ABCDEF" & mKEY_KUGI 'パスワードEncoding
    Public Const KEY_PASSWORD As String = "PASSWORD" & mKEY_KUGI
    Public Const KEY_PASSWORD_00 As String = "PASSWORD_00" & mKEY_KUGI
    Public Const KEY_PASSWORD_01 As String = "PASSWORD_01" & mKEY_KUGI
    Public Const KEY_PASSWORD_02 As String = "PASSWORD_02" & mKEY_KUGI

    Public Const KEY_CHKPASSWORDFILETEXT As String = "CHK_PASSWORD_FILE" & mKEY_KUGI    ' パスワードファイル出力入力内容欄指定解凍確認
    Public Const KEY_CHKPASSWORDTEXTADD As String = "CHK_PASSWORD_TEXT_ADD" & mKEY_KUGI

    Public Const KEY_PASSWORDSELECT As String = "PASSWORD_SELECT" & mKEY_KUGI
    Public Const KEY_PATHPUT As String = "PUT_PATH" & mKEY_KUGI '作成場所の記録
    Public Const KEY_CHKPATHPUTCURRFILE As String = "CHK_PATH_FILE" & mKEY_KUGI '元ファイルのパスに展開確認
    Public Const KEY_CHKFILENAMEZIPNAME As String = "CHK_FILENAME_ZIPNAME" & mKEY_KUGI '元ファイルの名称にファイル名称を付加
    Public Const KEY_CHKFILENAMETIMEADD As String = "CHK_FILENAME_TIME_ADD" & mKEY_KUGI    'ファイル名後日付添加
    Public Const KEY_CHKEXTENDXLSADD As String = "CHK_EXTEND_XLS" & mKEY_KUGI    'filelist.lst extend表記付加 
    Public Const KEY_CHKZIPFILEPATHNON As String = "CHK_FOLDER_NAME" & mKEY_KUGI  'cab内のフォルダを作成確認
    Public Const KEY_HEADERADD As String = "ZIP_FILE_HEADER" & mKEY_KUGI
    Public Const KEY_TXTLISTNO As String = "TXT_LISTNO" & mKEY_KUGI
    Public Const KEY_CHKZIPFILEHEADERADD As String = "CHK_ORG_FILE_HEADER" & mKEY_KUGI  '元の解凍後ファイル名にヘッダーを追加する
    Public Const KEY_TXTPASSWORDHINT As String = "TXT_PASSWORD_HINT" & mKEY_KUGI  'パスワードヒント
    Public Const KEY_CHKPASSWORDHINT As String = "CHK_PASSWORD_HINT" & mKEY_KUGI  'パスワードヒント使用
    Public Const KEY_CHKSAVEFILELIST As String = "CHK_SAVE_FILE_LIST" & mKEY_KUGI  'ファイル一覧リスト確認
    Public Const KEY_TXTGROUP As String = "TXT_GROUP" & mKEY_KUGI  'グループ
    Public Const KEY_TXTPREVTIME As String = "TXT_PREVTIME" & mKEY_KUGI  '同一年月を含む(拡張子は除く)ファイルを上書き確認

    Public Const KEY_FILEEXTEND As String = "FILEEXTEND" & mKEY_KUGI 'ファイル拡張子

    ''' <summary>
    ''' One definition's settings as held in memory; pGetSaveZipName2SettingInfo fills it from a
    ''' file on read and serialises it on save, and fields whose keys are absent keep their default
    ''' (Nothing or False).
    ''' </summary>
    Public Structure pinfZipSetting '圧縮定義設定情報
        Public DefineName As String
        Public TxtPassword As String
        Public ChkAddComment As Boolean
        Public TxtPath As String
        Public ChkPutFolder As Boolean
        Public ChkNoArcPath As Boolean
        Public strPasswordSelect As String
        Public TxtHeader As String
        Public ChkFileNameZipName As Boolean
        Public ChkAddFileHeader As Boolean
        Public ChkSaveFileList As Boolean
        Public ChkExtendXLS As Boolean
        Public ChkFileTime As Boolean
        Public ChkPasswordFileText As Boolean
        Public txtPasswordHint As String
        Public ChkPasswordHint As Boolean
        Public txtGroup As String
        Public txtListNo As String
        Public strFileSetting As String
        Public txtPrevTime As String
        ''' <summary>
        ''' This field and the next are neither read nor written by pGetSaveZipName2SettingInfo, so
        ''' they are not persisted here.
        ''' </summary>
        Public ChkPassToDay As Boolean  '前日
        Public ChkPassMonth As Boolean  '前月
    End Structure

    '定義ファイルのパスを作成しファイル名称を追加する
    Public Function pGetFileName2DefineList() As String
        ' Ensures the application's own folder exists before returning the full path of
        ' ArcName.lst inside it, so callers can open or create the list without checking the
        ' folder.
        Dim strRet As String = basFile.pAdd_PathFile(basFile.pGetPath2GalratecAppExeRoute, basFile.pGetApp2RouteName)
        basFile.pCreatePath(strRet)
        Return basFile.pAdd_PathFile(strRet, pFILE_ZIPDEFINELIST)
    End Function

    '作成する圧縮名称からパスを作成する
    Public Function pGetZipName2Path(strArcName As String, Optional bolCreatePath As Boolean = True) As String
        ' Result is <root>\Setting\<strArcName>; with the default bolCreatePath the folder is
        ' created as a side effect, even when the caller only intends to read.
        Dim strRet As String = pGetZipPathSetting()
        strRet = basFile.pAdd_PathFile(strRet, strArcName)
        If bolCreatePath Then basFile.pCreatePath(strRet)
        Return (strRet)
    End Function

    '圧縮するフォルダの情報を保存するフォルダ情報を取得する
    Public Function pGetZipPathSetting() As String
        ' Root under which each definition gets its own subfolder holding ArcSetting.ini.
        Return basFile.pAdd_PathFile(basFile.pGetPath2GalratecAppExeRoute, pPATH_SETTING)
    End Function

    '圧縮名称に対応する情報を保存する。
    Public Function pGetSaveZipName2SettingInfo(strZipDefineName As String, bolGet As basComm.eGetSave, ByRef infSet As pinfZipSetting, Optional bolImpExp As Boolean = False, Optional strFileImpExp As String = "", Optional bolPutErrorMsg As Boolean = False) As basComm.eRetCode

        Dim rRet As basComm.eRetCode
        Dim strPath As String = pGetZipName2Path(strZipDefineName, True)
        Dim strFILE As String = basvalroNex.pFILE_ARCSETTING
        Dim strRead As String
        Dim strModeName As String
        Dim nPos As Integer = 0
        Dim rTemp As Double = 0.0
        Dim strKugi As String
        Dim strListNo As String = ""
        Dim strfileInfo As String = ""
        Dim bolUnicode As Boolean = False
        Dim bolOnOff As Boolean = False
        Dim infNoSetting As pinfZipSetting = Nothing
        Dim strDefine As String = ""

        Dim cWrite As System.IO.StreamWriter

        ' If the name, passed through basComm.pIn2String, equals the blank or the new-entry
        ' placeholder, the function returns before any reading or writing happens.
        If basComm.pIn2String(strZipDefineName, False, "", False) = pMSG_NO Then Return (rRet)
        If basComm.pIn2String(strZipDefineName, False, "", False) = pMSG_NEW Then Return (rRet)

        ' In import/export mode the caller's file is used instead of the per-definition ini, and
        ' every key is prefixed with "<name>_" so several definitions can share one file without
        ' their keys colliding.
        If bolImpExp = True Then
            strFILE = strFileImpExp
            strDefine = strZipDefineName & "_"
        Else
            strFILE = basFile.pAdd_PathFile(strPath, strFILE)
        End If
        ' Records which file was used; on a read the structure is reset below, so this field is
        ' set again right after.
        infSet.strFileSetting = strFILE

        If bolGet = basComm.eGetSave.eGet Then

            strModeName = "圧縮設定:読込み処理"

            ' Clears every field first so values from a previous definition cannot leak into this
            ' one when its file lacks some keys.
            infSet = infNoSetting
            infSet.strFileSetting = strFILE

            ' A missing file is not an error: the caller gets an empty structure holding only
            ' strFileSetting.
            If Not System.IO.File.Exists(strFILE) Then Return (rRet)

            Dim rsFileInfo As System.IO.StreamReader = New System.IO.StreamReader(strFILE)
            Try

                Do
                    strRead = rsFileInfo.ReadLine()

                    ' At end of file ReadLine returns Nothing, which VB treats as equal to "", so
                    ' this Continue Do jumps to the Until test and ends the loop.
                    If strRead = "" Then Continue Do

                    ' Splits at the first colon only, so values may contain colons:
                    ' "PUT_PATH:C:\out" gives key "PUT_PATH:" and value "C:\out".
                    nPos = InStr(strRead, mKEY_KUGI)
                    If nPos <= 0 Then Continue Do

                    strKugi = Mid(strRead, 1, nPos)
                    strfileInfo = Mid(strRead, nPos + 1)
                    ' Any value other than "true" in any letter case reads as False, so a flag
                    ' line with a blank or malformed value turns the option off.
                    If UCase(strfileInfo) = "TRUE" Then
                        bolOnOff = True
                    Else
                        bolOnOff = False
                    End If

                    Select Case strKugi
                        Case (strDefine & KEY_DEFINENAME)
                            infSet.DefineName = strfileInfo
                        ' The mere presence of this key switches password decoding on; its value
                        ' is ignored, and it must precede the PASSWORD line, as the save order
                        ' below ensures.
                        Case (strDefine & KEY_PASSWORD_ENCODED)
                            bolUnicode = True
                        Case (strDefine & KEY_PASSWORD)
                            If bolUnicode = False Then
                                infSet.TxtPassword = strfileInfo
                            Else
                                ' Files without the encoded marker are taken to hold the password
                                ' as plain text.
                                infSet.TxtPassword = basComm.pBase64Decode(strfileInfo, "UTF-8")
                            End If
                        Case (strDefine & KEY_PASSWORDSELECT)
                            infSet.strPasswordSelect = strfileInfo
                        Case (strDefine & KEY_CHKPASSWORDFILETEXT)
                            infSet.ChkPasswordFileText = bolOnOff
                        Case (strDefine & KEY_CHKPASSWORDTEXTADD)
                            infSet.ChkAddComment = bolOnOff
                        Case (strDefine & KEY_PATHPUT)
                            infSet.TxtPath = strfileInfo
                        Case (strDefine & KEY_CHKPATHPUTCURRFILE)
                            infSet.ChkPutFolder = bolOnOff
                        Case (strDefine & KEY_CHKZIPFILEPATHNON)
                            infSet.ChkNoArcPath = bolOnOff
                        Case (strDefine & KEY_CHKFILENAMEZIPNAME)
                            infSet.ChkFileNameZipName = bolOnOff
                        Case (strDefine & KEY_CHKFILENAMETIMEADD)
                            infSet.ChkFileTime = bolOnOff
                        Case (strDefine & KEY_CHKEXTENDXLSADD)
                            infSet.ChkExtendXLS = bolOnOff
                        Case (strDefine & KEY_HEADERADD)
                            infSet.TxtHeader = strfileInfo
                        Case (strDefine & KEY_CHKZIPFILEHEADERADD)
                            infSet.ChkAddFileHeader = bolOnOff
                        Case (strDefine & KEY_TXTLISTNO)
                            infSet.txtListNo = strfileInfo
                        Case (strDefine & KEY_TXTPASSWORDHINT)
                            infSet.txtPasswordHint = strfileInfo
                        Case (strDefine & KEY_CHKPASSWORDHINT)
                            infSet.ChkPasswordHint = bolOnOff
                        Case (strDefine & KEY_TXTGROUP)
                            infSet.txtGroup = strfileInfo
                        Case (strDefine & KEY_TXTPREVTIME)
                            infSet.txtPrevTime = strfileInfo
                        Case (strDefine & KEY_CHKSAVEFILELIST)
                            infSet.ChkSaveFileList = bolOnOff
                    End Select
                Loop Until strRead Is Nothing
                rsFileInfo.Close()
            Catch ex As Exception
                rRet = basComm.eRetCode.failed
                If bolPutErrorMsg Then MsgBox("Read Error" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "確認")
            End Try
        Else
            strModeName = "圧縮設定:保存処理"
            ' The per-definition file is rewritten from scratch; if it cannot be deleted, the
            ' function returns before writing anything.
            If bolImpExp = False Then
                If System.IO.File.Exists(strFILE) Then
                    Try
                        System.IO.File.Delete(strFILE)
                    Catch ex As Exception
                        If bolPutErrorMsg Then MsgBox("Delete Error" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "確認")
                    End Try
                    If System.IO.File.Exists(strFILE) Then Return (rRet)
                End If
            End If
            ' Saving always writes the password Base64-encoded, so the marker line below is always
            ' written as True.
            bolUnicode = True

            ' The second argument is the append flag: export mode adds to the shared file, while
            ' normal saves create a new one.
            cWrite = New System.IO.StreamWriter(strFILE, bolImpExp)

            Try
                cWrite.WriteLine("------------------------------------------------------")
                ' These header lines are skipped on read: the dashed lines have no colon, and "#
                ' File Make Date:" matches no key.
                cWrite.WriteLine("# File Make Date:" + Format(Now(), "yyyy/MM/dd HH:mm:ss"))
                cWrite.WriteLine("------------------------------------------------------")

                cWrite.WriteLine(strDefine + KEY_DEFINENAME + strZipDefineName)
                cWrite.WriteLine(strDefine + KEY_PASSWORD_ENCODED + bolUnicode.ToString)
                ' The _00, _01 and _02 lines store the user name, the save time and the computer
                ' name in Base64; the read loop has no case for them, so they are never loaded
                ' back.
                cWrite.WriteLine(strDefine + KEY_PASSWORD_00 + basComm.pBase64Encode(basComm.pGetUserName(), "UTF-8"))
                cWrite.WriteLine(strDefine + KEY_PASSWORD_01 + basComm.pBase64Encode(Now.ToString("yyyyMMddHHmmss"), "UTF-8"))
                ' A string field left Nothing (its key missing from the file read) is written empty.
                cWrite.WriteLine(strDefine + KEY_PASSWORD + basComm.pBase64Encode(basComm.pIn2String(infSet.TxtPassword, False, "", False), "UTF-8"))
                cWrite.WriteLine(strDefine + KEY_PASSWORD_02 + basComm.pBase64Encode(basComm.pGetComputerName(), "UTF-8"))
                cWrite.WriteLine(strDefine + KEY_PASSWORDSELECT + basComm.pIn2String(infSet.strPasswordSelect, False, "", False))
                cWrite.WriteLine(strDefine + KEY_CHKPASSWORDFILETEXT + infSet.ChkPasswordFileText.ToString)
                cWrite.WriteLine(strDefine + KEY_CHKPASSWORDTEXTADD + infSet.ChkAddComment.ToString)
                cWrite.WriteLine(strDefine + KEY_PATHPUT + basComm.pIn2String(infSet.TxtPath, False, "", False))
                cWrite.WriteLine(strDefine + KEY_CHKPATHPUTCURRFILE + infSet.ChkPutFolder.ToString)
                cWrite.WriteLine(strDefine + KEY_CHKZIPFILEPATHNON + infSet.ChkNoArcPath.ToString)
                cWrite.WriteLine(strDefine + KEY_CHKFILENAMEZIPNAME + infSet.ChkFileNameZipName.ToString)
                cWrite.WriteLine(strDefine + KEY_CHKFILENAMETIMEADD + infSet.ChkFileTime.ToString)
                cWrite.WriteLine(strDefine + KEY_CHKEXTENDXLSADD + infSet.ChkExtendXLS.ToString)
                cWrite.WriteLine(strDefine + KEY_HEADERADD + basComm.pIn2String(infSet.TxtHeader, False, "", False))
                cWrite.WriteLine(strDefine + KEY_CHKZIPFILEHEADERADD + infSet.ChkAddFileHeader.ToString)
                cWrite.WriteLine(strDefine + KEY_TXTLISTNO + basComm.pIn2String(infSet.txtListNo, False, "", False))
                cWrite.WriteLine(strDefine + KEY_TXTPASSWORDHINT + basComm.pIn2String(infSet.txtPasswordHint, False, "", False))
                cWrite.WriteLine(strDefine + KEY_CHKPASSWORDHINT + infSet.ChkPasswordHint.ToString)
                cWrite.WriteLine(strDefine + KEY_TXTGROUP + basComm.pIn2String(infSet.txtGroup, False, "", False))
                cWrite.WriteLine(strDefine + KEY_TXTPREVTIME + basComm.pIn2String(infSet.txtPrevTime, False, "", False))
                cWrite.WriteLine(strDefine + KEY_CHKSAVEFILELIST + infSet.ChkSaveFileList.ToString)
            Catch ex As Exception
                rRet = basComm.eRetCode.failed
                If bolPutErrorMsg Then MsgBox("Write Error" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "確認")
            Finally
                ' Closed on an error too, so the lines written stay and an export can append the next.
                cWrite.Close()
            End Try
        End If

        Return (rRet)
    End Function

    'エクスポートファイル作成
    Public Function pExport2FileDefine() As basComm.eRetCode
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed

        Dim strPath As String = basFile.pGetPath2DeskTop        '保存先（自分自身）
        Dim strDefineName() As String                           '定義一覧名称
        Dim nPos As Integer = -1                                '定義の数
        Dim strDefineList As String = pGetFileName2DefineList() '定義ファイル
        Dim strFileInfo As String = ""
        Dim MSG1 As String = ""
        Dim i As Integer = 0
        Dim infNoSetting As pinfZipSetting = Nothing
        Dim strFILE As String = pFILE_EXPORT
        Dim bolERR As Boolean = False

        ' Without the name list there is nothing to export; rRet stays failed and only a message
        ' is shown.
        If System.IO.File.Exists(strDefineList) = False Then

            MSG1 = "圧縮ファイルの定義を保存したファイルが存在しません."

            MsgBox(MSG1, MsgBoxStyle.Critical, "確認")

        Else
            '読込み->定義名称の一覧を取得
            Dim rsFileList As System.IO.StreamReader = New System.IO.StreamReader(strDefineList)

            Try
                Do
                    strFileInfo = rsFileList.ReadLine()
                    ' Placeholder and blank entries are dropped, so a list of "  ", "Daily", "",
                    ' "Weekly" yields nPos = 1 and names {"Daily", "Weekly"}.
                    If strFileInfo = pMSG_NEW Then Continue Do
                    If strFileInfo = pMSG_NO Then Continue Do
                    If strFileInfo = "" Then Continue Do
                    nPos += 1
                    ReDim Preserve strDefineName(nPos)
                    strDefineName(nPos) = strFileInfo
                Loop Until strFileInfo Is Nothing
                rsFileList.Close()
            Catch ex As Exception
                MSG1 = "pExport2FileDefine."
                MSG1 += vbCrLf & "定義ファイルの保存ファイル読み込みでエラーがありました."
                MSG1 += vbCrLf & " " & ex.Message
                MSG1 += vbCrLf & "のエラーがありました."
                MsgBox(MSG1, MsgBoxStyle.Critical, "確認")
            End Try

            If nPos > -1 Then
                'エクスポート処理
                strFILE = basFile.pAdd_PathFile(strPath, strFILE)
                If System.IO.File.Exists(strFILE) Then
                    Try
                        System.IO.File.Delete(strFILE)
                    Catch ex As Exception
                        MsgBox("Delete Error" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "確認")
                    End Try
                End If
                Dim cWrite As System.IO.StreamWriter
                cWrite = New System.IO.StreamWriter(strFILE)
                Try

                    cWrite.WriteLine("------------------------------------------------------")
                    cWrite.WriteLine("# File Make Date:" + Format(Now(), "yyyy/MM/dd HH:mm:ss"))
                    cWrite.WriteLine("------------------------------------------------------")

                    ' These unprefixed DEFINENAME lines form the index that pGetImportDefineList
                    ' reads back; the settings appended later use "<name>_DEFINENAME:" and are not
                    ' counted by it.
                    For i = 0 To nPos
                        cWrite.WriteLine(KEY_DEFINENAME + strDefineName(i))
                    Next
                Catch ex As Exception
                    MsgBox("Write Error" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "確認")
                Finally
                    cWrite.Close()
                End Try

                ' Each definition is loaded from its own ini into a reused structure; this is safe
                ' because the read resets the structure first.
                For i = 0 To nPos
                    rRet = pGetSaveZipName2SettingInfo(strDefineName(i), basComm.eGetSave.eGet, infNoSetting)
                    If rRet = basComm.eRetCode.failed Then
                        bolERR = True
                    End If
                    ' Appends the definition to the export file with the "<name>_" prefix, adding
                    ' its own dated header block each time.
                    rRet = pGetSaveZipName2SettingInfo(strDefineName(i), basComm.eGetSave.eSave, infNoSetting, True, strFILE)
                    If rRet = basComm.eRetCode.failed Then
                        bolERR = True
                    End If
                Next
            End If
        End If

        If bolERR Then
            MSG1 = "pExport2FileDefine."
            MSG1 += vbCrLf & "ExportFile作成に失敗しました."
            MsgBox(MSG1, MsgBoxStyle.Critical, "確認")

        End If
        ' The value returned comes from the last save call only; earlier failures are reported
        ' through bolERR's message but are not reflected in rRet.
        Return (rRet)
    End Function

    ''' <summary>
    ''' Collects the definition names listed in an export file; the caller can then read each one
    ''' with pGetSaveZipName2SettingInfo in import mode, passing this file.
    ''' </summary>
    Public Function pGetImportDefineList(strFile As String, ByRef rDefineName() As String) As basComm.eRetCode
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed

        Dim MSG1 As String = ""
        Dim strRead As String = ""
        Dim strKugi As String = ""
        Dim strInfo As String = ""
        Dim nLen As Integer = -1
        Dim nPos As Integer = 0
        ' The array always leaves with at least one slot, so on failure the caller gets a single
        ' empty element rather than Nothing.
        ReDim rDefineName(0)

        If System.IO.File.Exists(strFile) = False Then
            MSG1 = "圧縮ファイルの定義を保存したファイルが存在しません."
            MsgBox(MSG1, MsgBoxStyle.Critical, "確認")
            Return (rRet)
        Else
            Dim rsFileInfo As System.IO.StreamReader = New System.IO.StreamReader(strFile)
            Try
                Do
                    strRead = rsFileInfo.ReadLine()
                    If strRead = "" Then Continue Do
                    nPos = InStr(strRead, mKEY_KUGI)
                    If nPos <= 0 Then Continue Do

                    strKugi = Mid(strRead, 1, nPos)
                    strInfo = Mid(strRead, nPos + 1)

                    ' Only exact "DEFINENAME:" keys count, which skips the prefixed
                    ' "Daily_DEFINENAME:" lines that carry the full settings.
                    If strKugi <> KEY_DEFINENAME Then Continue Do

                    nLen += 1
                    ReDim Preserve rDefineName(nLen)
                    rDefineName(nLen) = strInfo

                Loop Until strRead Is Nothing
                rsFileInfo.Close()
                ' nLen is still -1 when no DEFINENAME line was found; that case is reported as
                ' failed even though the file was read.
                If nLen = -1 Then
                    MSG1 = "指定ファイルに有効な定義がありませんでした."
                    MsgBox(MSG1, MsgBoxStyle.Critical, "確認")
                Else
                    rRet = basComm.eRetCode.ok
                End If
            Catch ex As Exception
                MsgBox("Read Error" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "確認")
            End Try
        End If
        Return (rRet)
    End Function

    '乱数によりパスワードを作る。
    Public Function pCreatePassword2Random(Optional intLen As Integer = 7) As String
        ' Draws each character from 36 symbols (10 digits and 26 letters) using a cryptographic
        ' generator; intLen = 0 gives an empty string.
        Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder(intLen)
        Dim s As String = "0123456789" &
                          "abcdefghijk" &
                          "lmnopqrstuv" &
                          "wxyz"
        Dim r As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
        Dim bytRand(3) As Byte
        Dim i As Integer
        Dim strTemp As String = ""
        For i = 0 To intLen - 1
            r.GetBytes(bytRand)
            ' Four random bytes form an unsigned 32-bit number reduced modulo 36 to an index into
            ' s.
            Dim k As Integer = CInt(BitConverter.ToUInt32(bytRand, 0) Mod CUInt(s.Length))
            Dim c As Char = s(k)

            ' Case depends on the index parity, so each letter always comes out in the same case:
            ' k = 12 ('c') gives "C", and k = 11 ('b') stays "b"; digits are unchanged.
            If ((k Mod 2) = 0) Then
                strTemp = UCase(c)
            Else
                strTemp = LCase(c)
            End If
            sb.Append(strTemp)
        Next i
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Maps a stored short label such as "乱数" to its long display text; an unknown label returns
    ''' "".
    ''' </summary>
    Public Function pPasswordShortName2select(strIn As String) As String
        Dim strRet As String = ""
        Select Case strIn
            Case pMSG_PASSWORD_当日S
                strRet = pMSG_PASSWORD_当日
            Case pMSG_PASSWORD_年月S
                strRet = pMSG_PASSWORD_年月
            Case pMSG_PASSWORD_乱数S
                strRet = pMSG_PASSWORD_乱数
            Case pMSG_PASSWORD_固定S
                strRet = pMSG_PASSWORD_固定
            Case pMSG_PASSWORD_固定年月S
                strRet = pMSG_PASSWORD_固定年月
            Case pMSG_PASSWORD_固定当日S
                strRet = pMSG_PASSWORD_固定当日
            Case pMSG_PASSWORD_なしS
                strRet = pMSG_PASSWORD_なし
        End Select
        Return (strRet)
    End Function
    ''' <summary>
    ''' Reverse of pPasswordShortName2select, so a known label survives a round trip through both
    ''' functions; unknown text returns "".
    ''' </summary>
    Public Function pPasswordSelect2ShortName(strIn As String) As String
        Dim strRet As String = ""
        Select Case strIn
            Case pMSG_PASSWORD_当日
                strRet = pMSG_PASSWORD_当日S
            Case pMSG_PASSWORD_年月
                strRet = pMSG_PASSWORD_年月S
            Case pMSG_PASSWORD_乱数
                strRet = pMSG_PASSWORD_乱数S
            Case pMSG_PASSWORD_固定
                strRet = pMSG_PASSWORD_固定S
            Case pMSG_PASSWORD_固定年月
                strRet = pMSG_PASSWORD_固定年月S
            Case pMSG_PASSWORD_固定当日
                strRet = pMSG_PASSWORD_固定当日S
            Case pMSG_PASSWORD_なし
                strRet = pMSG_PASSWORD_なしS
        End Select
        Return (strRet)
    End Function
End Module
