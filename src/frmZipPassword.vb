' A Windows Forms dialog for password-protected zip compression, whose shown closing logic writes
' the form's state and the current compression definition back to storage. Closing is a no-op when
' either pMainFormShow or mbolExit is True. Otherwise saving runs in a fixed order: a general
' form-setting save, the selected definition's file list and settings, the definition names and
' file extensions, and finally the form's own settings. The flags and constants declared here hold
' state shared across the form's event handlers.
Imports valroNex.basComm
Imports System.Runtime.InteropServices
Imports System.DirectoryServices
Imports System.Management
Imports System.ServiceProcess
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmZipPassword
    Inherits System.Windows.Forms.Form

    '圧縮終了後、処理継続の時
    Public pListMode As Boolean = False
    ''' <summary>
    ''' Starts at 0 and keeps a return code at form level.
    ''' </summary>
    Private mRetCode As Integer = 0

    '定数
    Private Const mMSG_ZIP As String = "圧縮、処理中です..."
    Private Const mMSG_SENDTOHEADER As String = "-"
    Private Const mMSG_PASSWORDKEY As String = "@@パスワード@@"          'ヘッダーで使用するキーワード。置換する
    Private Const mKEY_KUGI As String = ":"                 'キーと英数字区切り

    Private mbolSendToStart As Boolean = False
    Private mPrevZipNm As String = ""
    Private mReadRun As Boolean = False                     '定義読込作業で、RUNされるイベント制御用
    Private mActiveForm As Boolean = False                  'フォームがアクティブになった
    Private mZipError As Boolean = False                    'LoadArcChilkatZip関数でエラーの場合
    Private mbolExit As Boolean = False
    Private mbolClear As Boolean = False                    '一覧クリア中フラグ
    Private Const mFILE_LOG As String = "logZipPassword.txt"
    ''' <summary>
    ''' With mWIDTH_MAX, this bounds the form's width to the range 570 to 1006 pixels.
    ''' </summary>
    Private Const mWIDTH_MIN As Integer = 570               'フォームの最小幅
    Private Const mWIDTH_MAX As Integer = 1006              'フォームの最大幅
    Private Const mMSG_SENDTOEXTEND_TEXT As String = "探して圧縮"
    Private Const mMSG_ALL_OPEN As String = "一括処理  >>"
    Private Const mMSG_ALL_CLOSE As String = "一括処理  <<"
    Private Const mMSG_SETSENDTOARC As String = "[送る]に定義を     登録"
    Private Const mMSG_DELSENDTOARC As String = "[送る]から定義を   削除"
    Private Const mMSG_SETSENDTOARCEXTEND As String = "[送る]に[探して圧縮]を登録"
    Private Const mMSG_DELSENDTOARCEXTEND As String = "[送る]から[探して圧縮]を削除"

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CmdExploer As System.Windows.Forms.Button
    Friend WithEvents ChkAddComment As System.Windows.Forms.CheckBox
    Friend WithEvents CmdList As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPasswordHint As System.Windows.Forms.TextBox
    Friend WithEvents ChkPasswordHint As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TxtListNo As System.Windows.Forms.TextBox
    Friend WithEvents TxtGroup As System.Windows.Forms.TextBox
    Friend WithEvents CmdWallpaper As System.Windows.Forms.Button
    Friend WithEvents CmdExcelUnPassword As System.Windows.Forms.Button
    Friend WithEvents CmbTemp As System.Windows.Forms.ComboBox
    Friend WithEvents ChkFolderSub As System.Windows.Forms.CheckBox
    Friend WithEvents CmbFileExtend As System.Windows.Forms.ComboBox
    Friend WithEvents LstDefineName As System.Windows.Forms.ListBox
    Friend WithEvents lblLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ChkFileNameZipNm As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPutPath As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CmbPassword As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdOpenLog As System.Windows.Forms.Button
    Friend WithEvents cmdPathTemp As System.Windows.Forms.Button
    Friend WithEvents cmdPassView As System.Windows.Forms.Button
    Friend WithEvents objMnuOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdWin11Reg As Button
    Friend WithEvents txtPrevTime As TextBox

    ''' <summary>
    ''' Only builds the designer controls; nothing is loaded from saved settings here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    '##########################################################################################
    '##########################################################################################
    Private Sub frmZipPassword_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' When the main form is being shown, closing returns at once and nothing below is saved.
        If pMainFormShow = True Then Exit Sub
        ' Once mbolExit is True, closing skips every save too, so setting it discards the current
        ' state.
        If mbolExit = True Then Exit Sub

        ' Runs before the definition-specific saves, passing this form with only the fifth Boolean
        ' flag set to True.
        Call pGetSaveFormSetting(eGetSave.eSave, Me, False, False, True, False, False, False, False, False)

        ' The file list and settings belong to one definition, so they are saved only when IsNull
        ' reports that CmbZipNm has a selection; with no selection both saves are skipped and only
        ' the general data below is written.
        If IsNull(CmbZipNm.SelectedItem, True) = False Then
            '定義読込時
            Call GetSaveZipFileList(eGetSave.eSave)
            ' This must run while CmbZipNm still holds the selection, which is why it sits inside
            ' the closing handler rather than after the form is gone, and before the names are
            ' saved sorted, which clears the selection.
            Call GetSaveZipFileSetting(eGetSave.eSave)
        End If

        ' Saves the definition names whether or not one is selected, passing True, while the
        ' file-extension save on the next line passes False.
        Call GetSaveZipDefineNm(eGetSave.eSave, True)
        Call GetSaveFileExtend(eGetSave.eSave, False)

        ' The form's own settings are written last, after every definition and list save has
        ' finished.
        Call GetSaveFormSetting(eGetSave.eSave)
    End Sub
End Class
