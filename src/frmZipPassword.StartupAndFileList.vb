' Runs the compression form's startup, its command-line mode and the list of files to compress.
' Load restores saved settings and definition names, refreshes the Send To entries and fills the
' password-method combo. Shown handles startup in one of two ways. With file arguments, it fills
' LstFile, runs StartZip unattended and exits when mZipError stays False. Otherwise it finishes
' interactive setup. Choosing a definition in CmbZipNm resets the form through FormIni, then
' reloads that definition's settings and file list from disk; mReadRun quiets list handlers during
' loads, and mbolClear quiets the combo handler during FormIni.
Imports System.IO


Partial Public Class frmZipPassword
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------
    '処理概要：フォームロード時処理
    '機能　　：
    '作成日　：2020/07/18
    '---------------------------------------------------
    Private Sub frmZipPassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both the form and LstFile accept drops so paths can be dragged in; keeping LstFile
        ' unsorted preserves the order in which items are added, which is the order
        ' GetSaveZipFileList writes back to disk.
        AllowDrop = True
        LstFile.AllowDrop = True
        LstFile.Sorted = False

        ' Width starts at mWIDTH_MIN before the saved form settings are read on the next line.
        Me.Width = mWIDTH_MIN
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, False, False, True, False, False, False, False, False)
        ' The "num" tag marks TxtListNo for frmZipPassword_KeyPress, which only filters text boxes
        ' carrying this tag.
        Me.TxtListNo.Tag = "num"
        ' LstTempPath is hidden and laid exactly over LstFile; ChkTempFolder makes it visible when
        ' leftover temp files are found, so it then covers the file list.
        Me.LstTempPath.Visible = False
        Me.LstTempPath.Width = Me.LstFile.Width
        Me.LstTempPath.Height = Me.LstFile.Height
        Me.LstTempPath.Top = Me.LstFile.Top
        Me.LstTempPath.Left = Me.LstFile.Left
        ' Definition names must be in CmbZipNm before any later step selects or compares a name in
        ' that combo.
        Call GetSaveZipDefineNm(basComm.eGetSave.eGet)
        Me.lblMessage.Visible = False
        Me.lblMessageStatus.Visible = False
        Me.LstLog.Visible = False
        Me.CmdCloseLog.Visible = False

        ' The Windows 11 registration button is shown only when pIsWindows11 reports that system.
        Me.cmdWin11Reg.Visible = basComm.pIsWindows11()

        With Me.lblMessage
            ' Centres the label horizontally; dividing the vertical space by 2.5 instead of 2 puts
            ' it above the middle, e.g. form height 500 and label height 50 give Top = 450 / 2.5 =
            ' 180 rather than 225.
            .Left = (Me.Width - .Width) / 2 '横位置を中央に
            .Top = (Me.Height - .Height) / 2.5 '縦位置を中央に
            .Visible = False
            .BringToFront() 'コントロールを最前面にする
        End With

        ' The first check uses an empty name; if it reports ok, pDelApp2SendTo with the same empty
        ' name removes that entry before the current entries are examined.
        basComm.pRetVal = basFileForm.pChkApp2SendTo("") 'また、送るに設定があるかを確認
        If basComm.pRetVal = basComm.eRetCode.ok Then
            basComm.pRetVal = basFileForm.pDelApp2SendTo("") '以前の定義を削除
        Else
            '現行(送るに@定義がない場合)
        End If
        ' The extend entry name is mMSG_SENDTOHEADER followed by mMSG_SENDTOEXTEND_TEXT; failed
        ' means it is absent, so the button offers to set it, otherwise to delete it.
        basComm.pRetVal = basFileForm.pChkApp2SendTo(mMSG_SENDTOHEADER & mMSG_SENDTOEXTEND_TEXT)
        If basComm.pRetVal = basComm.eRetCode.failed Then
            CmdSendToExtend.Text = mMSG_SETSENDTOARCEXTEND
        Else
            CmdSendToExtend.Text = mMSG_DELSENDTOARCEXTEND
        End If
        ' SetComboBox runs once here, before the form and extension settings are read, so any
        ' stored password-method text can match an existing item.
        Call SetComboBox()
        Call GetSaveFormSetting(basComm.eGetSave.eGet)
        Call GetSaveFileExtend(basComm.eGetSave.eGet, False)



    End Sub

    '---------------------------------------------------
    '処理概要：フォーム再表示時
    '機能　　：
    '作成日　：2020/07/18
    '改定履歴：2023/07/25
    '---------------------------------------------------
    Private Sub frmZipPassword_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim bolRet As Boolean
        ' When pNGDomainTOA(True) returns True the application quits before any argument is read
        ' or the form is prepared.
        bolRet = basComm.pNGDomainTOA(True)
        If bolRet Then
            Call Application.Exit()
            Exit Sub
        End If

        ' In list mode Shown stops here, so the preparing label is never shown and buttons keep
        ' their Load state.
        If pListMode Then Exit Sub

        Dim aryComLine As String()
        Dim Idx As Integer = 0
        Dim strZipNm As String = pMSG_FREE
        Dim strFirstFileNm As String = ""
        Dim strCmbZipNm As String = ""
        Dim bolSendToStart As Boolean = False

        ' Cleared so the first-show block near the end appends the version to the title and runs
        ' ChkZipFileSetting.
        mActiveForm = False

        ' GetCommandLineArgs puts the executable path at index 0, so real arguments start at index
        ' 1 and UBound >= 1 means at least one was given.
        aryComLine = System.Environment.GetCommandLineArgs()

        ' The preparing label and disabled buttons stay in place until the end of this method, and
        ' the unattended path may exit before they are restored.
        basCommForm.pShowMessageLabel(Me, lblMessage, True, "準備中です...", 3)

        Call basCommForm.pEnabledCommandButton(Me, False, False, True)

        '引数を使用してファイルをドロップした場合(ダブルクリック)
        If UBound(aryComLine) >= 1 Then '引数はEXEを含めている為1以上で...

            ' Only the first argument is tested for /LIST and /EXCEL, and the comparison is
            ' case-sensitive; any other first argument sends every argument down the file path.
            If aryComLine(1) = "/LIST" Then
                'フォームのデザインを確認するための起動
                '最後にフォームを表示します.
                Call CmdWallpaper_Click(sender, e)

            ElseIf aryComLine(1) = "/EXCEL" Then
                'Excelを起動して実行
                Call OpenfrmExcel()

            Else
                '引数を使って処理の場合
                mbolSendToStart = True
                ' Setting Text to a listed item selects it, which can raise
                ' CmbZipNm_SelectedValueChanged and load that definition's settings and saved
                ' list.
                CmbZipNm.Text = pMSG_FREE

                Me.Focus()

                ' Takes the first argument starting with /P: in any case and keeps the text after
                ' its fourth character, e.g. "/p:Report" gives "Report"; with no such argument
                ' strZipNm stays pMSG_FREE.
                For Idx = 1 To UBound(aryComLine)
                    If InStr(UCase(aryComLine(Idx)), "/P:") = 1 Then
                        strZipNm = Mid(aryComLine(Idx), 4)
                        Exit For
                    End If
                Next

                ' When the name equals the extend keyword, the definition is not given but chosen
                ' by matching definition names against the first file's name.
                If strZipNm = mMSG_SENDTOEXTEND_TEXT Then '探して圧縮の場合
                    '引数のファイルリストを設定 (FreeZip の保存済みリストは除く)
                    LstFile.Items.Clear()
                    ' This first pass fills LstFile only so that the first file argument can be
                    ' read; /P: arguments are skipped wherever they appear.
                    For Idx = 1 To UBound(aryComLine)
                        If InStr(UCase(aryComLine(Idx)), "/P:") = 1 Then
                            Continue For
                        End If
                        LstFile.Items.Add(aryComLine(Idx))
                    Next

                    '最初のファイルのパスで、一致する圧縮名を設定する.
                    If LstFile.Items.Count >= 1 Then
                        ' The first file name is lower-cased and converted to narrow (half-width)
                        ' characters so that case and full-width differences do not block a match.
                        strFirstFileNm = LCase(basFile.pGetFilePathName2FileName(LstFile.Items(0)))  '最初の対象からファイル名を取得
                        strFirstFileNm = StrConv(strFirstFileNm, VbStrConv.Narrow)

                        '一致する定義を探す
                        For Idx = CmbZipNm.Items.Count - 1 To 0 Step -1
                            strCmbZipNm = LCase(CmbZipNm.Items(Idx))
                            strCmbZipNm = StrConv(strCmbZipNm, VbStrConv.Narrow)
                            If InStr(strCmbZipNm, "@") = 1 Then
                                Continue For
                            End If
                            If InStr(strFirstFileNm, strCmbZipNm) > 0 Then '一致した圧縮ファイル名
                                Me.CmbZipNm.Text = Me.CmbZipNm.Items(Idx)
                                bolSendToStart = True
                                Exit For
                            End If
                        Next
                    End If

                    '保存対象ファイルリスト初期化
                    LstFile.Items.Clear()
                    ' LstFile is rebuilt from the arguments because selecting a definition above
                    ' can run the change handler, which clears LstFile and loads that definition's
                    ' saved list; after this only the argument files remain.
                    LstFile.Sorted = False

                    '本来の引数ファイルリストを設定
                    For Idx = 1 To UBound(aryComLine)
                        If InStr(UCase(aryComLine(Idx)), "/P:") = 1 Then
                            Continue For
                        End If
                        LstFile.Items.Add(aryComLine(Idx))
                    Next


                Else
                    '決まった圧縮名のファイルに追加
                    CmbZipNm.Text = strZipNm
                    '保存対象ファイルリスト初期化
                    LstFile.Items.Clear()
                    ' As above, selecting strZipNm may have loaded the definition's saved list, so
                    ' the list is cleared and refilled with the argument files only.
                    For Idx = 1 To UBound(aryComLine)
                        If InStr(UCase(aryComLine(Idx)), "/P:") = 1 Then
                            Continue For
                        End If
                        LstFile.Items.Add(aryComLine(Idx))
                    Next
                End If

                ' Compresses immediately using the argument files; when mZipError stays False the
                ' application exits without showing the form, otherwise control falls through so
                ' the user gets the interactive form.
                StartZip(False, True, True, "")


                If mZipError = False Then
                    mbolExit = True
                    Application.Exit()
                    Exit Sub
                End If

            End If
        End If

        If mActiveForm Then

        Else
            ' Marks first-show setup done so the version suffix is appended to the title only
            ' here.
            mActiveForm = True
            Me.Text = Me.Text & " ver:" & basComm.pGetAppVersion(True)
            Call ChkZipFileSetting()
            ' A run of at-signs as the previous name means the next CmbZipNm change differs from
            ' it and loads the chosen definition, unless the text is exactly this string.
            mPrevZipNm = "@@@@@@@@@@@@@@@@@@@@"
            mbolClear = False
        End If

        ' Hides the preparing label and re-enables the command buttons disabled at the start.
        basCommForm.pShowMessageLabel(Me, lblMessage, False, "準備中です...", 3)

        Call basCommForm.pEnabledCommandButton(Me, True, False, True)

    End Sub
    '---------------------------------------------------
    '処理概要：キープレス
    '機能　　：
    '作成日　：2020/07/11
    '改定履歴：2023/07/10　数字入力のチェック追加
    '---------------------------------------------------
    Private Sub frmZipPassword_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress

        ' Only text boxes whose Tag is "num" are filtered; a Nothing tag exits before ToString is
        ' called on it.
        If TypeOf Me.ActiveControl Is TextBox Then
            If IsNothing(Me.ActiveControl.Tag) Then Exit Sub
            If Me.ActiveControl.Tag.ToString = "num" Then
                Select Case e.KeyChar
                    ' Digits and Backspace pass untouched; setting Handled on any other typed
                    ' character drops it, so a tagged box only receives 0-9 and deletions from the
                    ' keyboard.
                    Case "0"c To "9"c '数字
                        Exit Select
                    Case ControlChars.Back.ToString '「Backspace」キー
                        Exit Select
                    Case Else
                        '上記以外の時は、イベントをキャンセル
                        e.Handled = True
                        Exit Select
                End Select
            End If
        End If
    End Sub
#Region "Control"
    '---------------------------------------------------
    '処理概要：デスクトップパス設定
    '機能　　：
    '作成日　：2020/07/14
    '---------------------------------------------------
    Private Sub CmdPathDeskTop_Click(sender As Object, e As EventArgs) Handles CmdPathDeskTop.Click
        Me.TxtPathPut.Text = basFile.pGetPath2DeskTop()
    End Sub
    '---------------------------------------------------
    '処理概要：終了
    '機能　　：
    '作成日　：2020/07/11
    '改定履歴：2023/07/22　ファイルサイズを設定しないによる変更
    '---------------------------------------------------
    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub
    '---------------------------------------------------
    '処理概要：ログフォームクローズ
    '機能　　：
    '作成日　：2020/07/11
    '---------------------------------------------------
    Private Sub CmdCloseLog_Click(sender As Object, e As EventArgs) Handles CmdCloseLog.Click
        Me.LstLog.Visible = False
        Me.CmdCloseLog.Visible = False
    End Sub
    '---------------------------------------------------
    '処理概要：CMD実行時処理
    '機能　　：
    '作成日　：2020/07/05
    '改定履歴：2023/07/22　ファイルサイズを設定しないによる変更
    '---------------------------------------------------
    Private Sub CmdZip_Click(sender As Object, e As EventArgs) Handles CmdZip.Click
        ' ChkForm shows its own message on failure, so nothing more is needed here.
        If ChkForm() = basComm.eRetCode.failed Then Exit Sub '編集チェック

        Dim strMsg As String

        ' With an empty list the user is asked whether to save the settings; Yes calls StartZip
        ' with the same arguments as a normal run.
        If LstFile.Items.Count = 0 Then
            strMsg = "圧縮対象のファイルが未設定です."
            strMsg = strMsg & vbCrLf & "設定の保存をしますか?"
            ' MessageBox.Show returns a DialogResult stored as MsgBoxResult; Yes is 6 in both
            ' enums, so the comparison below still holds.
            Dim dlgrtn As MsgBoxResult = MessageBox.Show(Me, strMsg, "確認", _
                                                    MessageBoxButtons.YesNo, _
                                                    MessageBoxIcon.Question)
            If dlgrtn = MsgBoxResult.Yes Then
                Call StartZip(False, True, True, "")
            End If
        Else
            strMsg = "処理を開始します."


            mRetCode = MsgBox(strMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "確認")
            ' The same StartZip call as the empty-list branch; only the confirmation text differs.
            If mRetCode = MsgBoxResult.Yes Then
                Call StartZip(False, True, True, "")
            End If
        End If
    End Sub
    '---------------------------------------------------
    '処理概要：テンポラリーフォルダリンク実行時処理
    '機能　　：
    '作成日　：2020/07/05
    '---------------------------------------------------
    Private Sub cmdPathTemp_Click(sender As Object, e As EventArgs) Handles cmdPathTemp.Click
        Dim strPath As String
        ' Opens Explorer at the temp path returned by pGetPath2Temp, not at its pPATH_TEMP
        ' subfolder used by ChkTempFolder.
        strPath = basFile.pGetPath2Temp()
        basFile.pOpenExplorer(strPath)
    End Sub
    '---------------------------------------------------
    '処理概要：ログファイル開きｘｐフォルダで開く
    '機能　　：
    '作成日　：2020/07/22
    '---------------------------------------------------
    Private Sub cmdOpenLog_Click(sender As Object, e As EventArgs) Handles cmdOpenLog.Click
        Dim strLogPath As String

        strLogPath = Me.GetLogFileFull
        basFile.pOpenExplorer(strLogPath)
    End Sub
    '---------------------------------------------------
    '処理概要：パス参照
    '機能　　：
    '作成日　：2020/07/12
    '改定履歴：2020/11/16　パス作成処理追加
    '---------------------------------------------------
    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        Dim strPath As String

        ' The folder dialog starts at C:\; an empty result, such as a cancel, leaves TxtPathPut
        ' unchanged.
        strPath = basFileForm.pOpenFolderDialog("C:\", "", False)
        If strPath <> "" Then
            Me.TxtPathPut.Text = strPath
        End If

    End Sub
    '---------------------------------------------------
    '処理概要：圧縮名の変更
    '機能　　：
    '作成日　：2020/07/05
    '---------------------------------------------------
    Private Sub CmbZipNm_SelectedValueChanged(sender As Object, e As EventArgs) Handles CmbZipNm.SelectedValueChanged
        ' Ignored while FormIni is resetting controls and when the trimmed name equals the last
        ' loaded one, so reselecting the same definition keeps edits made on the form.
        If mbolClear Then Exit Sub

        If mPrevZipNm = Trim(CmbZipNm.Text) Then Exit Sub

        ' Every changed name first returns the form to defaults; FormIni also clears mPrevZipNm,
        ' which is set again at the end of this handler.
        Call FormIni()

        ' An empty name or pMSG_NEW leaves the defaults; any other name loads its settings before
        ' its file list.
        If basComm.pIn2String(CmbZipNm.Text, False, "", False) = "" Then

        ElseIf basComm.pIn2String(CmbZipNm.Text, False, "", False) = pMSG_NEW Then
            Call FormIni()
        Else
            Call GetSaveZipFileSetting(basComm.eGetSave.eGet)
            Call GetSaveZipFileList(basComm.eGetSave.eGet)

            Me.CmbZipNm.AllowDrop = True


            ' The entry name is mMSG_SENDTOHEADER plus the definition name; failed means no such
            ' entry, so the button offers to create it with the neutral colour, otherwise it
            ' offers removal with CmdClose's colour.
            basComm.pRetVal = basFileForm.pChkApp2SendTo(mMSG_SENDTOHEADER & CmbZipNm.Text)
            If basComm.pRetVal = basComm.eRetCode.failed Then
                Me.CmdSendToArc.Text = mMSG_SETSENDTOARC
                Me.CmdSendToArc.BackColor = Me.CmdSaveSetting.BackColor
            Else
                Me.CmdSendToArc.Text = mMSG_DELSENDTOARC
                Me.CmdSendToArc.BackColor = Me.CmdClose.BackColor
            End If
        End If

        ' Stored trimmed to match the comparison at the top of this handler.
        mPrevZipNm = Trim(CmbZipNm.Text)

    End Sub

#End Region
#Region "ListControl"
#Region "Control"
    '---------------------------------------------------
    '処理概要：List
    '機能　　：
    '作成日　：2020/07/09
    '---------------------------------------------------
    Private Sub LstFile_DragDrop(sender As Object, e As DragEventArgs) Handles LstFile.DragDrop
        ' FileDrop data is an array of full paths, one per dropped file or folder, each added to
        ' LstFile through pAddListBoxItem.
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

        ' DoEvents lets the form repaint before and after the additions.
        Application.DoEvents()


        For Idx = 0 To files.Length - 1
            basCommForm.pAddListBoxItem(files(Idx), LstFile, True, False, True, False, False, False, True)
        Next

        Application.DoEvents()
    End Sub
    '---------------------------------------------------
    '処理概要：List
    '機能　　：
    '作成日　：2020/07/09
    '---------------------------------------------------
    Private Sub LstFile_DragEnter(sender As Object, e As DragEventArgs) Handles LstFile.DragEnter
        ' Only file drops get the Copy effect; other data leaves the effect at None, so the drop
        ' is refused.
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.Copy
        Else
            Exit Sub
        End If
    End Sub
    '---------------------------------------------------
    '処理概要：List
    '機能　　：
    '作成日　：2020/07/12
    '---------------------------------------------------
    Private Sub LstFile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstFile.SelectedIndexChanged
        ' mReadRun is raised while lists are filled from disk, so status updates are skipped then.
        If mReadRun = True Then Exit Sub '初期処理中は通過しない

        If LstFile.Items.Count > 0 Then
            If LstFile.SelectedIndex > -1 Then
                ' The status label shows at most the first 70 characters, e.g. a 100-character
                ' path shows only its first 70.
                Me.lblMessageStatus.Text = Mid(LstFile.SelectedItem.ToString, 1, 70)
            End If
        End If
    End Sub
    Private Sub LstLog_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstLog.SelectedIndexChanged
        If mReadRun = True Then Exit Sub '初期処理中は通過しない

        If LstLog.Items.Count > 0 Then
            If LstLog.SelectedIndex > -1 Then

            End If
        End If
    End Sub
    '---------------------------------------------------
    '処理概要：list操作
    '機能　　：
    '作成日　：2020/08/03
    '---------------------------------------------------
    Private Sub objMnuOpenFolder_Click(sender As Object, e As EventArgs) Handles objMnuOpenFolder.Click
        Dim strPath As String

        If LstFile.Items.Count = 0 Then Exit Sub
        If LstFile.SelectedIndex = -1 Then Exit Sub

        ' A selected folder is opened as is; otherwise pGetFilePathName2PathNameNet derives the
        ' containing path to open.
        strPath = LstFile.Text
        basComm.pRetVal = basFile.pChk_Folder(strPath)
        If basComm.pRetVal = basComm.eRetCode.ok Then
        Else
            strPath = basFile.pGetFilePathName2PathNameNet(strPath)
        End If

        basFile.pOpenExplorer(strPath)
    End Sub
    '---------------------------------------------------
    '処理概要：list操作
    '機能　　：
    '作成日　：2020/08/03
    '---------------------------------------------------
    Private Sub objMenuDel_Click(sender As Object, e As EventArgs) Handles objMenuDel.Click
        If LstFile.Items.Count > 0 Then
            If LstFile.SelectedIndex > -1 Then
                ' Items.Remove works by value, so it drops the first entry equal to the selected
                ' text.
                LstFile.Items.Remove(LstFile.SelectedItem.ToString)
                lblMessageStatus.Text = ""
            End If
        End If
    End Sub
    '---------------------------------------------------
    '処理概要：list操作
    '機能　　：
    '作成日　：2020/08/03
    '---------------------------------------------------
    Private Sub objMenuDelAll_Click(sender As Object, e As EventArgs) Handles objMenuDelAll.Click
        Dim strMsg As String
        Dim CmdRet As Integer = MsgBoxResult.No

        strMsg = "ファイルリストをクリアします."

        CmdRet = MsgBox(strMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "確認")
        ' Only the list on screen is cleared; the saved list file changes only when
        ' GetSaveZipFileList saves.
        If CmdRet = MsgBoxResult.Yes Then
            LstFile.Items.Clear()
        End If

    End Sub
#End Region

#End Region
#Region "Function"
    '---------------------------------------------------
    '処理概要：フォーム有効チェック処理
    '機能　　：
    '作成日　：2020/07/05
    '　　　　　2020/07/07 保存月数追加
    '　　　　　2021/02/17	改定履歴：2021/01/05　ファイルサイズ・次に行かない。日時を保存する。ＡｃｒｏＢａｔ対応(pdf)
    '---------------------------------------------------
    Private Function ChkForm(Optional ByVal rMsg As String = "") As basComm.eRetCode
        ' Checks run in order and only the first failure sets a message and focus, so at most one
        ' message is shown per call. For example, an empty password with the fixed mode stops at
        ' the fixed-password check before the output folder is looked at.
        Dim RetCode As basComm.eRetCode = basComm.eRetCode.ok
        Dim bolResult As Boolean = False

        If basComm.pIn2String(CmbZipNm.Text, False, "", False) = "" Then
            rMsg = "圧縮ファイルの定義名が未設定です."
            CmbZipNm.Focus()
        ElseIf basComm.pIn2String(CmbZipNm.Text, False, "", False) = pMSG_NEW Then
            rMsg = "圧縮ファイルの定義名を設定して下さい."
            CmbZipNm.Focus()
        ElseIf basComm.pIn2String(LCase(CmbZipNm.Text), False, "", False) = pMSG_EXTEND Then
            rMsg = "圧縮ファイルの定義名に、Extendは利用できません."
            CmbZipNm.Focus()
        ElseIf basComm.pIn2String(TxtPassword.Text, False, "", False) = "" And CmbPassword.Text = pMSG_PASSWORD_固定 Then
            rMsg = "固定パスワードが未設定です."
            TxtPassword.Focus()
        ElseIf basComm.pIn2String(TxtPassword.Text, False, "", False) = "" And CmbPassword.Text = pMSG_PASSWORD_固定年月 Then
            rMsg = "固定パスワードが未設定です."
            TxtPassword.Focus()
        ElseIf basComm.pIn2String(TxtPathPut.Text, False, "", False) = "" And ChkPutPathCurrFile.Checked = False Then
            rMsg = "出力フォルダが未設定です."
            TxtPathPut.Focus()
        ElseIf InStr(TxtPassword.Text, "@") > 0 Then
            rMsg = "パスワードには、@を使用することはできません."
            TxtPassword.Focus()
        Else
            'ファイル名に禁止文字がないかチェック
            bolResult = basComm.pisNGAscii(CmbZipNm.Text)
            If bolResult Then
                rMsg = "圧縮ファイルの定義名に禁止文字が含まれています \/:*?""<>|"
                CmbZipNm.Focus()
            ElseIf ChkPasswordHint.Checked Then
                If basComm.pIn2String(txtPasswordHint.Text, False, "", False) <> "" Then
                    bolResult = basComm.pisNGAscii(basComm.pIn2String(txtPasswordHint.Text, False, "", False))
                    If bolResult Then
                        rMsg = "パスワードヒントに禁止文字が含まれています \/:*?""<>|"
                        txtPasswordHint.Focus()
                    End If
                End If
            End If

        End If

        ' Any message set above means failure, reported in a critical message box.
        If rMsg <> "" Then
            MsgBox(rMsg, vbCritical, "確認")
            RetCode = basComm.eRetCode.failed
        End If
        Return RetCode

    End Function
    '---------------------------------------------------
    '処理概要：テンポラリー用フォルダにファイルがないかを確認
    '機能　　：
    '作成日　：2020/07/18
    '---------------------------------------------------
    Private Function ChkTempFolder() As basComm.eRetCode
        Dim strFromPath As String = ""
        Dim strFile As String = ""
        Dim RetCode As basComm.eRetCode = basComm.eRetCode.ok

        ' ChkTempFolder lists the files found in the pPATH_TEMP subfolder of the temp path;
        ' DelTempFolder deletes exactly those names, so it depends on this list being filled
        ' first.
        Me.LstTempPath.Items.Clear()

        strFromPath = basFile.pAdd_PathFile(basFile.pGetPath2Temp(), pPATH_TEMP)
        strFromPath = basFile.pAdd_PathFile(strFromPath, "*.*")

        ' Dir with a pattern returns the first match and Dir() with no argument the next, until an
        ' empty string ends the loop.
        strFile = Dir(strFromPath)
        Do Until strFile = ""
            LstTempPath.Items.Add(strFile)
            strFile = Dir()
        Loop

        ' Any leftover file shows LstTempPath over the file list and makes the result failed.
        If LstTempPath.Items.Count > 0 Then
            LstTempPath.Visible = True
            RetCode = basComm.eRetCode.failed
        End If
        Return RetCode
    End Function
    '---------------------------------------------------
    '処理概要：処理前のテンポラリー用フォルダの削除
    '機能　　：
    '作成日　：2020/07/18
    '---------------------------------------------------
    Private Function DelTempFolder() As basComm.eRetCode
        Dim strFile As String = ""
        Dim strFromPath As String = ""
        Dim RetCode As basComm.eRetCode = basComm.eRetCode.ok

        strFromPath = basFile.pAdd_PathFile(basFile.pGetPath2Temp(), pPATH_TEMP)

        Dim Idx As Integer
        Dim EndIdx As Integer
        ' Deletes each listed file that still exists; delete errors are swallowed, and the result
        ' is always ok.
        EndIdx = LstTempPath.Items.Count - 1
        For Idx = 0 To EndIdx
            strFile = basFile.pAdd_PathFile(strFromPath, (LstTempPath.Items(Idx)))
            If System.IO.File.Exists(strFile) Then
                Try
                    System.IO.File.Delete(strFile)
                Catch ex As Exception

                End Try
            End If
        Next
        Return RetCode
    End Function
    '---------------------------------------------------
    '処理概要：テンポラリー用フォルダに残った一時ファイルの削除
    '機能　　：
    '作成日　：2020/12/23
    '---------------------------------------------------
    Private Sub DelZipTempFile()
        Dim strFromPath As String = basFile.pGetPath2Temp()
        Dim FileList As String() = Nothing
        Dim Idx As Integer = 0

        Try
            ' Collects every file whose name starts with "zi" in the temp folder and all its
            ' subfolders; any exception, such as an unreadable subfolder, silently stops the
            ' cleanup.
            FileList = Directory.GetFiles(strFromPath, "zi*", SearchOption.AllDirectories)
            If FileList.Length = 0 Then Exit Sub

            For Idx = 0 To FileList.Length - 1
                With FileList(Idx)
                    Dim strNecessary As String = ""
                    ' strNecessary starts empty for each file and its value is not read
                    ' afterwards.
                    basFile.pFileDelete(.ToString, strNecessary)
                End With

            Next

        Catch ex As Exception
        End Try

    End Sub
    '---------------------------------------------------
    '処理概要：form初期化
    '機能　　：
    '作成日　：2020/07/18
    '　　　　　2023/07/07 グルーピング、リスト番号用テキストボックス処理追加
    '---------------------------------------------------
    Private Sub FormIni()
        ' mbolClear stays True for the whole reset, so CmbZipNm_SelectedValueChanged ignores any
        ' change raised meanwhile.
        mbolClear = True
        TxtPassword.Text = ""
        TxtPassword.PasswordChar = "*"c
        TxtPathPut.Text = ""
        ' Defaults: output next to the source file, comment added, paths in the zip off, password
        ' text file on, password made from the current date.
        ChkPutPathCurrFile.Checked = True
        ChkAddComment.Checked = True
        ChkZipFilePathNon.Checked = True
        ChkZipFileHeaderAdd.Checked = False
        ChkFileTimeAdd.Checked = False
        CmdSendToArc.Visible = True
        CmdSendToArc.Text = mMSG_SETSENDTOARC
        CmdSendToArc.BackColor = Me.CmdSaveSetting.BackColor
        ChkPasswordFileText.Checked = True
        ChkExtendXLSAdd.Checked = False
        TxtHeaderAdd.Text = ""
        txtPasswordHint.Text = ""
        ChkPasswordHint.Checked = False
        TxtListNo.Text = ""
        TxtGroup.Text = ""
        LstFile.Items.Clear()
        LstLog.Items.Clear()
        LstLog.Visible = False
        mPrevZipNm = ""
        CmbPassword.Text = pMSG_PASSWORD_当日
        mbolClear = False
    End Sub
    '---------------------------------------------------
    '処理概要：パスワード作成方法コンボボックスデータ格納
    '機能　　：
    '作成日　：2020/08/09
    '---------------------------------------------------
    Private Sub SetComboBox()
        ' ChkForm and FormIni compare with the same constants. Calling this again adds
        ' duplicates.
        Me.CmbPassword.Items.Add(pMSG_PASSWORD_当日)
        Me.CmbPassword.Items.Add(pMSG_PASSWORD_年月)
        Me.CmbPassword.Items.Add(pMSG_PASSWORD_乱数)
        Me.CmbPassword.Items.Add(pMSG_PASSWORD_固定)
        Me.CmbPassword.Items.Add(pMSG_PASSWORD_固定年月)
        Me.CmbPassword.Items.Add(pMSG_PASSWORD_固定当日)
        Me.CmbPassword.Items.Add(pMSG_PASSWORD_なし)
        Me.CmbPassword.Text = pMSG_PASSWORD_当日
    End Sub
    '---------------------------------------------------
    '処理概要：保存データ、圧縮ファイル定義名一覧データ取得・保存処理
    '機能　　：
    '作成日　：2020/07/11
    '改定履歴：2020/11/02　フォームクローズ時の保存処理追加
    '---------------------------------------------------
    Private Sub GetSaveZipDefineNm(ByVal bolGet As basComm.eGetSave, Optional ByVal bolFormClose As Boolean = False)
        ' Reading rebuilds CmbZipNm as the three fixed entries followed by the saved names; saving
        ' writes every combo item, one per line, to the file named by pGetFileName2DefineList.
        Dim strDefineNmFile As String = ""
        Dim StrDoing As String = ""
        Dim InputData As String = ""
        Dim StrMsg As String = ""

        mReadRun = True

        strDefineNmFile = basvalroNex.pGetFileName2DefineList()

        If bolGet = basComm.eGetSave.eGet Then
            StrDoing = "読込み処理(GetSaveArcFileNm)"
            CmbZipNm.Sorted = False
            CmbZipNm.Items.Clear()
            ' These three fixed entries are compared with the same constants in ChkForm,
            ' GetSaveZipFileList and CmbZipNm_SelectedValueChanged.
            CmbZipNm.Items.Add(pMSG_NO)
            CmbZipNm.Items.Add(pMSG_NEW)
            CmbZipNm.Items.Add(pMSG_FREE)

            If System.IO.File.Exists(strDefineNmFile) = False Then
                '新規作成
            Else
                ' Saved names pass through the hidden sorted CmbTemp, so they follow the fixed
                ' entries in sorted order, e.g. file lines "b", "a" give the fixed three, then
                ' "a", then "b".
                Me.CmbTemp.Sorted = True
                Dim cReadFile As New System.IO.StreamReader(strDefineNmFile)
                Try
                    Do
                        ' ReadLine returns Nothing at end of file; in Visual Basic Nothing <> ""
                        ' is False, so the final Nothing is not added, and blank lines are skipped
                        ' the same way.
                        InputData = cReadFile.ReadLine()
                        If InputData <> "" Then
                            Call basCommForm.pAddComboBoxItem(InputData, CmbTemp, True, False, False)
                        End If
                    Loop Until InputData Is Nothing
                    cReadFile.Close()
                    If (Me.CmbTemp.Items.Count > 0) Then
                        Dim Idx As Integer
                        For Idx = 0 To Me.CmbTemp.Items.Count - 1
                            Call basCommForm.pAddComboBoxItem(Me.CmbTemp.Items(Idx).ToString, Me.CmbZipNm, True, False, False)
                        Next
                        Me.CmbTemp.Items.Clear()
                    End If
                Catch ex As Exception
                    StrMsg = "GetSaveZipFileNm Read Error"
                    StrMsg = StrMsg & vbCrLf & " " & ex.Message
                    MsgBox(StrMsg, MsgBoxStyle.Critical, "確認")
                End Try

            End If
            Me.CmbZipNm.Sorted = False
        Else

            StrDoing = "保存処理(GetSaveArcFileNm)"
            ' If the old file cannot be removed, nothing is written.
            If System.IO.File.Exists(strDefineNmFile) = True Then
                System.IO.File.Delete(strDefineNmFile)
                If System.IO.File.Exists(strDefineNmFile) = True Then

                    Exit Sub
                End If
            End If
            Dim cSaveFile As New System.IO.StreamWriter(strDefineNmFile)
            Try
                ' On form close the combo is sorted before writing, so the fixed entries are
                ' written among the names in sorted order rather than first.
                If bolFormClose Then
                    Me.CmbZipNm.Sorted = True
                    Application.DoEvents()
                End If

                Dim Idx As Integer
                For Idx = 0 To Me.CmbZipNm.Items.Count - 1
                    cSaveFile.WriteLine(Me.CmbZipNm.Items(Idx).ToString)
                Next
                cSaveFile.Close()
                ' Sorting is switched off again so later additions keep their insertion position.
                Me.CmbZipNm.Sorted = False
            Catch ex As Exception
                StrMsg = "GetSaveZipFileNm Save Error"
                StrMsg = StrMsg & vbCrLf & " " & ex.Message
                MsgBox(StrMsg, MsgBoxStyle.Critical, "確認")
            End Try
        End If

        mReadRun = False

    End Sub
    '---------------------------------------------------
    '処理概要：フォーム上にログ出力
    '機能　　：
    '作成日　：2020/07/19
    '---------------------------------------------------
    Private Sub LogAdd(ByVal strMsg As String, Optional ByVal bolTime As Boolean = False)
        ' The optional prefix is the current two-digit year, month, day, hours and minutes.
        If bolTime Then
            strMsg = Format(Now(), "yy/MM/dd HH:mm") & " " & strMsg
        End If
        LstLog.Items.Add(strMsg)
        ' Selecting the newest item scrolls the log to it, and DoEvents repaints it during long
        ' runs.
        LstLog.SelectedIndex = LstLog.Items.Count - 1
        Application.DoEvents()
    End Sub
    '---------------------------------------------------
    '処理概要：対象ファイルリスト取得・保存処理
    '機能　　：
    '作成日　：2020/07/18
    '---------------------------------------------------
    Private Sub GetSaveZipFileList(ByVal bolGet As basComm.eGetSave)
        ' The definition folder comes from pGetZipName2Path with the trimmed combo name; its list
        ' file is pFILE_ARCFILELIST in that folder.
        Dim strDirectory As String = basvalroNex.pGetZipName2Path(basComm.pIn2String(CmbZipNm.Text, False, "", False), True)
        Dim strDefineNmFile As String = ""
        Dim InputData As String
        Dim StrDoing As String
        Dim Icm As Integer

        mReadRun = True

        ' pMSG_NO and pMSG_NEW have no saved list, so nothing is read or written for them.
        If basComm.pIn2String(CmbZipNm.Text, False, "", False) = pMSG_NO Then
            Exit Sub
        ElseIf basComm.pIn2String(CmbZipNm.Text, False, "", False) = pMSG_NEW Then
            Exit Sub
        End If

        '定義ファイルパスフル
        '定義内容保存用の ファイルリスト名
        strDefineNmFile = basFile.pAdd_PathFile(strDirectory, pFILE_ARCFILELIST)
        If bolGet = basComm.eGetSave.eGet Then
            StrDoing = "圧縮設定:読込み処理"
            ' Reading always clears LstFile first, so a missing list file leaves it empty; blank
            ' lines are skipped and read errors are ignored.
            LstFile.Items.Clear()
            If System.IO.File.Exists(strDefineNmFile) = False Then
                '新規作成
            Else
                Dim cReadFile As New System.IO.StreamReader(strDefineNmFile)
                Try
                    Do
                        InputData = cReadFile.ReadLine()
                        If InputData <> "" Then
                            Call basCommForm.pAddListBoxItem(InputData, LstFile, True, False, False, False, False, False, True)
                        End If
                    Loop Until InputData Is Nothing
                    cReadFile.Close()
                Catch ex As Exception

                End Try
            End If
        Else
            StrDoing = "圧縮設定:保存処理"
            If System.IO.File.Exists(strDefineNmFile) = True Then
                Try
                    System.IO.File.Delete(strDefineNmFile)
                Catch ex As Exception
                End Try

                ' If the old list cannot be deleted, the save is abandoned.
                If System.IO.File.Exists(strDefineNmFile) = True Then
                    Exit Sub
                End If
            End If
            Dim cSaveFile As New System.IO.StreamWriter(strDefineNmFile)

            ' With ChkSaveFileList off the file is rewritten holding one empty line, so the next
            ' load yields an empty list because blank lines are skipped.
            If ChkSaveFileList.Checked = False Then
                cSaveFile.WriteLine("")
                cSaveFile.Close()
            Else
                Try

                    For Icm = 0 To Me.LstFile.Items.Count - 1
                        cSaveFile.WriteLine(LstFile.Items(Icm).ToString)
                    Next
                    cSaveFile.Close()
                Catch ex As Exception

                End Try
            End If
        End If

        mReadRun = False
    End Sub

#End Region
End Class
