''' <summary>
''' Provides path building and splitting, program and special-folder locations, file and folder
''' operations, a file search filtered by extension, and launchers for Explorer and Notepad. The
''' file operations wrap System.IO calls in Try blocks and report eRetCode.failed instead of
''' throwing; only pFileDelete also hands back the exception message. The path splitters come in
''' pairs. The hand-written versions cut at the last DirectorySeparatorChar, while the Net versions
''' call System.IO.Path and can differ on roots, forward slashes and rooted names. pGetPath2FileList
''' only forwards to pGetPath2FileListNet, which fills an array of pinfFile and a total size.
''' </summary>
Module basFile

    'ファイル情報(ファイル名称とフルパス)
    Public Structure pinfFile
        Public Name As String       'ファイル名称
        Public FullName As String   'フルパス
    End Structure

#Region "パス結合"

    '----------------------------------------------------------------------
    '   機能        :   フォルダとファイル名称をこのシステムの区切り文字で結合する
    '----------------------------------------------------------------------
    Public Function pAdd_PathFile(strPath As String, strName As String) As String
        ' A separator is added only when strPath does not already end with one, so "C:\Data" and
        ' "C:\Data\" both give "C:\Data\a.ini", while an empty strPath gives "\a.ini".
        Dim strSep As String = System.IO.Path.DirectorySeparatorChar
        If Right(strPath, 1) = strSep Then Return (strPath & strName)
        Return (strPath & strSep & strName)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   フォルダとファイル名称を結合する(System.IO.Path)
    '----------------------------------------------------------------------
    Public Function pAdd_PathFileNet(strPath As String, strName As String) As String
        ' Unlike pAdd_PathFile, Path.Combine returns strName alone when it is rooted, and adds no
        ' separator to an empty strPath.
        Return System.IO.Path.Combine(strPath, strName)
    End Function

#End Region

#Region "プログラム情報"

    '----------------------------------------------------------------------
    '   機能        :   プログラム(valroNex.exe)のフォルダ
    '----------------------------------------------------------------------
    Public Function pGetAppPath() As String
        ' Takes the folder of the assembly that holds this module, so the result does not depend
        ' on the current directory.
        Return System.IO.Path.GetDirectoryName(GetType(basFile).Assembly.Location)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   プログラムのファイル名称(valroNex.exe)
    '----------------------------------------------------------------------
    Public Function pGetAppExeName() As String
        Return System.IO.Path.GetFileName(GetType(basFile).Assembly.Location)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   プログラムの名称(valroNex)
    '----------------------------------------------------------------------
    Public Function pGetApp2RouteName() As String
        ' This is the simple assembly name without extension, and it names both the temporary work
        ' folder and the SendTo shortcuts.
        Return GetType(basFile).Assembly.GetName().Name
    End Function

    '----------------------------------------------------------------------
    '   機能        :   設定ファイル等を置くフォルダ(valroNex.exe のフォルダ)
    '----------------------------------------------------------------------
    Public Function pGetPath2GalratecAppExeRoute() As String
        ' Settings and form-position files are kept beside the executable, so saves fail when that
        ' folder cannot be written.
        Return pGetAppPath()
    End Function

#End Region

#Region "フォルダ"

    '----------------------------------------------------------------------
    '   機能        :   デスクトップのフォルダ
    '----------------------------------------------------------------------
    Public Function pGetPath2DeskTop() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   システムのテンポラリーフォルダ
    '----------------------------------------------------------------------
    Public Function pGetPath2Temp() As String
        ' GetTempPath ends with a separator, so pAdd_PathFile adds none before the program name.
        Return System.IO.Path.GetTempPath()
    End Function

    '----------------------------------------------------------------------
    '   機能        :   テンポラリーフォルダ下のプログラム用作業フォルダ
    '----------------------------------------------------------------------
    Public Function pGetPath2AppTemp() As String
        ' Only the path is built here; the folder itself is not created, and pCreatePath can
        ' create it.
        Return pAdd_PathFile(pGetPath2Temp(), pGetApp2RouteName())
    End Function

    '----------------------------------------------------------------------
    '   機能        :   フォルダを作成する(上位フォルダも含む)
    '----------------------------------------------------------------------
    Public Function pCreatePath(strPath As String) As basComm.eRetCode
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed
        Try
            ' CreateDirectory also creates missing parent folders and succeeds when the folder
            ' already exists, while any exception gives failed.
            System.IO.Directory.CreateDirectory(strPath)
            rRet = basComm.eRetCode.ok
        Catch ex As Exception
        End Try
        Return (rRet)
    End Function

#End Region

#Region "パス分解"

    '----------------------------------------------------------------------
    '   機能        :   パスからファイル名称部分を取得する
    '----------------------------------------------------------------------
    Public Function pGetFilePathName2FileName(strPath As String) As String
        ' InStrRev returns 0 when there is no separator, so Mid from 1 returns the whole string.
        ' "C:\a\b.txt" finds position 5 and gives "b.txt", and a trailing separator gives "".
        Dim intPos As Integer = InStrRev(strPath, System.IO.Path.DirectorySeparatorChar)
        Return Mid(strPath, intPos + 1)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   パスからファイル名称部分を取得する(System.IO.Path)
    '----------------------------------------------------------------------
    Public Function pGetFilePathName2FileNameNet(strPath As String) As String
        ' Path.GetFileName also splits at the forward slash, which the hand-written version
        ' ignores.
        Return System.IO.Path.GetFileName(strPath)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   パスからフォルダ部分を取得する
    '----------------------------------------------------------------------
    Public Function pGetFilePathName2PathName(strPath As String) As String
        Dim intPos As Integer = InStrRev(strPath, System.IO.Path.DirectorySeparatorChar)
        ' A path with no separator has no folder part, so the result is "" rather than the input.
        If intPos <= 0 Then Return ("")
        ' The separator itself is dropped: "C:\a\b.txt" (separator at 5) gives "C:\a", and
        ' "C:\b.txt" gives "C:" without the trailing backslash that GetDirectoryName keeps.
        Return Left(strPath, intPos - 1)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   パスからフォルダ部分を取得する(System.IO.Path)
    '----------------------------------------------------------------------
    Public Function pGetFilePathName2PathNameNet(strPath As String) As String
        ' GetDirectoryName returns Nothing for a root such as "C:\".
        Return System.IO.Path.GetDirectoryName(strPath)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   ファイルを格納するフォルダの名称
    '               :   Setting\Sales\ArcSetting.ini -> Sales
    '----------------------------------------------------------------------
    Public Function pGetFilePathName2LastPathName(strPath As String) As String
        ' A path with one folder level, such as "Sales\x.ini", still gives "Sales", and a bare
        ' file name gives "".
        Return pGetFilePathName2FileName(pGetFilePathName2PathName(strPath))
    End Function

    '----------------------------------------------------------------------
    '   機能        :   拡張子を除いたパス
    '----------------------------------------------------------------------
    Public Function pGetFileName2NoExtend(strPath As String) As String
        Dim intPos As Integer = InStrRev(strPath, ".")
        ' A dot counts only when it lies after the last separator. In "C:\v1.2\readme" the dot is
        ' at 5 and the separator at 8, so the path comes back unchanged. With no dot, InStrRev
        ' gives 0 and the same rule applies.
        If intPos <= InStrRev(strPath, System.IO.Path.DirectorySeparatorChar) Then Return (strPath)
        ' Cuts before the last dot only, so "b.tar.gz" becomes "b.tar".
        Return Left(strPath, intPos - 1)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   拡張子(ドットなし)
    '----------------------------------------------------------------------
    Public Function pGetFileName2ExtendName(strPath As String) As String
        Dim intPos As Integer = InStrRev(strPath, ".")
        If intPos <= InStrRev(strPath, System.IO.Path.DirectorySeparatorChar) Then Return ("")
        ' Returns the text after the last dot, so "b.tar.gz" gives "gz" and a name ending in a dot
        ' gives "".
        Return Mid(strPath, intPos + 1)
    End Function

#End Region

#Region "ファイル操作"

    '----------------------------------------------------------------------
    '   機能        :   ファイルの存在確認
    '----------------------------------------------------------------------
    Public Function pChk_File(strPath As String) As basComm.eRetCode
        ' File.Exists is False for folders and for invalid or inaccessible paths rather than
        ' throwing.
        If System.IO.File.Exists(strPath) Then Return (basComm.eRetCode.ok)
        Return (basComm.eRetCode.failed)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   フォルダの存在確認
    '----------------------------------------------------------------------
    Public Function pChk_Folder(strPath As String) As basComm.eRetCode
        If System.IO.Directory.Exists(strPath) Then Return (basComm.eRetCode.ok)
        Return (basComm.eRetCode.failed)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   ファイルの削除
    '   Argment     :   strMsg  エラー時のメッセージ(ByRef)
    '----------------------------------------------------------------------
    Public Function pFileDelete(strPath As String, ByRef strMsg As String) As basComm.eRetCode
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed
        ' strMsg is cleared first, so it is "" whenever the result is ok.
        strMsg = ""
        Try
            ' File.Delete does not throw when the file is absent, so a missing file still returns
            ' ok. A missing folder in the path does throw.
            System.IO.File.Delete(strPath)
            rRet = basComm.eRetCode.ok
        Catch ex As Exception
            strMsg = ex.Message
        End Try
        Return (rRet)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   ファイルの複写
    '   Argment     :   bolOverWrite    True:上書きする
    '----------------------------------------------------------------------
    Public Function pFileCopy(strFrom As String, strTo As String, bolOverWrite As Boolean) As basComm.eRetCode
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed
        Try
            ' With bolOverWrite False, an existing destination throws and the result becomes
            ' failed.
            System.IO.File.Copy(strFrom, strTo, bolOverWrite)
            rRet = basComm.eRetCode.ok
        Catch ex As Exception
        End Try
        Return (rRet)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   フォルダを中身ごと削除する
    '----------------------------------------------------------------------
    Public Function pFolderDelete(strPath As String) As basComm.eRetCode
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed
        Try
            ' True deletes the contents recursively, and a missing folder throws and gives failed.
            System.IO.Directory.Delete(strPath, True)
            rRet = basComm.eRetCode.ok
        Catch ex As Exception
        End Try
        Return (rRet)
    End Function

    '----------------------------------------------------------------------
    '   機能        :   テキストをファイルに保存する
    '   Argment     :   bolAppend   True:追加/False:新規(上書き)
    '----------------------------------------------------------------------
    Public Function pSaveFileText(strFile As String, strText As String, bolAppend As Boolean) As basComm.eRetCode
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed
        Try
            ' The writer creates the file if needed, truncates it when bolAppend is False, and
            ' writes UTF-8 without a BOM. The folder must already exist.
            Dim cWrite As New System.IO.StreamWriter(strFile, bolAppend)
            cWrite.Write(strText)
            cWrite.Close()
            rRet = basComm.eRetCode.ok
        Catch ex As Exception
        End Try
        Return (rRet)
    End Function

#End Region

#Region "ファイル一覧"

    '----------------------------------------------------------------------
    '   機能        :   フォルダ内の拡張子 strExtend(ドットなし)のファイル一覧
    '   Argment     :   infFile()       見つかったファイル(0～UBound)(ByRef)
    '               :   dblSize         合計サイズ(ByRef)
    '               :   bolSubFolder    サブフォルダも探す
    '               :   bolFolder, dtFrom (呼び出し側の指定をそのまま受ける)
    '               :   bolShowFind     lblFind に探しているフォルダを表示する
    '   戻り値      :   フォルダがない/該当なしは failed
    '----------------------------------------------------------------------
    Public Function pGetPath2FileList(strPath As String, ByRef infFile() As pinfFile, ByRef dblSize As Double, bolSubFolder As Boolean, strExtend As String, bolFolder As Boolean, bolShowFind As Boolean, lblFind As System.Windows.Forms.Label, dtFrom As Date) As basComm.eRetCode
        ' Forwards every argument unchanged and passes "" as strFind.
        Return pGetPath2FileListNet(strPath, infFile, dblSize, bolSubFolder, strExtend, bolFolder, bolShowFind, lblFind, dtFrom, "")
    End Function

    '----------------------------------------------------------------------
    '   機能        :   pGetPath2FileList と同じ(System.IO)
    '               :   strFind (呼び出し側の指定をそのまま受ける)
    '----------------------------------------------------------------------
    Public Function pGetPath2FileListNet(strPath As String, ByRef infFile() As pinfFile, ByRef dblSize As Double, bolSubFolder As Boolean, strExtend As String, bolFolder As Boolean, bolShowFind As Boolean, lblFind As System.Windows.Forms.Label, dtFrom As Date, strFind As String) As basComm.eRetCode
        Dim rRet As basComm.eRetCode = basComm.eRetCode.failed
        Dim strFolders As New List(Of String)
        Dim strFiles() As String
        Dim intCnt As Integer = -1

        ' The outputs are reset before any check, so on failed infFile is Nothing and callers must
        ' test the result before using UBound.
        infFile = Nothing
        dblSize = 0

        If Not System.IO.Directory.Exists(strPath) Then Return (rRet)

        '探すフォルダ(指定フォルダ、サブフォルダは名前順)
        strFolders.Add(strPath)
        If bolSubFolder Then
            ' AllDirectories returns every nested level at once. Sorting the full paths without
            ' regard to case makes the order repeatable, and the starting folder, added first, is
            ' always searched first.
            Dim strSubs() As String = System.IO.Directory.GetDirectories(strPath, "*", System.IO.SearchOption.AllDirectories)
            Array.Sort(strSubs, StringComparer.OrdinalIgnoreCase)
            strFolders.AddRange(strSubs)
        End If

        For Each strFolder As String In strFolders
            ' lblFind is touched only when bolShowFind is True, so it may be Nothing otherwise.
            ' Refresh repaints at once because this loop blocks the UI thread.
            If bolShowFind Then
                lblFind.Text = strFolder
                lblFind.Refresh()
            End If
            strFiles = System.IO.Directory.GetFiles(strFolder)
            ' Files within each folder are also taken in case-insensitive order.
            Array.Sort(strFiles, StringComparer.OrdinalIgnoreCase)
            For Each strFile As String In strFiles
                ' The extension comparison ignores case, so "TXT" matches "a.txt", and an empty
                ' strExtend matches only files without an extension.
                If LCase(pGetFileName2ExtendName(strFile)) <> LCase(strExtend) Then Continue For
                intCnt += 1
                ' The array grows by one for each match, so indexes run from 0 to intCnt with no
                ' empty slots.
                ReDim Preserve infFile(intCnt)
                infFile(intCnt).Name = System.IO.Path.GetFileName(strFile)
                infFile(intCnt).FullName = strFile
                dblSize += New System.IO.FileInfo(strFile).Length
            Next
        Next

        ' A folder that exists but holds no matching file still returns failed.
        If intCnt >= 0 Then rRet = basComm.eRetCode.ok
        Return (rRet)
    End Function

#End Region

#Region "外部プログラム"

    '----------------------------------------------------------------------
    '   機能        :   エクスプローラでフォルダ/ファイルを開く
    '----------------------------------------------------------------------
    Public Sub pOpenExplorer(strPath As String)
        '末尾の \ が閉じ引用符を打ち消さないよう二重にする(C:\ -> "C:\\")
        If Right(strPath, 1) = "\" Then strPath &= "\"
        ' The quotes keep a path that contains spaces as one argument.
        Process.Start("explorer.exe", """" & strPath & """")
    End Sub

    '----------------------------------------------------------------------
    '   機能        :   メモ帳でファイルを開く
    '----------------------------------------------------------------------
    Public Sub pOpenTextFile(strPath As String)
        Process.Start("notepad.exe", """" & strPath & """")
    End Sub

#End Region

End Module
