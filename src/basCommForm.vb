''' <summary>
''' Saves and restores a form's Left and Top in a two-line text file named after the form's Name in
''' the program folder, so a position only comes back after an earlier eSave call has written it.
''' The other helpers act on the controls passed in: they add items to combo and list boxes without
''' duplicates, centre a message label over the form and paint it before long work, and enable or
''' disable buttons inside any nesting of containers. pControlRedrawOff and pControlRedrawOn must be
''' called as a pair.
''' </summary>
Module basCommForm

    'フォーム位置ファイルのキー
    Private Const mKEY_LEFT As String = "LEFT:"
    ''' <summary>
    ''' A key must start the line, and its value is the rest of that line, so "LEFT:120" gives "120"
    ''' by Mid from position Len(key) + 1 = 6.
    ''' </summary>
    Private Const mKEY_TOP As String = "TOP:"

#Region "フォーム設定"

    '----------------------------------------------------------------------
    '   機能        :   フォームの位置(Left, Top)を読込み / 保存する
    '                   ファイルはプログラムのフォルダの <フォーム名>.ini
    '   Argment     :   bolGet      eGet:読込み eSave:保存
    '                   bolOption1..8 呼び出し側は常に False, False, True, False... を渡す
    '                   (位置だけを扱う。値は使わない)
    '   戻り値      :   eGet で保存された位置が無い時は failed
    '----------------------------------------------------------------------
    Public Function pGetSaveFormSetting(ByVal bolGet As basComm.eGetSave, ByVal objForm As Form _
                                      , Optional ByVal bolOption1 As Boolean = False, Optional ByVal bolOption2 As Boolean = False _
                                      , Optional ByVal bolOption3 As Boolean = False, Optional ByVal bolOption4 As Boolean = False _
                                      , Optional ByVal bolOption5 As Boolean = False, Optional ByVal bolOption6 As Boolean = False _
                                      , Optional ByVal bolOption7 As Boolean = False, Optional ByVal bolOption8 As Boolean = False) As basComm.eRetCode
        ' The result stays failed unless a read or write finishes, and the empty Catch turns any
        ' I/O or conversion error into failed instead of an exception.
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed
        ' The file name depends only on objForm.Name, so frmMain gives <program
        ' folder>\frmMain.ini and forms that share a Name share one position file.
        Dim strFile As String = basFile.pAdd_PathFile(basFile.pGetPath2GalratecAppExeRoute(), objForm.Name & ".ini")
        Dim strLeft As String = ""
        Dim strTop As String = ""

        Try
            If bolGet = basComm.eGetSave.eGet Then
                ' Without a saved file, the form keeps the position it already has.
                If Not System.IO.File.Exists(strFile) Then Return (rRet)
                ' Every line is tested against both keys, so when a key repeats the last one wins,
                ' and other lines are ignored.
                For Each strLine As String In System.IO.File.ReadAllLines(strFile)
                    If strLine.StartsWith(mKEY_LEFT) Then strLeft = Mid(strLine, Len(mKEY_LEFT) + 1)
                    If strLine.StartsWith(mKEY_TOP) Then strTop = Mid(strLine, Len(mKEY_TOP) + 1)
                Next
                ' Both values must be numeric. If either is missing or bad, neither coordinate is
                ' applied and the result stays failed.
                If IsNumeric(strLeft) And IsNumeric(strTop) Then
                    objForm.Left = CInt(strLeft)
                    objForm.Top = CInt(strTop)
                    rRet = basComm.eRetCode.ok
                End If
            Else
                ' Each save rewrites the whole file, for example as the lines LEFT:120 and TOP:80,
                ' each ending in CRLF, which is the format the eGet branch reads back.
                System.IO.File.WriteAllText(strFile, mKEY_LEFT & objForm.Left & vbCrLf & mKEY_TOP & objForm.Top & vbCrLf)
                rRet = basComm.eRetCode.ok
            End If
        Catch ex As Exception
        End Try

        Return (rRet)
    End Function

#End Region

#Region "リスト"

    '----------------------------------------------------------------------
    '   機能        :   コンボボックスに項目を追加する(既にある時は追加しない)
    '   Argment     :   bolOption1..3 呼び出し側は常に True, False, False を渡す(値は使わない)
    '----------------------------------------------------------------------
    Public Sub pAddComboBoxItem(ByVal objItem As Object, ByVal objCombo As ComboBox _
                              , Optional ByVal bolOption1 As Boolean = False, Optional ByVal bolOption2 As Boolean = False _
                              , Optional ByVal bolOption3 As Boolean = False)
        ' Items.Contains uses the items' own equality, so a string is skipped only on an exact,
        ' case-sensitive match.
        If Not objCombo.Items.Contains(objItem) Then objCombo.Items.Add(objItem)
    End Sub

    '----------------------------------------------------------------------
    '   機能        :   リストボックスに項目を追加する(既にある時は追加しない)
    '   Argment     :   bolOption1..7 呼び出し側は True, False, (ドロップ時 True), False,
    '                   False, False, True を渡す(値は使わない)
    '----------------------------------------------------------------------
    Public Sub pAddListBoxItem(ByVal objItem As Object, ByVal objList As ListBox _
                             , Optional ByVal bolOption1 As Boolean = False, Optional ByVal bolOption2 As Boolean = False _
                             , Optional ByVal bolOption3 As Boolean = False, Optional ByVal bolOption4 As Boolean = False _
                             , Optional ByVal bolOption5 As Boolean = False, Optional ByVal bolOption6 As Boolean = False _
                             , Optional ByVal bolOption7 As Boolean = False)
        ' Duplicates are found the same way as in the combo box, and a new item goes to the end of
        ' an unsorted list.
        If Not objList.Items.Contains(objItem) Then objList.Items.Add(objItem)
    End Sub

#End Region

#Region "表示"

    '----------------------------------------------------------------------
    '   機能        :   メッセージラベルをフォームの中央に最前面で表示する / 隠す
    '   Argment     :   bolShow     True:表示 False:隠す
    '                   intOption   呼び出し側は常に 3 を渡す(値は使わない)
    '----------------------------------------------------------------------
    Public Sub pShowMessageLabel(ByVal objForm As Form, ByVal objLabel As Label, ByVal bolShow As Boolean, ByVal strMsg As String _
                               , Optional ByVal intOption As Integer = 0)
        If bolShow Then
            objLabel.Text = strMsg
            ' The label is centred on the client area: a client width of 400 and a label width of
            ' 200 give Left = (400 - 200) / 2 = 100. The Double result is rounded when stored, and
            ' a label wider than the form gets a negative Left.
            objLabel.Left = (objForm.ClientSize.Width - objLabel.Width) / 2
            objLabel.Top = (objForm.ClientSize.Height - objLabel.Height) / 2
            objLabel.Visible = True
            ' Raises the label above its sibling controls so it is not covered.
            objLabel.BringToFront()
            '続く長い処理の前に描画する
            objLabel.Refresh()
        Else
            ' Hiding leaves Text and position unchanged, and the next show overwrites both.
            objLabel.Visible = False
        End If
    End Sub

    '----------------------------------------------------------------------
    '   機能        :   フォームのボタンを使用可 / 不可にする(パネル等の中も)
    '   Argment     :   bolOption1, bolOption2  呼び出し側は常に False, True を渡す(値は使わない)
    '----------------------------------------------------------------------
    Public Sub pEnabledCommandButton(ByVal objParent As Control, ByVal bolEnabled As Boolean _
                                    , Optional ByVal bolOption1 As Boolean = False, Optional ByVal bolOption2 As Boolean = False)
        ' Recurses into every control that has children, such as panels, group boxes and tab
        ' pages, so buttons at any depth change while other control types are left alone.
        For Each objControl As Control In objParent.Controls
            If TypeOf objControl Is Button Then objControl.Enabled = bolEnabled
            If objControl.HasChildren Then pEnabledCommandButton(objControl, bolEnabled)
        Next
    End Sub

    '----------------------------------------------------------------------
    '   機能        :   コントロールの再描画(レイアウト)を止める
    '----------------------------------------------------------------------
    Public Sub pControlRedrawOff(ByVal objControl As Control)
        ' SuspendLayout stops layout logic, not painting. Each call needs a matching
        ' pControlRedrawOn, because suspensions nest and layout stays off until every one is
        ' resumed.
        objControl.SuspendLayout()
    End Sub

    '----------------------------------------------------------------------
    '   機能        :   コントロールの再描画(レイアウト)を再開する
    '----------------------------------------------------------------------
    Public Sub pControlRedrawOn(ByVal objControl As Control)
        ' ResumeLayout with no argument also performs any layout that was put off while suspended.
        objControl.ResumeLayout()
    End Sub

    '----------------------------------------------------------------------
    '   機能        :   ウィンドウハンドルのフォームを最前面にする
    '----------------------------------------------------------------------
    Public Sub pSetWindowPos2TopMost(ByVal hWnd As IntPtr)
        ' FromHandle finds only controls of this process, so a foreign handle or a control that is
        ' not a Form gives Nothing and nothing changes.
        Dim objForm As Form = TryCast(Control.FromHandle(hWnd), Form)
        If objForm IsNot Nothing Then objForm.TopMost = True
    End Sub

    '----------------------------------------------------------------------
    '   機能        :   プライマリ画面の幅
    '----------------------------------------------------------------------
    Public Function pGetScreenWidth() As Integer
        ' Returns the full bounds of the primary screen, taskbar included, and ignores other
        ' monitors.
        Return (Screen.PrimaryScreen.Bounds.Width)
    End Function

#End Region

End Module
