' Lists ZIP definition names read from a definition file in a one-column grid, lets the user
' filter them by group through a combo box, and starts a ZIP run when files are dropped on a row.
' Load restores the saved position and builds the empty grid. The first Shown fills the grid, the
' hidden list LstZipGroup of "name<TAB>group" entries and the group combo, then restores the combo
' text from an ini file. The filter handler rebuilds the grid only from LstZipGroup. Closing saves
' the position and combo text and disposes the tray icon, while two flags keep the grid-building
' code from re-entering itself.
Imports System.IO
Imports System.Math
Imports System.DBNull
Imports System.Windows.Forms.DataGridViewContentAlignment
Imports System.Windows.Forms.DataGridViewColumnSortMode

Public Class frmWallPaper
    Dim mMousePoint As Point
    Dim mPrevRowIndex As Integer = -1
    ''' <summary>
    ''' Set on the first Shown so the definition file is loaded only once.
    ''' </summary>
    Dim mActiveForm As Boolean = False
    ''' <summary>
    ''' Re-entry guard for CmbZipGroup_SelectedValueChanged while it rebuilds the grid.
    ''' </summary>
    Dim mbolEvents As Boolean = False

    ''' <summary>
    ''' Separator in ini lines; the parsed key keeps this trailing colon, so keys are compared as
    ''' "CmbFind:".
    ''' </summary>
    Const mKEY_KUGI As String = ":"
    ''' <summary>
    ''' Top position used when no saved setting exists or when the saved top is negative.
    ''' </summary>
    Const mHEIGHT_MIN As Integer = 160
    Const mHEIGHT_MAX As Integer = 217


    ''' <summary>
    ''' Combo entry that shows every definition regardless of group.
    ''' </summary>
    Const mMSG_ALL As String = "<全て>"


    ''' <summary>
    ''' Height of the first row added, captured only while still 0.
    ''' </summary>
    Dim mGridRowHeight As Double = 0

    ''' <summary>
    ''' True while GridIni or GetZipFileNm runs; GridIni returns at once if it is already set.
    ''' </summary>
    Dim mbolGridEventsOn As Boolean = False


    ''' <summary>
    ''' Index of the only grid column, which holds the definition name and is the sortable, frozen
    ''' column.
    ''' </summary>
    Const COL_定義名 As Integer = 0

    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Dim strMes As String

        strMes = "終了します."

        Dim eRet As MsgBoxResult = MsgBoxResult.No

        ' The DialogResult is stored in a MsgBoxResult; Yes has the value 6 in both enums, so the
        ' test below holds.
        eRet = MessageBox.Show(Me, strMes, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If eRet = MsgBoxResult.Yes Then
            ' Cleared before Close because FormClosed runs inside Me.Close() and checks this flag.
            pMainFormShow = False

            Me.Close()

            frmZipPassword.Visible = True
            frmZipPassword.Close()
        End If

    End Sub

    Private Sub frmWallPaper_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        If pMainFormShow = True Then
            frmZipPassword.Visible = True
        End If

        ' Uses the same argument pattern as the eGet call in Load, so Load restores what is saved
        ' here.
        pRetVal = pGetSaveFormSetting(eGetSave.eSave, Me, False, False, True, False, False, False, False, False)

        Call GetSaveFormSetting(basComm.eGetSave.eSave)

        objNotifyIcon.Icon.Dispose()
        objNotifyIcon.Dispose()

    End Sub


    Private Sub frmWallPaper_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub


    Private Sub frmWallPaper_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim moni As Rectangle

        Me.AllowDrop = True
        LstFile.AllowDrop = True

        ' プライマリモニタの作業エリアを取得する
        moni = Screen.PrimaryScreen.WorkingArea

        ' 起動画面を中央表示に
        pRetVal = pGetSaveFormSetting(basComm.eGetSave.eGet, Me, False, False, True, False, False, False, False, False)

        ' With no saved setting, the form goes to top mHEIGHT_MIN and is centred on the primary
        ' working area.
        If pRetVal = eRetCode.failed Then
            Me.Top = mHEIGHT_MIN
            Me.Left = (moni.Width - Me.Width) / 2
        Else
            ' 画面右端からはみ出す時
            If Me.Left > (pGetScreenWidth() - (Me.Width * 1.1)) Then
                Me.Left = (moni.Width - Me.Width) / 2
            End If

            If Me.Top < 0 Then
                Me.Top = mHEIGHT_MIN
            End If
        End If

        ' Centred horizontally; dividing by 2.5 puts it above the middle. It stays hidden until a
        ' drop is processed.
        With lblMessage
            .Left = (Me.Width - .Width) / 2
            .Top = (Me.Height - .Height) / 2.5
            .Visible = False
            .BringToFront()
        End With

        ' Only the empty column is built here; rows are added later by GetZipFileNm.
        Call GridIni()

    End Sub

    Private Sub frmWallPaper_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If mActiveForm = False Then
            mActiveForm = True

            Call GetZipFileNm()

            Application.DoEvents()
            '   前面に表示
            Call pSetWindowPos2TopMost(Me.Handle)

            ' Hides the password form only under the same condition FormClosed uses to show it
            ' again.
            If pMainFormShow = True Then
                frmZipPassword.Visible = False
            End If

            ' Comes after GetZipFileNm has filled the combo and LstZipGroup, because setting the
            ' combo text may raise SelectedValueChanged, which rebuilds the grid from LstZipGroup.
            Call GetSaveFormSetting(basComm.eGetSave.eGet)

        End If

    End Sub


    Private Sub GridIni()
        Dim cCol As DataGridViewColumn
        Dim strHedName As String = ""


        Using objGraphics As Graphics = Me.CreateGraphics

            ' If reached while GetZipFileNm has the flag set, it returns without clearing, so the
            ' rows being filled are kept.
            If mbolGridEventsOn = True Then
                Exit Sub
            End If

            mbolGridEventsOn = True

            Application.DoEvents()


            objGrid.AllowUserToAddRows = False

            objGrid.Rows.Clear()
            objGrid.Columns.Clear()

            ' セル編集モード
            objGrid.EditMode = DataGridViewEditMode.EditOnEnter

            '行の高さ設定
            objGrid.RowTemplate.Height = 25
            objGrid.RowTemplate.MinimumHeight = 25

            ' 行ヘッダーの幅
            objGrid.RowHeadersWidth = 20

            ' ヘッダーを維持
            objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            objGrid.ColumnHeadersHeight = 25

            ' ヘッダーセンター
            objGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            objGrid.RowCount = 0

            objGrid.Columns.Add("COL_" & COL_定義名.ToString, "定 義 名")

            For Each cCol In objGrid.Columns
                objGrid.Columns(cCol.Index).ReadOnly = True

                Select Case cCol.Index
                    Case COL_定義名
                        cCol.SortMode = Automatic
                    Case Else
                        cCol.SortMode = NotSortable
                End Select

                strHedName = objGrid.Columns(cCol.Index).HeaderCell.Value & "ああ"
                cCol.Width = (objGraphics.MeasureString(strHedName, Me.Font).Width)

                Select Case cCol.Index
                    Case COL_定義名
                        cCol.Width = (objGraphics.MeasureString(strHedName, Me.Font).Width * 1.35)
                        objGrid.Columns(cCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case Else
                        objGrid.Columns(cCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End Select

            Next cCol

            ' Keeps the name column fixed during horizontal scrolling.
            objGrid.Columns(COL_定義名).Frozen = True

            Application.DoEvents()

            mbolGridEventsOn = False
        End Using

    End Sub

    Private Sub GetZipFileNm()
        Dim eRet As eRetCode = eRetCode.failed

        Dim strZipDefineFileName As String = ""
        Dim strLine As String = ""
        Dim subi As Integer = 0

        Dim infSetting As New pinfZipSetting

        Dim i As Integer = 0

        With Me.CreateGraphics

            mbolGridEventsOn = True

            ' ZIP定義ファイル
            strZipDefineFileName = pGetFileName2DefineList()
            ' If the file is missing, the code jumps to reset the flag and leaves the grid and
            ' combos unchanged.
            If File.Exists(strZipDefineFileName) = False Then
                GoTo GetZipFileNmEnd01
            End If

            objGrid.Visible = False

            Application.DoEvents()

            ' グループコンボ
            Call pAddComboBoxItem("", CmbZipGroup, True, False, False)
            Call pAddComboBoxItem(mMSG_ALL, CmbZipGroup, True, False, False)

            CmbZipGroupTemp.Items.Clear()

            '   定義ファイルを1行ずつ読み込む
            Dim objStreamReader As New StreamReader(strZipDefineFileName)
            Try
                Do
                    strLine = objStreamReader.ReadLine()       '   1行ずつ読み込む

                    ' Marker lines are skipped. Continue Do jumps to the Loop Until test, so the
                    ' end-of-file check still runs.
                    If strLine = pMSG_NEW Or strLine = pMSG_NO Then
                        Continue Do
                    End If

                    ' At end of file ReadLine returns Nothing, which VB string comparison treats
                    ' as equal to "". It falls into the empty case, and Loop Until then ends the
                    ' loop.
                    Select Case strLine
                        Case ""

                        Case Else
                            ' The row is created with a "ROW_" value, which the next lines
                            ' overwrite with the plain name.
                            objGrid.Rows.Add(New Object() {"ROW_" & strLine})

                            If mGridRowHeight = 0 Then
                                mGridRowHeight = objGrid.Rows(objGrid.Rows.Count - 1).Height
                            End If

                            subi = objGrid.RowCount - 1
                            objGrid.Item(COL_定義名, subi).Value = strLine
                            '   選択しない
                            objGrid.Rows(subi).Selected = False

                            ' If this lookup fails, the row stays in the grid but is missing from
                            ' LstZipGroup, so it vanishes after any filter change.
                            eRet = pGetSaveZipName2SettingInfo(strLine, eGetSave.eGet, infSetting, False, "", False)

                            If eRet = eRetCode.ok Then
                                ' For example, definition "Backup" with group "Daily" is stored as
                                ' "Backup<TAB>Daily"; an empty group gives "Backup<TAB>".
                                strLine = strLine & vbTab & infSetting.txtGroup
                                '   グループ名
                                LstZipGroup.Items.Add(strLine)
                                If infSetting.txtGroup <> "" Then
                                    '   グループコンボ
                                    Call pAddComboBoxItem(infSetting.txtGroup, CmbZipGroupTemp, True, False, False)
                                End If
                            End If

                    End Select


                Loop Until strLine Is Nothing
                objStreamReader.Close()

                ' Groups are gathered in the temporary combo first so they follow the blank and
                ' <全て> entries in CmbZipGroup.
                If CmbZipGroupTemp.Items.Count > 0 Then
                    For i = 0 To CmbZipGroupTemp.Items.Count - 1
                        Call pAddComboBoxItem(CmbZipGroupTemp.Items(i), CmbZipGroup, True, False, False)
                    Next i
                End If

            Catch ex As Exception

            End Try

            ' Reached after the read whether or not an exception was caught.
            objGrid.Visible = True

            Application.DoEvents()

GetZipFileNmEnd01:
            mbolGridEventsOn = False

        End With

    End Sub

    Private Sub objGrid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles objGrid.CellContentClick

    End Sub

    Private Sub objGrid_DragDrop(sender As Object, e As DragEventArgs) Handles objGrid.DragDrop
        Dim i As Integer = 0
        Dim fileArray() As String
        Dim objformCall As New frmZipPassword

        ' プレゼントされたデータの情報をＤ＆Ｄされたセルに記録する
        ' ＦｉｌｅＤｒｏｐを指定しているので、Data.GetData()でstring() が返ってくる

        fileArray = CType(e.Data.GetData(DataFormats.FileDrop), String())

        Application.DoEvents()
        For i = 0 To fileArray.Length - 1
            Call pAddListBoxItem(fileArray(i), LstFile, True, False, True, False, False, False, True)
        Next i

        Application.DoEvents()

        Dim pnt As Point
        Dim hit As DataGridView.HitTestInfo

        ' Converts the current cursor position to grid coordinates, since the drop event gives
        ' screen coordinates.
        pnt = objGrid.PointToClient(System.Windows.Forms.Cursor.Position)
        hit = objGrid.HitTest(pnt.X, pnt.Y)

        'Rowが-1なら何もしない
        If hit.RowIndex = -1 Then
        Else

            lblMessage.Visible = True
            Application.DoEvents()

            ' Leaves only the target row selected.
            For i = 0 To objGrid.Rows.Count - 1
                objGrid.Rows(i).Selected = False
            Next i

            objGrid.Rows(hit.RowIndex).Selected = True

            objformCall.Top = Me.Top
            objformCall.Left = Me.Left

            objformCall.pListMode = True

            ' Show runs the new instance's Load; it is then hidden so it works without being seen.
            objformCall.Show()
            objformCall.Visible = False

            ' ZIP名
            objformCall.CmbZipNm.Text = pIn2String(objGrid.Item(COL_定義名, hit.RowIndex).Value.ToString, False, "", False)

            For i = 0 To LstFile.Items.Count - 1
                objformCall.LstFile.Items.Add(LstFile.Items(i))
            Next i

            objformCall.pStartZip()

            objformCall.Close()
            objformCall = Nothing
        End If

        ' Cleared on both paths, so files dropped outside any row are discarded.
        LstFile.Items.Clear()

        lblMessage.Visible = False
        Application.DoEvents()

    End Sub

    Private Sub objGrid_DragEnter(sender As Object, e As DragEventArgs) Handles objGrid.DragEnter
        ' Only file drops get the Copy effect; other data keeps None, so DragDrop is not raised
        ' for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' ドラッグされてきたもの全てを受け付ける
            e.Effect = DragDropEffects.Copy

        End If

    End Sub

    Private Sub CmbZipGroup_SelectedValueChanged(sender As Object, e As EventArgs) Handles CmbZipGroup.SelectedValueChanged
        If mbolEvents = True Then
            Exit Sub
        End If

        mbolEvents = True

        Call GridIni()

        Dim i As Integer = 0
        Dim subi As Integer = 0
        Dim strTmpArray() As String = Nothing


        ' <全て> re-adds every entry. Any other text adds entries whose group field matches it
        ' exactly, e.g. "Backup<TAB>Daily" splits to {"Backup","Daily"} and shows for "Daily".
        ' Choosing the blank entry lists "Backup<TAB>" entries, i.e. definitions with no group.
        If pIn2String(CmbZipGroup.Text, False, "", False) = mMSG_ALL Then
            For i = 0 To LstZipGroup.Items.Count - 1
                strTmpArray = Split(LstZipGroup.Items(i).ToString, vbTab)
                objGrid.Rows.Add(New Object() {"ROW_" & strTmpArray(0)})

                subi = objGrid.RowCount - 1
                objGrid.Item(COL_定義名, subi).Value = strTmpArray(0)
                '   選択しない
                objGrid.Rows(subi).Selected = False
            Next i

        Else
            For i = 0 To LstZipGroup.Items.Count - 1
                strTmpArray = Split(LstZipGroup.Items(i).ToString, vbTab)
                ' Entries without exactly one tab are skipped in filtered mode.
                If UBound(strTmpArray) = 1 Then
                    If strTmpArray(1) = CmbZipGroup.Text Then
                        objGrid.Rows.Add(New Object() {"ROW_" & strTmpArray(0)})

                        subi = objGrid.RowCount - 1
                        objGrid.Item(COL_定義名, subi).Value = strTmpArray(0)
                        '   選択しない
                        objGrid.Rows(subi).Selected = False
                    End If
                End If
            Next i

        End If

        mbolEvents = False
        Exit Sub

    End Sub

    Private Sub CmdMin_Click(sender As Object, e As EventArgs) Handles CmdMin.Click
        ' Hides the form; a click on the tray icon shows it again.
        Me.Visible = False
    End Sub

    Private Sub objNotifyIcon_MouseClick(sender As Object, e As MouseEventArgs) Handles objNotifyIcon.MouseClick
        If Me.Visible = False Then
            Me.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Reads or writes an ini file named after the application route name and this form's name.
    ''' Only the CmbFind entry, the group combo text, is used.
    ''' </summary>
    Private Sub GetSaveFormSetting(bolGet As eGetSave)
        Dim strPath As String = pGetPath2GalratecAppExeRoute()
        Dim intPos As Integer = 0
        Dim strKey As String
        Dim intFreeNo As Integer
        Dim objStreamReader As StreamReader
        Dim strLine As String
        Dim strIniFileName As String
        Dim dblSaveTop As Double = 0
        Dim strGetText As String = ""
        Dim strVal As String = ""
        Dim bolVal As Boolean = False
        Dim objStreamWriter As StreamWriter

        intFreeNo = FreeFile()

        '   INIファイル名
        strIniFileName = pAdd_PathFile(strPath, pGetApp2RouteName() & Me.Name & ".ini")

        If bolGet = eGetSave.eGet Then
            If File.Exists(strIniFileName) = False Then
                Exit Sub
            End If
            objStreamReader = New StreamReader(strIniFileName)
            Try
                Do
                    strLine = objStreamReader.ReadLine()       '   1行ずつ読み込む

                    If strLine <> "" Then
                        intPos = InStr(strLine, mKEY_KUGI)
                        If intPos > 0 Then
                            ' Splits at the first colon only: "CmbFind:Daily" gives intPos 8, key
                            ' "CmbFind:" and value "Daily". Header lines such as "# File Make
                            ' Date:..." produce keys that fall into Case Else.
                            strKey = Mid(strLine, 1, intPos)
                            strVal = Mid(strLine, intPos + 1)

                            If UCase(strVal) = "TRUE" Then
                                bolVal = True
                            Else
                                bolVal = False
                            End If

                            Select Case strKey

                                Case "CmbFind" & mKEY_KUGI
                                    Me.CmbZipGroup.Text = strVal

                                Case Else


                            End Select

                        End If

                    End If
                Loop Until strLine Is Nothing
                objStreamReader.Close()

            Catch ex As Exception

            End Try
        Else
            If File.Exists(strIniFileName) Then
                Try
                    File.Delete(strIniFileName)
                Catch ex As Exception

                End Try

                ' If the old file could not be deleted, nothing is written and the previous
                ' settings remain.
                If File.Exists(strIniFileName) Then
                    Exit Sub
                End If
            End If


            objStreamWriter = New StreamWriter(strIniFileName)

            Try
                objStreamWriter.WriteLine("------------------------------------------------------")
                objStreamWriter.WriteLine("# File Make Date:" & Strings.Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objStreamWriter.WriteLine("------------------------------------------------------")

                ' Written in the key:value form that the eGet branch parses.
                objStreamWriter.Write("CmbFind" & mKEY_KUGI & CmbZipGroup.Text & vbNewLine)

            Catch ex As Exception

            Finally
                objStreamWriter.Close()
            End Try

        End If

    End Sub

    Private Sub CmdBase_Click(sender As Object, e As EventArgs) Handles CmdBase.Click
        ' Closes without confirmation and without clearing pMainFormShow, so FormClosed makes
        ' frmZipPassword visible again when that flag is set.
        Me.Close()

    End Sub

End Class
