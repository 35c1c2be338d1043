Module basComm

    '処理結果 (ok を既定値 0 にする: 既定値のまま返す関数の呼び出し側は ok として扱う)
    Public Enum eRetCode
        ok = 0
        failed = 1
    End Enum

    '読込み / 保存
    Public Enum eGetSave
        eGet = 0
        eSave = 1
    End Enum

    Public pRetVal As eRetCode              '処理結果の受け渡し
    Public pRetMsgBox As MsgBoxResult       'MsgBox の応答

    'Zip32j.dll の出力を受け取るバッファの大きさ
    Private Const mZIP_OUTPUT_SIZE As Integer = 4096

    'Zip32j.dll (Ansi)
    <System.Runtime.InteropServices.DllImport("Zip32j.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)>
    Private Function Zip(ByVal hWnd As IntPtr, ByVal szCmdLine As String, ByVal szOutput As System.Text.StringBuilder, ByVal dwSize As Integer) As Integer
    End Function

    '---------------------------------------------------
    '処理概要：値を文字列にする
    '機能　　：Nothing / DBNull は strDefault。前後の空白は残す (Trim しない)
    '          bolOption1 / bolOption2 は呼び出し側が常に False を渡す。値は使わない
    '---------------------------------------------------
    Public Function pIn2String(ByVal objIn As Object, Optional ByVal bolOption1 As Boolean = False, Optional ByVal strDefault As String = "", Optional ByVal bolOption2 As Boolean = False) As String
        If objIn Is Nothing OrElse IsDBNull(objIn) Then Return (strDefault)
        Return (objIn.ToString)
    End Function

    '---------------------------------------------------
    '処理概要：値が無いか
    '機能　　：Nothing / DBNull なら True。bolBlank が True なら "" も True
    '---------------------------------------------------
    Public Function IsNull(ByVal objIn As Object, Optional ByVal bolBlank As Boolean = False) As Boolean
        If objIn Is Nothing OrElse IsDBNull(objIn) Then Return (True)
        If bolBlank And objIn.ToString = "" Then Return (True)
        Return (False)
    End Function

    '---------------------------------------------------
    '処理概要：禁止文字を含むか
    '機能　　：pMSG_禁止文字 (\/:*?"<>|) のどれかを含めば True
    '---------------------------------------------------
    Public Function pisNGAscii(ByVal strIn As String) As Boolean
        For Each chrNG As Char In basvalroNex.pMSG_禁止文字
            If InStr(strIn, chrNG) > 0 Then Return (True)
        Next
        Return (False)
    End Function

    '---------------------------------------------------
    '処理概要：Base64 エンコード
    '機能　　：strEncoding (例 "UTF-8") のバイト列を Base64 にする
    '---------------------------------------------------
    Public Function pBase64Encode(ByVal strIn As String, ByVal strEncoding As String) As String
        Dim bytIn As Byte() = System.Text.Encoding.GetEncoding(strEncoding).GetBytes(strIn)
        Return (Convert.ToBase64String(bytIn))
    End Function

    '---------------------------------------------------
    '処理概要：Base64 デコード
    '機能　　：Base64 を strEncoding (例 "UTF-8") の文字列に戻す
    '---------------------------------------------------
    Public Function pBase64Decode(ByVal strIn As String, ByVal strEncoding As String) As String
        Dim bytIn As Byte() = Convert.FromBase64String(strIn)
        Return (System.Text.Encoding.GetEncoding(strEncoding).GetString(bytIn))
    End Function

    '---------------------------------------------------
    '処理概要：ログオンユーザー名
    '---------------------------------------------------
    Public Function pGetUserName() As String
        Return (Environment.UserName)
    End Function

    '---------------------------------------------------
    '処理概要：コンピュータ名
    '---------------------------------------------------
    Public Function pGetComputerName() As String
        Return (Environment.MachineName)
    End Function

    '---------------------------------------------------
    '処理概要：プログラムのバージョン
    '機能　　：このアセンブリ (valroNex.exe) のバージョン。bolOption は呼び出し側が常に True を渡す。値は使わない
    '---------------------------------------------------
    Public Function pGetAppVersion(Optional ByVal bolOption As Boolean = True) As String
        Return (System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString)
    End Function

    '---------------------------------------------------
    '処理概要：Windows 11 か
    '機能　　：Win32NT で、Windows が記録したビルド番号 (CurrentBuildNumber) が 22000 以上なら True
    '　　　　　(OSVersion は manifest のない exe には Windows 8 の 9200 を返す)
    '---------------------------------------------------
    Public Function pIsWindows11() As Boolean
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return (False)
        Dim strBuild As String = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "CurrentBuildNumber", "0"))
        Return (Val(strBuild) >= 22000)
    End Function

    '---------------------------------------------------
    '処理概要：使用できないドメイン (TOA) か
    '機能　　：Environment.UserDomainName が TOA なら True。bolMsg が True ならメッセージを表示する
    '---------------------------------------------------
    Public Function pNGDomainTOA(Optional ByVal bolMsg As Boolean = False) As Boolean
        If String.Compare(Environment.UserDomainName, "TOA", True) <> 0 Then Return (False)
        If bolMsg Then
            MsgBox("このコンピュータ(ドメイン:TOA)では使用できません." & vbCrLf & "処理を終了します.", MsgBoxStyle.Critical, "確認")
        End If
        Return (True)
    End Function

    '---------------------------------------------------
    '処理概要：Zip32j.dll で圧縮する
    '機能　　：strCmdLine (zip のコマンドライン) を Zip に渡す。0 以外は failed
    '          Zip32j.dll の出力は strMsg に返す
    '---------------------------------------------------
    Public Function pZip32J(ByVal hWnd As IntPtr, ByVal strCmdLine As String, ByRef strMsg As String) As eRetCode
        Dim rRet As eRetCode = eRetCode.failed
        Dim sbOutput As New System.Text.StringBuilder(mZIP_OUTPUT_SIZE)
        Dim intRet As Integer

        intRet = Zip(hWnd, strCmdLine, sbOutput, mZIP_OUTPUT_SIZE)
        strMsg = sbOutput.ToString
        If intRet = 0 Then rRet = eRetCode.ok

        Return (rRet)
    End Function

    '---------------------------------------------------
    '処理概要：テキストに 1 行追加する
    '機能　　：strText の後に改行と strAdd を付ける
    '---------------------------------------------------
    Public Sub pAddTextCRLF(ByRef strText As String, ByVal strAdd As String)
        strText = strText & vbCrLf & strAdd
    End Sub

    '---------------------------------------------------
    '処理概要：右に空白を足して桁をそろえる
    '機能　　：表示幅 (全角 2 / 半角 1) が intWidth になるまで空白を足す。長い文字列はそのまま
    '---------------------------------------------------
    Public Function pAddRightSpace(ByVal strIn As String, ByVal intWidth As Integer) As String
        Dim intLen As Integer = 0
        For Each chrIn As Char In strIn
            If AscW(chrIn) < &H80 Or (AscW(chrIn) >= &HFF61 And AscW(chrIn) <= &HFF9F) Then
                intLen += 1
            Else
                intLen += 2
            End If
        Next
        If intLen >= intWidth Then Return (strIn)
        Return (strIn & Space(intWidth - intLen))
    End Function

End Module
