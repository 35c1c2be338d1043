Partial Class frmZipPassword
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZipPassword))
        Me.CmbZipNm = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.TxtPathPut = New System.Windows.Forms.TextBox()
        Me.CmdRef = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ChkZipFilePathNon = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtHeaderAdd = New System.Windows.Forms.TextBox()
        Me.ChkZipFileHeaderAdd = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LstFile = New System.Windows.Forms.ListBox()
        Me.objMenuPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMnuOpenFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.objMenuDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuDelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChkSaveFileList = New System.Windows.Forms.CheckBox()
        Me.LstLog = New System.Windows.Forms.ListBox()
        Me.LstTempPath = New System.Windows.Forms.ListBox()
        Me.CmdPathDeskTop = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.CmdCloseLog = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdReadMe = New System.Windows.Forms.Button()
        Me.CmdSendToArc = New System.Windows.Forms.Button()
        Me.CmdDel = New System.Windows.Forms.Button()
        Me.CmdSaveSetting = New System.Windows.Forms.Button()
        Me.CmdSendToExtend = New System.Windows.Forms.Button()
        Me.CmdAll = New System.Windows.Forms.Button()
        Me.LstFolder = New System.Windows.Forms.ListBox()
        Me.objMenuPopUpFolder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objPopUpMenuFolderDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.objPopUpMenuFolderDelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdZipAll = New System.Windows.Forms.Button()
        Me.LstFolderFile = New System.Windows.Forms.ListBox()
        Me.LstFileAdd = New System.Windows.Forms.ListBox()
        Me.objMenuPopUpFileAdd = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objPopUpMenuFileDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.objPopUpMenuFileDelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdClearAll = New System.Windows.Forms.Button()
        Me.CmdExploer = New System.Windows.Forms.Button()
        Me.CmdList = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtGroup = New System.Windows.Forms.TextBox()
        Me.LstDefineName = New System.Windows.Forms.ListBox()
        Me.ChkPutPath = New System.Windows.Forms.Button()
        Me.CmdZip = New System.Windows.Forms.Button()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.CmdWallpaper = New System.Windows.Forms.Button()
        Me.CmdExcelUnPassword = New System.Windows.Forms.Button()
        Me.cmdOpenLog = New System.Windows.Forms.Button()
        Me.cmdPathTemp = New System.Windows.Forms.Button()
        Me.cmdPassView = New System.Windows.Forms.Button()
        Me.cmdWin11Reg = New System.Windows.Forms.Button()
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ChkExtendXLSAdd = New System.Windows.Forms.CheckBox()
        Me.ChkFileTimeAdd = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ChkPasswordFileText = New System.Windows.Forms.CheckBox()
        Me.ChkPutPathCurrFile = New System.Windows.Forms.CheckBox()
        Me.CmdArcTeigi = New System.Windows.Forms.Button()
        Me.Pan = New System.Windows.Forms.Panel()
        Me.CmbFileExtend = New System.Windows.Forms.ComboBox()
        Me.ChkFolderSub = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.lblMessageFind = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ChkAddComment = New System.Windows.Forms.CheckBox()
        Me.txtPasswordHint = New System.Windows.Forms.TextBox()
        Me.ChkPasswordHint = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TxtListNo = New System.Windows.Forms.TextBox()
        Me.CmbTemp = New System.Windows.Forms.ComboBox()
        Me.lblLink = New System.Windows.Forms.LinkLabel()
        Me.ChkFileNameZipNm = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CmbPassword = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtPrevTime = New System.Windows.Forms.TextBox()
        Me.objMenuPopUp.SuspendLayout()
        Me.objMenuPopUpFolder.SuspendLayout()
        Me.objMenuPopUpFileAdd.SuspendLayout()
        Me.objStatus.SuspendLayout()
        Me.Pan.SuspendLayout()
        Me.SuspendLayout()
        'CmbZipNm
        Me.CmbZipNm.FormattingEnabled = True
        Me.CmbZipNm.Location = New System.Drawing.Point(130, 3)
        Me.CmbZipNm.Name = "CmbZipNm"
        Me.CmbZipNm.Size = New System.Drawing.Size(235, 21)
        Me.CmbZipNm.TabIndex = 3
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Location = New System.Drawing.Point(5, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "固定パスワード"
        'TxtPassword
        Me.TxtPassword.Location = New System.Drawing.Point(130, 53)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Size = New System.Drawing.Size(181, 20)
        Me.TxtPassword.TabIndex = 5
        'TxtPathPut
        Me.TxtPathPut.BackColor = System.Drawing.Color.Navy
        Me.TxtPathPut.ForeColor = System.Drawing.Color.White
        Me.TxtPathPut.Location = New System.Drawing.Point(130, 101)
        Me.TxtPathPut.Name = "TxtPathPut"
        Me.TxtPathPut.ReadOnly = True
        Me.TxtPathPut.Size = New System.Drawing.Size(295, 20)
        Me.TxtPathPut.TabIndex = 7
        Me.TxtPathPut.TabStop = False
        'CmdRef
        Me.CmdRef.Location = New System.Drawing.Point(431, 99)
        Me.CmdRef.Name = "CmdRef"
        Me.CmdRef.Size = New System.Drawing.Size(47, 23)
        Me.CmdRef.TabIndex = 8
        Me.CmdRef.TabStop = False
        Me.CmdRef.Text = "参照"
        Me.objToolTip.SetToolTip(Me.CmdRef, "出力先フォルダを指定します")
        Me.CmdRef.UseVisualStyleBackColor = True
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Green
        Me.Label4.Location = New System.Drawing.Point(4, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "パスワード作成ルール"
        'ChkZipFilePathNon
        Me.ChkZipFilePathNon.AutoSize = True
        Me.ChkZipFilePathNon.Location = New System.Drawing.Point(130, 171)
        Me.ChkZipFilePathNon.Name = "ChkZipFilePathNon"
        Me.ChkZipFilePathNon.Size = New System.Drawing.Size(206, 17)
        Me.ChkZipFilePathNon.TabIndex = 12
        Me.ChkZipFilePathNon.TabStop = False
        Me.ChkZipFilePathNon.Text = "圧縮ファイルにフォルダ名を含めない"
        Me.ChkZipFilePathNon.UseVisualStyleBackColor = True
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 224)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "先頭追加文字"
        Me.objToolTip.SetToolTip(Me.Label6, "圧縮ファイル名の先頭に追加する文字列")
        'TxtHeaderAdd
        Me.TxtHeaderAdd.Location = New System.Drawing.Point(130, 221)
        Me.TxtHeaderAdd.Name = "TxtHeaderAdd"
        Me.TxtHeaderAdd.Size = New System.Drawing.Size(181, 20)
        Me.TxtHeaderAdd.TabIndex = 14
        Me.TxtHeaderAdd.TabStop = False
        'ChkZipFileHeaderAdd
        Me.ChkZipFileHeaderAdd.AutoSize = True
        Me.ChkZipFileHeaderAdd.Location = New System.Drawing.Point(131, 243)
        Me.ChkZipFileHeaderAdd.Name = "ChkZipFileHeaderAdd"
        Me.ChkZipFileHeaderAdd.Size = New System.Drawing.Size(265, 17)
        Me.ChkZipFileHeaderAdd.TabIndex = 15
        Me.ChkZipFileHeaderAdd.TabStop = False
        Me.ChkZipFileHeaderAdd.Text = "圧縮元ファイルの先頭にも先頭文字列をつける"
        Me.ChkZipFileHeaderAdd.UseVisualStyleBackColor = True
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(133, 259)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(276, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "※　↑圧縮時にフォルダ名を付与しないときのみ有効"
        'LstFile
        Me.LstFile.AllowDrop = True
        Me.LstFile.ContextMenuStrip = Me.objMenuPopUp
        Me.LstFile.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LstFile.FormattingEnabled = True
        Me.LstFile.Location = New System.Drawing.Point(48, 365)
        Me.LstFile.Name = "LstFile"
        Me.LstFile.Size = New System.Drawing.Size(501, 108)
        Me.LstFile.TabIndex = 18
        Me.LstFile.TabStop = False
        Me.objToolTip.SetToolTip(Me.LstFile, "ドラッグ&ドロップで、圧縮ファイルを追加します")
        Me.LstFile.UseTabStops = False
        'objMenuPopUp
        Me.objMenuPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMnuOpenFolder, Me.ToolStripMenuItem1, Me.objMenuDel, Me.objMenuDelAll})
        Me.objMenuPopUp.Name = "objMenuPopUp"
        Me.objMenuPopUp.Size = New System.Drawing.Size(162, 76)
        'objMnuOpenFolder
        Me.objMnuOpenFolder.Name = "objMnuOpenFolder"
        Me.objMnuOpenFolder.Size = New System.Drawing.Size(161, 22)
        Me.objMnuOpenFolder.Text = "選択フォルダを開く"
        'ToolStripMenuItem1
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(158, 6)
        'objMenuDel
        Me.objMenuDel.Name = "objMenuDel"
        Me.objMenuDel.Size = New System.Drawing.Size(161, 22)
        Me.objMenuDel.Text = "選択行の削除"
        'objMenuDelAll
        Me.objMenuDelAll.Name = "objMenuDelAll"
        Me.objMenuDelAll.Size = New System.Drawing.Size(161, 22)
        Me.objMenuDelAll.Text = "全て削除"
        'ChkSaveFileList
        Me.ChkSaveFileList.AutoSize = True
        Me.ChkSaveFileList.Location = New System.Drawing.Point(130, 342)
        Me.ChkSaveFileList.Name = "ChkSaveFileList"
        Me.ChkSaveFileList.Size = New System.Drawing.Size(146, 17)
        Me.ChkSaveFileList.TabIndex = 19
        Me.ChkSaveFileList.TabStop = False
        Me.ChkSaveFileList.Text = "ファイル一覧を保存する"
        Me.ChkSaveFileList.UseVisualStyleBackColor = True
        'LstLog
        Me.LstLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LstLog.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LstLog.FormattingEnabled = True
        Me.LstLog.Location = New System.Drawing.Point(74, 365)
        Me.LstLog.Name = "LstLog"
        Me.LstLog.Size = New System.Drawing.Size(475, 108)
        Me.LstLog.TabIndex = 20
        'LstTempPath
        Me.LstTempPath.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LstTempPath.FormattingEnabled = True
        Me.LstTempPath.Location = New System.Drawing.Point(8, 101)
        Me.LstTempPath.Name = "LstTempPath"
        Me.LstTempPath.Size = New System.Drawing.Size(33, 17)
        Me.LstTempPath.TabIndex = 21
        'CmdPathDeskTop
        Me.CmdPathDeskTop.Location = New System.Drawing.Point(483, 99)
        Me.CmdPathDeskTop.Name = "CmdPathDeskTop"
        Me.CmdPathDeskTop.Size = New System.Drawing.Size(65, 23)
        Me.CmdPathDeskTop.TabIndex = 22
        Me.CmdPathDeskTop.TabStop = False
        Me.CmdPathDeskTop.Text = "DeskTop"
        Me.objToolTip.SetToolTip(Me.CmdPathDeskTop, "出力先フォルダをデスクトップにします。")
        Me.CmdPathDeskTop.UseVisualStyleBackColor = True
        'lblMessage
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(256, 415)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(278, 27)
        Me.lblMessage.TabIndex = 23
        Me.lblMessage.Text = mMSG_ZIP
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'CmdCloseLog
        Me.CmdCloseLog.BackColor = System.Drawing.Color.Silver
        Me.CmdCloseLog.Location = New System.Drawing.Point(287, 338)
        Me.CmdCloseLog.Name = "CmdCloseLog"
        Me.CmdCloseLog.Size = New System.Drawing.Size(90, 23)
        Me.CmdCloseLog.TabIndex = 24
        Me.CmdCloseLog.TabStop = False
        Me.CmdCloseLog.Text = "ログを閉じる"
        Me.objToolTip.SetToolTip(Me.CmdCloseLog, "ログを閉じる")
        Me.CmdCloseLog.UseVisualStyleBackColor = False
        'CmdReadMe
        Me.CmdReadMe.Location = New System.Drawing.Point(371, 146)
        Me.CmdReadMe.Name = "CmdReadMe"
        Me.CmdReadMe.Size = New System.Drawing.Size(178, 23)
        Me.CmdReadMe.TabIndex = 27
        Me.CmdReadMe.TabStop = False
        Me.CmdReadMe.Text = "追加コメント作成"
        Me.objToolTip.SetToolTip(Me.CmdReadMe, "定型追加コメントの編集")
        Me.CmdReadMe.UseVisualStyleBackColor = True
        'CmdSendToArc
        Me.CmdSendToArc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSendToArc.Location = New System.Drawing.Point(431, 203)
        Me.CmdSendToArc.Name = "CmdSendToArc"
        Me.CmdSendToArc.Size = New System.Drawing.Size(117, 34)
        Me.CmdSendToArc.TabIndex = 29
        Me.CmdSendToArc.TabStop = False
        Me.CmdSendToArc.Text = mMSG_SETSENDTOARC
        Me.objToolTip.SetToolTip(Me.CmdSendToArc, "圧縮ファイル名ごとに[送る]を追加します。")
        Me.CmdSendToArc.UseVisualStyleBackColor = False
        'CmdDel
        Me.CmdDel.BackColor = System.Drawing.Color.Silver
        Me.CmdDel.Location = New System.Drawing.Point(371, 28)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(54, 23)
        Me.CmdDel.TabIndex = 30
        Me.CmdDel.TabStop = False
        Me.CmdDel.Text = "削除"
        Me.objToolTip.SetToolTip(Me.CmdDel, "圧縮ファイル名の定義を削除します")
        Me.CmdDel.UseVisualStyleBackColor = False
        'CmdSaveSetting
        Me.CmdSaveSetting.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSaveSetting.Location = New System.Drawing.Point(371, 3)
        Me.CmdSaveSetting.Name = "CmdSaveSetting"
        Me.CmdSaveSetting.Size = New System.Drawing.Size(54, 23)
        Me.CmdSaveSetting.TabIndex = 35
        Me.CmdSaveSetting.TabStop = False
        Me.CmdSaveSetting.Text = "保存"
        Me.objToolTip.SetToolTip(Me.CmdSaveSetting, "圧縮ファイル名定義の保存")
        Me.CmdSaveSetting.UseVisualStyleBackColor = False
        'CmdSendToExtend
        Me.CmdSendToExtend.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSendToExtend.Location = New System.Drawing.Point(371, 122)
        Me.CmdSendToExtend.Name = "CmdSendToExtend"
        Me.CmdSendToExtend.Size = New System.Drawing.Size(178, 23)
        Me.CmdSendToExtend.TabIndex = 36
        Me.CmdSendToExtend.TabStop = False
        Me.CmdSendToExtend.Text = mMSG_SETSENDTOARCEXTEND
        Me.objToolTip.SetToolTip(Me.CmdSendToExtend, "[送る]に[探して圧縮]を追加します。")
        Me.CmdSendToExtend.UseVisualStyleBackColor = False
        'CmdAll
        Me.CmdAll.Location = New System.Drawing.Point(371, 171)
        Me.CmdAll.Name = "CmdAll"
        Me.CmdAll.Size = New System.Drawing.Size(178, 23)
        Me.CmdAll.TabIndex = 39
        Me.CmdAll.TabStop = False
        Me.CmdAll.Text = mMSG_ALL_OPEN
        Me.objToolTip.SetToolTip(Me.CmdAll, "一括処理の設定画面を開く/閉じる")
        Me.CmdAll.UseVisualStyleBackColor = True
        'LstFolder
        Me.LstFolder.AllowDrop = True
        Me.LstFolder.ContextMenuStrip = Me.objMenuPopUpFolder
        Me.LstFolder.FormattingEnabled = True
        Me.LstFolder.Location = New System.Drawing.Point(55, 48)
        Me.LstFolder.Name = "LstFolder"
        Me.LstFolder.Size = New System.Drawing.Size(357, 69)
        Me.LstFolder.TabIndex = 19
        Me.LstFolder.TabStop = False
        Me.objToolTip.SetToolTip(Me.LstFolder, "ドラッグ&ドロップで、圧縮ファイルを追加します")
        Me.LstFolder.UseTabStops = False
        'objMenuPopUpFolder
        Me.objMenuPopUpFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objPopUpMenuFolderDel, Me.objPopUpMenuFolderDelAll})
        Me.objMenuPopUpFolder.Name = "objMenuPopUp"
        Me.objMenuPopUpFolder.Size = New System.Drawing.Size(145, 48)
        'objPopUpMenuFolderDel
        Me.objPopUpMenuFolderDel.Name = "objPopUpMenuFolderDel"
        Me.objPopUpMenuFolderDel.Size = New System.Drawing.Size(144, 22)
        Me.objPopUpMenuFolderDel.Text = "選択行の削除"
        'objPopUpMenuFolderDelAll
        Me.objPopUpMenuFolderDelAll.Name = "objPopUpMenuFolderDelAll"
        Me.objPopUpMenuFolderDelAll.Size = New System.Drawing.Size(144, 22)
        Me.objPopUpMenuFolderDelAll.Text = "全て削除"
        'CmdZipAll
        Me.CmdZipAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdZipAll.Location = New System.Drawing.Point(55, 348)
        Me.CmdZipAll.Name = "CmdZipAll"
        Me.CmdZipAll.Size = New System.Drawing.Size(140, 34)
        Me.CmdZipAll.TabIndex = 31
        Me.CmdZipAll.TabStop = False
        Me.CmdZipAll.Text = "一括処理の実行"
        Me.objToolTip.SetToolTip(Me.CmdZipAll, "一括処理の実行開始")
        Me.CmdZipAll.UseVisualStyleBackColor = False
        'LstFolderFile
        Me.LstFolderFile.AllowDrop = True
        Me.LstFolderFile.ContextMenuStrip = Me.objMenuPopUp
        Me.LstFolderFile.FormattingEnabled = True
        Me.LstFolderFile.Location = New System.Drawing.Point(55, 238)
        Me.LstFolderFile.Name = "LstFolderFile"
        Me.LstFolderFile.Size = New System.Drawing.Size(357, 108)
        Me.LstFolderFile.TabIndex = 32
        Me.LstFolderFile.TabStop = False
        Me.objToolTip.SetToolTip(Me.LstFolderFile, "ドラッグ&ドロップで、圧縮ファイルを追加します")
        Me.LstFolderFile.UseTabStops = False
        'LstFileAdd
        Me.LstFileAdd.AllowDrop = True
        Me.LstFileAdd.ContextMenuStrip = Me.objMenuPopUpFileAdd
        Me.LstFileAdd.FormattingEnabled = True
        Me.LstFileAdd.Location = New System.Drawing.Point(55, 155)
        Me.LstFileAdd.Name = "LstFileAdd"
        Me.LstFileAdd.Size = New System.Drawing.Size(357, 56)
        Me.LstFileAdd.TabIndex = 34
        Me.LstFileAdd.TabStop = False
        Me.objToolTip.SetToolTip(Me.LstFileAdd, "ドラッグ&ドロップで、圧縮ファイルを追加します")
        Me.LstFileAdd.UseTabStops = False
        'objMenuPopUpFileAdd
        Me.objMenuPopUpFileAdd.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objPopUpMenuFileDel, Me.objPopUpMenuFileDelAll})
        Me.objMenuPopUpFileAdd.Name = "objMenuPopUp"
        Me.objMenuPopUpFileAdd.Size = New System.Drawing.Size(145, 48)
        'objPopUpMenuFileDel
        Me.objPopUpMenuFileDel.Name = "objPopUpMenuFileDel"
        Me.objPopUpMenuFileDel.Size = New System.Drawing.Size(144, 22)
        Me.objPopUpMenuFileDel.Text = "選択行の削除"
        'objPopUpMenuFileDelAll
        Me.objPopUpMenuFileDelAll.Name = "objPopUpMenuFileDelAll"
        Me.objPopUpMenuFileDelAll.Size = New System.Drawing.Size(144, 22)
        Me.objPopUpMenuFileDelAll.Text = "全て削除"
        'CmdClearAll
        Me.CmdClearAll.Location = New System.Drawing.Point(355, 22)
        Me.CmdClearAll.Name = "CmdClearAll"
        Me.CmdClearAll.Size = New System.Drawing.Size(57, 23)
        Me.CmdClearAll.TabIndex = 41
        Me.CmdClearAll.TabStop = False
        Me.CmdClearAll.Text = "クリア"
        Me.objToolTip.SetToolTip(Me.CmdClearAll, "対象フォルダ/追加ファイルをクリア")
        Me.CmdClearAll.UseVisualStyleBackColor = True
        'CmdExploer
        Me.CmdExploer.Location = New System.Drawing.Point(287, 22)
        Me.CmdExploer.Name = "CmdExploer"
        Me.CmdExploer.Size = New System.Drawing.Size(62, 23)
        Me.CmdExploer.TabIndex = 42
        Me.CmdExploer.TabStop = False
        Me.CmdExploer.Text = "Exploer"
        Me.objToolTip.SetToolTip(Me.CmdExploer, "エクスプローラを開く")
        Me.CmdExploer.UseVisualStyleBackColor = True
        'CmdList
        Me.CmdList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdList.ForeColor = System.Drawing.Color.Green
        Me.CmdList.Location = New System.Drawing.Point(4, 3)
        Me.CmdList.Name = "CmdList"
        Me.CmdList.Size = New System.Drawing.Size(120, 23)
        Me.CmdList.TabIndex = 43
        Me.CmdList.Text = "圧縮ファイルの定義名"
        Me.objToolTip.SetToolTip(Me.CmdList, "圧縮ファイルの定義名一覧の表示")
        Me.CmdList.UseVisualStyleBackColor = True
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 278)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "パスワードヒント"
        Me.objToolTip.SetToolTip(Me.Label1, "パスワードヒントの設定")
        'TxtGroup
        Me.TxtGroup.Location = New System.Drawing.Point(130, 316)
        Me.TxtGroup.Name = "TxtGroup"
        Me.TxtGroup.Size = New System.Drawing.Size(148, 20)
        Me.TxtGroup.TabIndex = 49
        Me.TxtGroup.TabStop = False
        Me.objToolTip.SetToolTip(Me.TxtGroup, "グループ名(壁紙モードのとき利用)")
        'LstDefineName
        Me.LstDefineName.AllowDrop = True
        Me.LstDefineName.ContextMenuStrip = Me.objMenuPopUpFolder
        Me.LstDefineName.FormattingEnabled = True
        Me.LstDefineName.Location = New System.Drawing.Point(7, 240)
        Me.LstDefineName.Name = "LstDefineName"
        Me.LstDefineName.Size = New System.Drawing.Size(32, 17)
        Me.LstDefineName.TabIndex = 53
        Me.LstDefineName.TabStop = False
        Me.objToolTip.SetToolTip(Me.LstDefineName, "ドラッグ&ドロップで、圧縮ファイルを追加します")
        Me.LstDefineName.UseTabStops = False
        Me.LstDefineName.Visible = False
        'ChkPutPath
        Me.ChkPutPath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkPutPath.ForeColor = System.Drawing.Color.Green
        Me.ChkPutPath.Location = New System.Drawing.Point(4, 79)
        Me.ChkPutPath.Name = "ChkPutPath"
        Me.ChkPutPath.Size = New System.Drawing.Size(120, 39)
        Me.ChkPutPath.TabIndex = 58
        Me.ChkPutPath.TabStop = False
        Me.ChkPutPath.Text = "出力フォルダ"
        Me.objToolTip.SetToolTip(Me.ChkPutPath, "出力先フォルダを指定します")
        Me.ChkPutPath.UseVisualStyleBackColor = True
        'CmdZip
        Me.CmdZip.Image = CType(resources.GetObject("CmdZip.Image"), System.Drawing.Image)
        Me.CmdZip.Location = New System.Drawing.Point(431, 3)
        Me.CmdZip.Name = "CmdZip"
        Me.CmdZip.Size = New System.Drawing.Size(56, 44)
        Me.CmdZip.TabIndex = 1
        Me.CmdZip.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmdZip, "圧縮処理を開始")
        Me.CmdZip.UseVisualStyleBackColor = True
        'CmdClose
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Image = My.Resources.Resources._End
        Me.CmdClose.Location = New System.Drawing.Point(492, 3)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(56, 44)
        Me.CmdClose.TabIndex = 0
        Me.CmdClose.TabStop = False
        Me.objToolTip.SetToolTip(Me.CmdClose, "終了")
        Me.CmdClose.UseVisualStyleBackColor = False
        'CmdWallpaper
        Me.CmdWallpaper.Location = New System.Drawing.Point(464, 338)
        Me.CmdWallpaper.Name = "CmdWallpaper"
        Me.CmdWallpaper.Size = New System.Drawing.Size(84, 23)
        Me.CmdWallpaper.TabIndex = 50
        Me.CmdWallpaper.TabStop = False
        Me.CmdWallpaper.Text = "一覧モード"
        Me.objToolTip.SetToolTip(Me.CmdWallpaper, "一覧モードに移行する")
        Me.CmdWallpaper.UseVisualStyleBackColor = True
        'CmdExcelUnPassword
        Me.CmdExcelUnPassword.Location = New System.Drawing.Point(383, 338)
        Me.CmdExcelUnPassword.Name = "CmdExcelUnPassword"
        Me.CmdExcelUnPassword.Size = New System.Drawing.Size(75, 23)
        Me.CmdExcelUnPassword.TabIndex = 51
        Me.CmdExcelUnPassword.TabStop = False
        Me.CmdExcelUnPassword.Text = "Excelモード"
        Me.objToolTip.SetToolTip(Me.CmdExcelUnPassword, "Excelモードに移行する")
        Me.CmdExcelUnPassword.UseVisualStyleBackColor = True
        'cmdOpenLog
        Me.cmdOpenLog.Location = New System.Drawing.Point(464, 314)
        Me.cmdOpenLog.Name = "cmdOpenLog"
        Me.cmdOpenLog.Size = New System.Drawing.Size(38, 23)
        Me.cmdOpenLog.TabIndex = 62
        Me.cmdOpenLog.TabStop = False
        Me.cmdOpenLog.Text = "log"
        Me.objToolTip.SetToolTip(Me.cmdOpenLog, "LOGを開く")
        Me.cmdOpenLog.UseVisualStyleBackColor = True
        'cmdPathTemp
        Me.cmdPathTemp.Location = New System.Drawing.Point(510, 314)
        Me.cmdPathTemp.Name = "cmdPathTemp"
        Me.cmdPathTemp.Size = New System.Drawing.Size(38, 23)
        Me.cmdPathTemp.TabIndex = 63
        Me.cmdPathTemp.TabStop = False
        Me.cmdPathTemp.Text = "tmp"
        Me.objToolTip.SetToolTip(Me.cmdPathTemp, "Tempフォルダを開く")
        Me.cmdPathTemp.UseVisualStyleBackColor = True
        'cmdPassView
        Me.cmdPassView.Location = New System.Drawing.Point(317, 51)
        Me.cmdPassView.Name = "cmdPassView"
        Me.cmdPassView.Size = New System.Drawing.Size(19, 23)
        Me.cmdPassView.TabIndex = 64
        Me.objToolTip.SetToolTip(Me.cmdPassView, "パスワードを表示")
        Me.cmdPassView.UseVisualStyleBackColor = True
        'cmdWin11Reg
        Me.cmdWin11Reg.Location = New System.Drawing.Point(431, 239)
        Me.cmdWin11Reg.Name = "cmdWin11Reg"
        Me.cmdWin11Reg.Size = New System.Drawing.Size(117, 23)
        Me.cmdWin11Reg.TabIndex = 65
        Me.cmdWin11Reg.TabStop = False
        Me.cmdWin11Reg.Text = "Win11( Regstory)"
        Me.objToolTip.SetToolTip(Me.cmdWin11Reg, "Windows11で、メニューをWin10と同じにします")
        Me.cmdWin11Reg.UseVisualStyleBackColor = True
        'objStatus
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblMessageStatus})
        Me.objStatus.Location = New System.Drawing.Point(0, 476)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Size = New System.Drawing.Size(986, 22)
        Me.objStatus.TabIndex = 25
        Me.objStatus.Text = "StatusStrip1"
        'lblMessageStatus
        Me.lblMessageStatus.BackColor = System.Drawing.Color.Green
        Me.lblMessageStatus.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.lblMessageStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblMessageStatus.ForeColor = System.Drawing.Color.White
        Me.lblMessageStatus.Name = "lblMessageStatus"
        Me.lblMessageStatus.Size = New System.Drawing.Size(15, 17)
        Me.lblMessageStatus.Text = " -"
        Me.lblMessageStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMessageStatus.ToolTipText = "--"
        'ChkExtendXLSAdd
        Me.ChkExtendXLSAdd.AutoSize = True
        Me.ChkExtendXLSAdd.Location = New System.Drawing.Point(130, 155)
        Me.ChkExtendXLSAdd.Name = "ChkExtendXLSAdd"
        Me.ChkExtendXLSAdd.Size = New System.Drawing.Size(148, 17)
        Me.ChkExtendXLSAdd.TabIndex = 31
        Me.ChkExtendXLSAdd.TabStop = False
        Me.ChkExtendXLSAdd.Text = "拡張子を、zip.xlsにする"
        Me.ChkExtendXLSAdd.UseVisualStyleBackColor = True
        'ChkFileTimeAdd
        Me.ChkFileTimeAdd.AutoSize = True
        Me.ChkFileTimeAdd.Location = New System.Drawing.Point(130, 139)
        Me.ChkFileTimeAdd.Name = "ChkFileTimeAdd"
        Me.ChkFileTimeAdd.Size = New System.Drawing.Size(181, 17)
        Me.ChkFileTimeAdd.TabIndex = 32
        Me.ChkFileTimeAdd.TabStop = False
        Me.ChkFileTimeAdd.Text = "圧縮ファイル名に時・分を追加"
        Me.ChkFileTimeAdd.UseVisualStyleBackColor = True
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 123)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(83, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "圧縮ファイル名"
        'ChkPasswordFileText
        Me.ChkPasswordFileText.AutoSize = True
        Me.ChkPasswordFileText.Location = New System.Drawing.Point(130, 187)
        Me.ChkPasswordFileText.Name = "ChkPasswordFileText"
        Me.ChkPasswordFileText.Size = New System.Drawing.Size(143, 17)
        Me.ChkPasswordFileText.TabIndex = 34
        Me.ChkPasswordFileText.TabStop = False
        Me.ChkPasswordFileText.Text = "パスワードテキスト作成"
        Me.ChkPasswordFileText.UseVisualStyleBackColor = True
        'ChkPutPathCurrFile
        Me.ChkPutPathCurrFile.AutoSize = True
        Me.ChkPutPathCurrFile.Location = New System.Drawing.Point(130, 82)
        Me.ChkPutPathCurrFile.Name = "ChkPutPathCurrFile"
        Me.ChkPutPathCurrFile.Size = New System.Drawing.Size(263, 17)
        Me.ChkPutPathCurrFile.TabIndex = 37
        Me.ChkPutPathCurrFile.TabStop = False
        Me.ChkPutPathCurrFile.Text = "出力フォルダは、もとのファイルと同じ場所にする"
        Me.ChkPutPathCurrFile.UseVisualStyleBackColor = True
        'CmdArcTeigi
        Me.CmdArcTeigi.Location = New System.Drawing.Point(45, 141)
        Me.CmdArcTeigi.Name = "CmdArcTeigi"
        Me.CmdArcTeigi.Size = New System.Drawing.Size(30, 23)
        Me.CmdArcTeigi.TabIndex = 38
        Me.CmdArcTeigi.TabStop = False
        Me.CmdArcTeigi.Text = "定義情報の保存"
        Me.CmdArcTeigi.UseVisualStyleBackColor = True
        Me.CmdArcTeigi.Visible = False
        'Pan
        Me.Pan.AllowDrop = True
        Me.Pan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pan.Controls.Add(Me.CmbFileExtend)
        Me.Pan.Controls.Add(Me.ChkFolderSub)
        Me.Pan.Controls.Add(Me.CmdExploer)
        Me.Pan.Controls.Add(Me.CmdClearAll)
        Me.Pan.Controls.Add(Me.Label15)
        Me.Pan.Controls.Add(Me.lblNum)
        Me.Pan.Controls.Add(Me.lblMessageFind)
        Me.Pan.Controls.Add(Me.Label14)
        Me.Pan.Controls.Add(Me.Label13)
        Me.Pan.Controls.Add(Me.LstFileAdd)
        Me.Pan.Controls.Add(Me.Label12)
        Me.Pan.Controls.Add(Me.LstFolderFile)
        Me.Pan.Controls.Add(Me.CmdZipAll)
        Me.Pan.Controls.Add(Me.Label11)
        Me.Pan.Controls.Add(Me.Label10)
        Me.Pan.Controls.Add(Me.LstFolder)
        Me.Pan.Controls.Add(Me.Label9)
        Me.Pan.Location = New System.Drawing.Point(557, 3)
        Me.Pan.Name = "Pan"
        Me.Pan.Size = New System.Drawing.Size(424, 408)
        Me.Pan.TabIndex = 40
        'CmbFileExtend
        Me.CmbFileExtend.FormattingEnabled = True
        Me.CmbFileExtend.Location = New System.Drawing.Point(55, 3)
        Me.CmbFileExtend.Name = "CmbFileExtend"
        Me.CmbFileExtend.Size = New System.Drawing.Size(183, 21)
        Me.CmbFileExtend.Sorted = True
        Me.CmbFileExtend.TabIndex = 44
        'ChkFolderSub
        Me.ChkFolderSub.AutoSize = True
        Me.ChkFolderSub.Location = New System.Drawing.Point(55, 117)
        Me.ChkFolderSub.Name = "ChkFolderSub"
        Me.ChkFolderSub.Size = New System.Drawing.Size(243, 17)
        Me.ChkFolderSub.TabIndex = 43
        Me.ChkFolderSub.TabStop = False
        Me.ChkFolderSub.Text = "対象フォルダ配下のサブフォルダも検索する"
        Me.ChkFolderSub.UseVisualStyleBackColor = True
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(3, 220)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(253, 13)
        Me.Label15.TabIndex = 39
        Me.Label15.Text = "処理ログ(対象ファイル一覧.処理実行後に出力)"
        'lblNum
        Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNum.Location = New System.Drawing.Point(355, 217)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(57, 18)
        Me.lblNum.TabIndex = 38
        Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblMessageFind
        Me.lblMessageFind.BackColor = System.Drawing.Color.Silver
        Me.lblMessageFind.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessageFind.ForeColor = System.Drawing.Color.Black
        Me.lblMessageFind.Location = New System.Drawing.Point(6, 385)
        Me.lblMessageFind.Name = "lblMessageFind"
        Me.lblMessageFind.Size = New System.Drawing.Size(406, 17)
        Me.lblMessageFind.TabIndex = 37
        Me.lblMessageFind.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(3, 137)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(224, 13)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "追加ファイル(圧縮するときに含めるファイル)"
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Green
        Me.Label13.Location = New System.Drawing.Point(3, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(71, 13)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "対象フォルダ"
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(201, 359)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(211, 13)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "※　デスクトップの""一括""フォルダに作成"
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(80, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(209, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "(↓フォルダをドラッグ&ドロップして下さい。)"
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(260, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(152, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "例:xls,xlsx,doc,ppt,pptxなど"
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Green
        Me.Label9.Location = New System.Drawing.Point(3, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "拡張子"
        'ChkAddComment
        Me.ChkAddComment.AutoSize = True
        Me.ChkAddComment.Location = New System.Drawing.Point(130, 203)
        Me.ChkAddComment.Name = "ChkAddComment"
        Me.ChkAddComment.Size = New System.Drawing.Size(226, 17)
        Me.ChkAddComment.TabIndex = 41
        Me.ChkAddComment.TabStop = False
        Me.ChkAddComment.Text = "パスワードテキストに定型コメントを追加"
        Me.ChkAddComment.UseVisualStyleBackColor = True
        'txtPasswordHint
        Me.txtPasswordHint.Location = New System.Drawing.Point(130, 275)
        Me.txtPasswordHint.Name = "txtPasswordHint"
        Me.txtPasswordHint.Size = New System.Drawing.Size(348, 20)
        Me.txtPasswordHint.TabIndex = 45
        Me.txtPasswordHint.TabStop = False
        'ChkPasswordHint
        Me.ChkPasswordHint.AutoSize = True
        Me.ChkPasswordHint.Location = New System.Drawing.Point(130, 297)
        Me.ChkPasswordHint.Name = "ChkPasswordHint"
        Me.ChkPasswordHint.Size = New System.Drawing.Size(221, 17)
        Me.ChkPasswordHint.TabIndex = 46
        Me.ChkPasswordHint.TabStop = False
        Me.ChkPasswordHint.Text = "パスワードヒントを圧縮ファイルに含める"
        Me.ChkPasswordHint.UseVisualStyleBackColor = True
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(292, 319)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(73, 13)
        Me.Label16.TabIndex = 47
        Me.Label16.Text = "リスト表示順"
        'TxtListNo
        Me.TxtListNo.Location = New System.Drawing.Point(371, 316)
        Me.TxtListNo.Name = "TxtListNo"
        Me.TxtListNo.Size = New System.Drawing.Size(65, 20)
        Me.TxtListNo.TabIndex = 48
        Me.TxtListNo.TabStop = False
        'CmbTemp
        Me.CmbTemp.FormattingEnabled = True
        Me.CmbTemp.Location = New System.Drawing.Point(45, 239)
        Me.CmbTemp.Name = "CmbTemp"
        Me.CmbTemp.Size = New System.Drawing.Size(41, 21)
        Me.CmbTemp.TabIndex = 52
        Me.CmbTemp.TabStop = False
        Me.CmbTemp.Visible = False
        'lblLink
        Me.lblLink.AutoSize = True
        Me.lblLink.Location = New System.Drawing.Point(368, 60)
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Size = New System.Drawing.Size(44, 13)
        Me.lblLink.TabIndex = 54
        Me.lblLink.TabStop = True
        Me.lblLink.Text = "使い方"
        'ChkFileNameZipNm
        Me.ChkFileNameZipNm.AutoSize = True
        Me.ChkFileNameZipNm.Location = New System.Drawing.Point(130, 123)
        Me.ChkFileNameZipNm.Name = "ChkFileNameZipNm"
        Me.ChkFileNameZipNm.Size = New System.Drawing.Size(180, 17)
        Me.ChkFileNameZipNm.TabIndex = 57
        Me.ChkFileNameZipNm.TabStop = False
        Me.ChkFileNameZipNm.Text = "圧縮ファイル名を定義名とする"
        Me.ChkFileNameZipNm.UseVisualStyleBackColor = True
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 173)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "その他"
        'CmbPassword
        Me.CmbPassword.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPassword.FormattingEnabled = True
        Me.CmbPassword.Location = New System.Drawing.Point(130, 28)
        Me.CmbPassword.Name = "CmbPassword"
        Me.CmbPassword.Size = New System.Drawing.Size(235, 21)
        Me.CmbPassword.TabIndex = 59
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 319)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "定義グループ名"
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(5, 345)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(107, 13)
        Me.Label17.TabIndex = 61
        Me.Label17.Text = "圧縮対象のファイル"
        'txtPrevTime
        Me.txtPrevTime.BackColor = System.Drawing.Color.Navy
        Me.txtPrevTime.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPrevTime.ForeColor = System.Drawing.Color.White
        Me.txtPrevTime.Location = New System.Drawing.Point(419, 57)
        Me.txtPrevTime.Name = "txtPrevTime"
        Me.txtPrevTime.ReadOnly = True
        Me.txtPrevTime.Size = New System.Drawing.Size(130, 19)
        Me.txtPrevTime.TabIndex = 66
        Me.txtPrevTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.objToolTip.SetToolTip(Me.txtPrevTime, "前回の処理日時")
        'frmZipPassword
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(986, 498)
        Me.Controls.Add(Me.txtPrevTime)
        Me.Controls.Add(Me.cmdWin11Reg)
        Me.Controls.Add(Me.cmdPassView)
        Me.Controls.Add(Me.cmdPathTemp)
        Me.Controls.Add(Me.cmdOpenLog)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CmbPassword)
        Me.Controls.Add(Me.ChkPutPath)
        Me.Controls.Add(Me.ChkFileNameZipNm)
        Me.Controls.Add(Me.CmdSaveSetting)
        Me.Controls.Add(Me.CmdDel)
        Me.Controls.Add(Me.lblLink)
        Me.Controls.Add(Me.CmdExcelUnPassword)
        Me.Controls.Add(Me.CmdWallpaper)
        Me.Controls.Add(Me.LstDefineName)
        Me.Controls.Add(Me.CmbTemp)
        Me.Controls.Add(Me.TxtGroup)
        Me.Controls.Add(Me.TxtListNo)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtPasswordHint)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdList)
        Me.Controls.Add(Me.Pan)
        Me.Controls.Add(Me.CmdArcTeigi)
        Me.Controls.Add(Me.ChkFileTimeAdd)
        Me.Controls.Add(Me.ChkExtendXLSAdd)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.objStatus)
        Me.Controls.Add(Me.LstLog)
        Me.Controls.Add(Me.TxtHeaderAdd)
        Me.Controls.Add(Me.ChkPutPathCurrFile)
        Me.Controls.Add(Me.ChkSaveFileList)
        Me.Controls.Add(Me.LstFile)
        Me.Controls.Add(Me.CmdCloseLog)
        Me.Controls.Add(Me.CmdAll)
        Me.Controls.Add(Me.LstTempPath)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ChkZipFileHeaderAdd)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ChkZipFilePathNon)
        Me.Controls.Add(Me.CmdReadMe)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmdSendToExtend)
        Me.Controls.Add(Me.TxtPassword)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmdSendToArc)
        Me.Controls.Add(Me.CmbZipNm)
        Me.Controls.Add(Me.CmdZip)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.CmdRef)
        Me.Controls.Add(Me.TxtPathPut)
        Me.Controls.Add(Me.CmdPathDeskTop)
        Me.Controls.Add(Me.ChkAddComment)
        Me.Controls.Add(Me.ChkPasswordFileText)
        Me.Controls.Add(Me.ChkPasswordHint)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZipPassword"
        Me.Text = "valroNex .NET"
        Me.objMenuPopUp.ResumeLayout(False)
        Me.objMenuPopUpFolder.ResumeLayout(False)
        Me.objMenuPopUpFileAdd.ResumeLayout(False)
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        Me.Pan.ResumeLayout(False)
        Me.Pan.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
