''' <summary>
''' Manages a shortcut to this program in the current user's SendTo folder, and wraps the folder and
''' file dialogs. The check, create and delete functions all get the shortcut path from
''' mGetSendToFile with the same suffix, so different suffixes keep separate shortcuts, each with
''' its own arguments. Both dialogs return "" on cancel, which callers must treat as no choice.
''' </summary>
Module basFileForm

#Region "送る"

    '----------------------------------------------------------------------
    '   機能        :   送る(SendTo)のショートカットファイル名称
    '                   <SendTo フォルダ>\<プログラム名><strSuffix>.lnk
    '----------------------------------------------------------------------
    Private Function mGetSendToFile(ByVal strSuffix As String) As String
        ' Starts from the roaming ApplicationData folder and appends Microsoft\Windows\SendTo, so
        ' a suffix of "_Sales" ends in ...\SendTo\<program name>_Sales.lnk.
        Dim strPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        strPath = basFile.pAdd_PathFile(strPath, "Microsoft")
        strPath = basFile.pAdd_PathFile(strPath, "Windows")
        strPath = basFile.pAdd_PathFile(strPath, "SendTo")
        Return (basFile.pAdd_PathFile(strPath, basFile.pGetApp2RouteName() & strSuffix & ".lnk"))
    End Function

    '----------------------------------------------------------------------
    '   機能        :   送るにプログラムの項目があるか
    '   戻り値      :   ある時 ok
    '----------------------------------------------------------------------
    Public Function pChkApp2SendTo(ByVal strSuffix As String) As basComm.eRetCode
        ' Tests only that the .lnk file exists, not where it points.
        Return (basFile.pChk_File(mGetSendToFile(strSuffix)))
    End Function

    '----------------------------------------------------------------------
    '   機能        :   送るにプログラムへのショートカットを作成する
    '   Argment     :   strArgs     プログラムに渡す引数(例 "/P:Sales")
    '----------------------------------------------------------------------
    Public Function pCreateApp2SendTo(ByVal strSuffix As String, ByVal strArgs As String) As basComm.eRetCode
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed
        Dim objShell As Object
        Dim objShortcut As Object

        Try
            ' The shortcut is made through late-bound COM via WScript.Shell. If the object cannot
            ' be created or the save fails, the Catch leaves the result as failed.
            objShell = CreateObject("WScript.Shell")
            ' CreateShortcut loads an existing .lnk or starts a new one in memory, and Save then
            ' writes it, replacing any earlier shortcut with the same suffix.
            objShortcut = objShell.CreateShortcut(mGetSendToFile(strSuffix))
            ' The shortcut targets the executable's current location, so moving the program leaves
            ' it pointing at the old place until it is created again.
            objShortcut.TargetPath = basFile.pAdd_PathFile(basFile.pGetAppPath(), basFile.pGetAppExeName())
            objShortcut.Arguments = strArgs
            objShortcut.Save()
            rRet = basComm.eRetCode.ok
        Catch ex As Exception
        End Try

        Return (rRet)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   送るからプログラムの項目を削除する
    '----------------------------------------------------------------------
    Public Function pDelApp2SendTo(ByVal strSuffix As String) As basComm.eRetCode
        Dim strMsg As String = ""
        ' The error text is discarded, and because File.Delete ignores a missing file, deleting an
        ' absent shortcut returns ok.
        Return (basFile.pFileDelete(mGetSendToFile(strSuffix), strMsg))
    End Function

#End Region

#Region "ダイアログ"

    '----------------------------------------------------------------------
    '   機能        :   フォルダを選ぶ
    '   Argment     :   bolOption   呼び出し側は常に False を渡す(値は使わない)
    '   戻り値      :   選んだフォルダ。キャンセル時は ""
    '----------------------------------------------------------------------
    Public Function pOpenFolderDialog(ByVal strInitPath As String, ByVal strTitle As String _
                                    , Optional ByVal bolOption As Boolean = False) As String
        Dim strRet As String = ""
        Using objDialog As New FolderBrowserDialog
            objDialog.SelectedPath = strInitPath
            objDialog.Description = strTitle
            ' Any result other than OK, such as Cancel or closing the dialog, leaves "".
            If objDialog.ShowDialog() = DialogResult.OK Then strRet = objDialog.SelectedPath
        End Using
        Return (strRet)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   ファイルを選ぶ
    '   Argment     :   strFileName 初期ファイル名称, strExtend 拡張子(ドットなし),
    '                   strInitPath 初期フォルダ
    '   戻り値      :   選んだファイル。キャンセル時は ""
    '----------------------------------------------------------------------
    Public Function pOpenFileDialog(ByVal strFileName As String, ByVal strExtend As String, ByVal strInitPath As String) As String
        Dim strRet As String = ""
        Using objDialog As New OpenFileDialog
            objDialog.FileName = strFileName
            objDialog.DefaultExt = strExtend
            ' The filter pairs display text with a pattern, so "ini" gives "*.ini|*.ini|*.*|*.*":
            ' the extension entry, which is selected by default, followed by all files.
            objDialog.Filter = "*." & strExtend & "|*." & strExtend & "|*.*|*.*"
            objDialog.InitialDirectory = strInitPath
            If objDialog.ShowDialog() = DialogResult.OK Then strRet = objDialog.FileName
        End Using
        Return (strRet)
    End Function

#End Region

End Module
