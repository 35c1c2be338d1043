' Keeps the form's zip-definition combo box, file-extension combo box and log list in step with
' files on disk. ChkZipFileSetting scans a settings folder for .ini definition files and rebuilds
' LstDefineName from them. It then adds new names to CmbZipNm, drops combo entries that have no
' matching file, and saves the list. mbolClear is True while that scan runs. GetSaveFileExtend
' loads or stores FileExtend.lst one extension per line, with mReadRun set during the work, and
' OutPutToLogFile rewrites the log file from LstLog under a short header.
Option Explicit On
Imports System.Windows.Forms
Imports System.IO

Partial Public Class frmZipPassword
    Inherits System.Windows.Forms.Form

    '######################################################################################
    '   各種Routine(Private)
    '######################################################################################

#Region "Zip設定関連"

    Private Sub ChkZipFileSetting()
        Dim strSetPath As String = pGetZipPathSetting()
        Dim pinfList() As pinfFile = Nothing
        Dim dblSize As Double = Nothing
        Dim strEx As String = "ini"
        Dim i As Integer = Nothing
        Dim intZip As Integer = Nothing
        Dim strChkNm As String = ""
        Dim bolCheck As Boolean = Nothing
        Dim strDelList() As String = Nothing
        Dim intDelCnt As Integer = -1
        ' The current label text is kept so it can be put back at the end, on the failure jump as
        ' well as the normal path.
        Dim strLblMessage As String = lblMessage.Text

        Dim fileDel As String = pGetFileName2DefineList()

        Dim retDel As eRetCode = eRetCode.failed
        Dim strDelMsg As String = ""

        ' mbolClear stays True until the final lines, which both the normal path and the failure
        ' jump reach.
        mbolClear = True

        ' Slot 0 exists from the start and intDelCnt begins at -1, so the first queued removal
        ' lands in slot 0.
        ReDim strDelList(0)

        '   ファイルのチェックを行い、ファイルの存在を確認
        pRetVal = pGetPath2FileList(strSetPath, pinfList, dblSize, True, strEx, False, True, Me.lblMessageFind, Date.MinValue)
        ' If listing fails while the combo still has names, the file named by
        ' pGetFileName2DefineList is deleted and the names are reloaded. The delete result in
        ' retDel is not checked.
        If pRetVal = eRetCode.failed Then
            If Me.CmbZipNm.Items.Count > 0 Then
                retDel = pFileDelete(fileDel, strDelMsg)
                Call GetSaveZipDefineNm(eGetSave.eGet, False)
            End If
            GoTo ChkZipFileSettingErr
        End If

        '   LstDefineList デファインファイル名一覧作成
        LstDefineName.Items.Clear()

        Call ShowlblMessage(True, "圧縮ファイル定義のチェックです...")
        ' DoEvents lets the progress message paint before the scan loops run.
        Application.DoEvents()

        '   CmbZipNmコンボボックス作成
        For i = 0 To UBound(pinfList)
            bolCheck = False
            ' The last path element of each file becomes its definition name.
            strChkNm = pGetFilePathName2LastPathName(pinfList(i).FullName)

            ' Every name goes into LstDefineName, but it is added to CmbZipNm only when a linear
            ' search finds no equal entry, so duplicates are not created.
            Call pAddListBoxItem(strChkNm, Me.LstDefineName, True, False, False, False, False, False, True)

            For intZip = 0 To CmbZipNm.Items.Count - 1
                If CmbZipNm.Items.Item(intZip) = strChkNm Then
                    bolCheck = True
                    Exit For
                End If
            Next intZip

            If bolCheck = False Then
                Me.CmbZipNm.Items.Add(strChkNm)
            End If
        Next

        ' In this second pass, any combo entry that matches no name in LstDefineName is queued for
        ' removal, while pMSG_NEW and pMSG_NO are always kept. For example, combo {pMSG_NEW, A, B}
        ' with files {A} gives strDelList = {B} and intDelCnt = 0.
        For intZip = 0 To CmbZipNm.Items.Count - 1
            bolCheck = False
            Select Case CmbZipNm.Items(intZip).ToString()
                Case pMSG_NEW
                    bolCheck = True
                    GoTo ChkZipFileSettingNext
                Case pMSG_NO
                    bolCheck = True
                    GoTo ChkZipFileSettingNext
                Case Else
            End Select
            For i = 0 To LstDefineName.Items.Count - 1
                If CmbZipNm.Items(intZip).ToString() = LstDefineName.Items(i).ToString() Then
                    bolCheck = True
                    Exit For
                End If
            Next
ChkZipFileSettingNext:
            If bolCheck = False Then
                intDelCnt = intDelCnt + 1
                ' Removal waits until after the loop, because removing items inside it would shift
                ' the indices being walked and skip entries.
                ReDim Preserve strDelList(intDelCnt)
                strDelList(intDelCnt) = CmbZipNm.Items(intZip)
            End If
        Next intZip

        If intDelCnt > -1 Then
            For intZip = 0 To intDelCnt
                CmbZipNm.Items.Remove(strDelList(intZip))
            Next

            ' The list is saved only when at least one entry was removed.
            Call GetSaveZipFileList(eGetSave.eSave)
        End If

ChkZipFileSettingEnd:
        Call ShowlblMessage(False, "圧縮ファイル定義のチェックです...")

' The failure jump joins here, so the label text and mbolClear are restored on both paths.
ChkZipFileSettingErr:
        lblMessage.Text = strLblMessage

        mbolClear = False

    End Sub

#End Region

    ''' <summary>
    ''' Shows a new frmExcel without waiting, sets pMainFormShow, and clears this form's owner.
    ''' </summary>
    Private Sub OpenfrmExcel()
        Dim fExcel As New frmExcel
        pMainFormShow = True        'フォームの画面表示
        Me.Owner = Nothing
        fExcel.Show()
    End Sub

#Region "ファイル拡張子"

    '----------------------------------------------------------------------
    '   機能        :   暗号化ファイル拡張子一覧の読込み/保存
    '   Argment     :   bolGet  eSave:保存/eGet:読込み
    '               :   bolFormClose As Boolean = False
    '----------------------------------------------------------------------
    Private Sub GetSaveFileExtend(ByVal bolGet As eGetSave, Optional ByVal bolFormClose As Boolean = False)
        Dim strList As String = ""
        Dim strMode As String = ""
        Dim strMsg As String = ""
        Dim strFolderRead As String = ""
        Dim strErr As String = ""

        '   ユーザ設定ファイルの読込み
        mReadRun = True

        ' The folder is built from the app route and the app name, then created if missing, so the
        ' later file calls have a directory to use.
        strFolderRead = pAdd_PathFile(pGetPath2GalratecAppExeRoute(), pGetApp2RouteName())
        Call pCreatePath(strFolderRead)
        strList = pAdd_PathFile(strFolderRead, "FileExtend.lst")

        If bolGet = eGetSave.eGet Then
            strMode = "読込み処理(GetSaveArcFileNm)"
            Dim srRead As System.IO.StreamReader
            Dim strData As String

            CmbFileExtend.Items.Clear()

            ' A missing list file leaves the combo empty, because it was cleared just above.
            If File.Exists(strList) = False Then
                GoTo GetSaveFileExtendFileNone
            End If

            CmbTemp.Sorted = True
            srRead = New System.IO.StreamReader(strList)
            Try
                ' The loop runs until ReadLine returns Nothing. Blank lines and the final Nothing
                ' are both skipped, because VB compares Nothing as equal to "".
                Do
                    strData = srRead.ReadLine()
                    If strData <> "" Then
                        Call pAddComboBoxItem(strData, Me.CmbFileExtend, True, False, False)
                    End If
                Loop Until strData Is Nothing
            Catch ex As Exception
                strErr = "GetSaveFileExtend Read Error"
                strErr = strErr & vbCrLf & " " & ex.Message
                MsgBox(strErr, MsgBoxStyle.Critical, "確認")
            Finally
                srRead.Close()
            End Try

GetSaveFileExtendFileNone:

        Else
            strMode = "保存処理(GetSaveFileExtend)"
            ' An existing file is deleted first. If it still exists afterwards, saving is skipped
            ' and only mReadRun is reset.
            If System.IO.File.Exists(strList) Then
                System.IO.File.Delete(strList)
                If System.IO.File.Exists(strList) Then
                    GoTo getSaveFileExtendEnd
                End If
            End If
            Dim strData As String
            Dim i As Integer
            Dim srSave As StreamWriter
            srSave = New StreamWriter(strList)
            Try
                ' Extensions are written in the combo's current order, one per line, which is the
                ' format the read branch expects.
                For i = 0 To Me.CmbFileExtend.Items.Count - 1
                    strData = Me.CmbFileExtend.Items(i).ToString()
                    srSave.WriteLine(strData)
                Next
            Catch ex As Exception
                strErr = "GetSaveFileExtend Save Error"
                strErr = strErr & vbCrLf & " " & ex.Message
                MessageBox.Show(Me, strErr, "確認",
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                srSave.Close()
            End Try
        End If

getSaveFileExtendEnd:
        mReadRun = False    '   読込み処理中の判定の解除
    End Sub

#End Region

    '----------------------------------------------------------------------
    '   機能        :   ログファイルを作成する
    '               :   
    '   Argment     :   bolErr  true/false
    '----------------------------------------------------------------------

#Region "内部ファイル保存(ログファイル)"
    ''' <summary>
    ''' The log path is the application path joined with mFILE_LOG.
    ''' </summary>
    Private Function GetLogFileFull() As String
        Return pAdd_PathFileNet(pGetAppPath(), mFILE_LOG)
    End Function

    ''' <summary>
    ''' bolErr only decides whether the user is asked to open the file once it is written. The file
    ''' is written the same way either way.
    ''' </summary>
    Private Sub OutPutToLogFile(ByVal bolErr As Boolean)
        Dim strMsg As String = ""
        Dim intCnt As Integer = 0
        Dim logFileFull As String = ""
        Dim fs As IO.StreamWriter = Nothing
        logFileFull = GetLogFileFull()

        Try
            '   既に存在する場合は削除
            If System.IO.File.Exists(logFileFull) Then
                System.IO.File.Delete(logFileFull)
                If System.IO.File.Exists(logFileFull) Then
                    strMsg = "ログファイルが使用中のようです."
                    strMsg = strMsg & vbCrLf & " File : " & mFILE_LOG
                    MessageBox.Show(Me, strMsg, "確認",
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            ' The file is opened with append set to False and Shift-JIS encoding.
            fs = New IO.StreamWriter(logFileFull, False,
                System.Text.Encoding.GetEncoding("Shift-JIS"))

            fs.WriteLine("#-----------------------------------")
            fs.WriteLine("# App      : " & pGetAppExeName())
            fs.WriteLine("# Version  : " & pGetAppVersion(True))
            fs.WriteLine("# Date     : " & Now.ToString("yyyy/MM/dd HH:mm:ss"))
            fs.WriteLine("#-----------------------------------")
            fs.WriteLine("")
            ' Each LstLog item is written as one line through its ToString.
            For intCnt = 0 To LstLog.Items.Count - 1
                fs.WriteLine(LstLog.Items(intCnt))
            Next
            fs.Close()

            If bolErr = False Then
            Else
                Dim Ret As MsgBoxResult = MsgBoxResult.No
                strMsg = "ログファイルを開きますか?"

                Ret = MessageBox.Show(Me, strMsg, "確認",
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                ' The DialogResult returned by MessageBox.Show is compared with MsgBoxResult.No.
                ' The two enums share the same value for No, so the comparison holds.
                If Ret = MsgBoxResult.No Then
                Else
                    pOpenExplorer(logFileFull)
                End If
            End If

        Catch ex As Exception
            ' On failure, the writer is closed if it was opened, so the file handle is released
            ' before the message appears.
            If fs IsNot Nothing Then fs.Close()
            strMsg = "OutPugToLogFile.でエラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strMsg, "確認",
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer components are released only on an explicit dispose, and the Finally block
            ' makes sure the base form is disposed as well.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。

End Class
