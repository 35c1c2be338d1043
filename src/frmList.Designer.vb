<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmList
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmList))
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.objStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.objGrid = New System.Windows.Forms.DataGridView()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.CmdUpDate = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdRead = New System.Windows.Forms.Button()
        Me.CmdExport = New System.Windows.Forms.Button()
        Me.CmdImport = New System.Windows.Forms.Button()
        Me.CmdRef = New System.Windows.Forms.Button()
        Me.CmdCloseImport = New System.Windows.Forms.Button()
        Me.CmdReadDefine = New System.Windows.Forms.Button()
        Me.CmdImportSetting = New System.Windows.Forms.Button()
        Me.TxtFileImport = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.objImport = New System.Windows.Forms.GroupBox()
        Me.ChkImportReplace = New System.Windows.Forms.CheckBox()
        Me.LstCurrZipDefine = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdDelAll = New System.Windows.Forms.Button()
        Me.CmdDel1 = New System.Windows.Forms.Button()
        Me.CmdAddAll = New System.Windows.Forms.Button()
        Me.CmdAdd1 = New System.Windows.Forms.Button()
        Me.LstImport = New System.Windows.Forms.ListBox()
        Me.LstDefine = New System.Windows.Forms.ListBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.CmdFolderSetting = New System.Windows.Forms.Button()
        Me.LstSelect = New System.Windows.Forms.ListBox()
        Me.objStatus.SuspendLayout()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.objImport.SuspendLayout()
        Me.SuspendLayout()
        '
        'objStatus
        '
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objStatusLabel})
        Me.objStatus.Location = New System.Drawing.Point(0, 422)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Size = New System.Drawing.Size(806, 22)
        Me.objStatus.TabIndex = 0
        Me.objStatus.Text = "StatusStrip1"
        '
        'objStatusLabel
        '
        Me.objStatusLabel.Name = "objStatusLabel"
        Me.objStatusLabel.Size = New System.Drawing.Size(12, 17)
        Me.objStatusLabel.Text = "-"
        '
        'objGrid
        '
        Me.objGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGrid.Location = New System.Drawing.Point(5, 27)
        Me.objGrid.Name = "objGrid"
        Me.objGrid.RowTemplate.Height = 21
        Me.objGrid.Size = New System.Drawing.Size(794, 392)
        Me.objGrid.TabIndex = 1
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Location = New System.Drawing.Point(716, 1)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(82, 23)
        Me.CmdClose.TabIndex = 25
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "閉じる"
        Me.objToolTip.SetToolTip(Me.CmdClose, "画面を閉じる")
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'CmdUpDate
        '
        Me.CmdUpDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdUpDate.Location = New System.Drawing.Point(624, 1)
        Me.CmdUpDate.Name = "CmdUpDate"
        Me.CmdUpDate.Size = New System.Drawing.Size(82, 23)
        Me.CmdUpDate.TabIndex = 26
        Me.CmdUpDate.TabStop = False
        Me.CmdUpDate.Text = "更新"
        Me.objToolTip.SetToolTip(Me.CmdUpDate, "更新内容を適用")
        Me.CmdUpDate.UseVisualStyleBackColor = False
        '
        'CmdRead
        '
        Me.CmdRead.Location = New System.Drawing.Point(5, 1)
        Me.CmdRead.Name = "CmdRead"
        Me.CmdRead.Size = New System.Drawing.Size(82, 23)
        Me.CmdRead.TabIndex = 28
        Me.CmdRead.TabStop = False
        Me.CmdRead.Text = "再読み込み"
        Me.objToolTip.SetToolTip(Me.CmdRead, "更新内容を適用")
        Me.CmdRead.UseVisualStyleBackColor = True
        '
        'CmdExport
        '
        Me.CmdExport.Location = New System.Drawing.Point(346, 1)
        Me.CmdExport.Name = "CmdExport"
        Me.CmdExport.Size = New System.Drawing.Size(82, 23)
        Me.CmdExport.TabIndex = 29
        Me.CmdExport.TabStop = False
        Me.CmdExport.Text = "Export"
        Me.objToolTip.SetToolTip(Me.CmdExport, "定義のExport")
        Me.CmdExport.UseVisualStyleBackColor = True
        '
        'CmdImport
        '
        Me.CmdImport.Location = New System.Drawing.Point(434, 1)
        Me.CmdImport.Name = "CmdImport"
        Me.CmdImport.Size = New System.Drawing.Size(82, 23)
        Me.CmdImport.TabIndex = 30
        Me.CmdImport.TabStop = False
        Me.CmdImport.Text = "Import"
        Me.objToolTip.SetToolTip(Me.CmdImport, "定義のImport")
        Me.CmdImport.UseVisualStyleBackColor = True
        '
        'CmdRef
        '
        Me.CmdRef.Location = New System.Drawing.Point(422, 27)
        Me.CmdRef.Name = "CmdRef"
        Me.CmdRef.Size = New System.Drawing.Size(42, 23)
        Me.CmdRef.TabIndex = 31
        Me.CmdRef.TabStop = False
        Me.CmdRef.Text = "参照"
        Me.objToolTip.SetToolTip(Me.CmdRef, "定義ファイルの指定")
        Me.CmdRef.UseVisualStyleBackColor = True
        '
        'CmdCloseImport
        '
        Me.CmdCloseImport.Location = New System.Drawing.Point(329, 3)
        Me.CmdCloseImport.Name = "CmdCloseImport"
        Me.CmdCloseImport.Size = New System.Drawing.Size(135, 23)
        Me.CmdCloseImport.TabIndex = 33
        Me.CmdCloseImport.TabStop = False
        Me.CmdCloseImport.Text = "Import画面を閉じる"
        Me.objToolTip.SetToolTip(Me.CmdCloseImport, "Import画面を閉じる")
        Me.CmdCloseImport.UseVisualStyleBackColor = True
        '
        'CmdReadDefine
        '
        Me.CmdReadDefine.Location = New System.Drawing.Point(6, 50)
        Me.CmdReadDefine.Name = "CmdReadDefine"
        Me.CmdReadDefine.Size = New System.Drawing.Size(164, 41)
        Me.CmdReadDefine.TabIndex = 34
        Me.CmdReadDefine.TabStop = False
        Me.CmdReadDefine.Text = "①　読み込み"
        Me.objToolTip.SetToolTip(Me.CmdReadDefine, "指定ファイルの読み込み")
        Me.CmdReadDefine.UseVisualStyleBackColor = True
        '
        'CmdImportSetting
        '
        Me.CmdImportSetting.Location = New System.Drawing.Point(300, 50)
        Me.CmdImportSetting.Name = "CmdImportSetting"
        Me.CmdImportSetting.Size = New System.Drawing.Size(164, 23)
        Me.CmdImportSetting.TabIndex = 41
        Me.CmdImportSetting.TabStop = False
        Me.CmdImportSetting.Text = "②定義の取り込み(Import)"
        Me.objToolTip.SetToolTip(Me.CmdImportSetting, "指定ファイルの読み込み")
        Me.CmdImportSetting.UseVisualStyleBackColor = True
        '
        'TxtFileImport
        '
        Me.TxtFileImport.AllowDrop = True
        Me.TxtFileImport.BackColor = System.Drawing.Color.Navy
        Me.TxtFileImport.ForeColor = System.Drawing.Color.White
        Me.TxtFileImport.Location = New System.Drawing.Point(19, 29)
        Me.TxtFileImport.Name = "TxtFileImport"
        Me.TxtFileImport.ReadOnly = True
        Me.TxtFileImport.Size = New System.Drawing.Size(404, 19)
        Me.TxtFileImport.TabIndex = 32
        Me.TxtFileImport.TabStop = False
        Me.objToolTip.SetToolTip(Me.TxtFileImport, "ドラッグドロップでセットしてください。")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(93, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(247, 12)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "○・×の切り替えは、セルをダブルクリックして下さい。"
        '
        'objImport
        '
        Me.objImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.objImport.Controls.Add(Me.ChkImportReplace)
        Me.objImport.Controls.Add(Me.LstCurrZipDefine)
        Me.objImport.Controls.Add(Me.Label2)
        Me.objImport.Controls.Add(Me.CmdImportSetting)
        Me.objImport.Controls.Add(Me.CmdDelAll)
        Me.objImport.Controls.Add(Me.CmdDel1)
        Me.objImport.Controls.Add(Me.CmdAddAll)
        Me.objImport.Controls.Add(Me.CmdAdd1)
        Me.objImport.Controls.Add(Me.LstImport)
        Me.objImport.Controls.Add(Me.LstDefine)
        Me.objImport.Controls.Add(Me.CmdReadDefine)
        Me.objImport.Controls.Add(Me.CmdCloseImport)
        Me.objImport.Controls.Add(Me.TxtFileImport)
        Me.objImport.Controls.Add(Me.CmdRef)
        Me.objImport.Location = New System.Drawing.Point(134, 27)
        Me.objImport.Name = "objImport"
        Me.objImport.Size = New System.Drawing.Size(474, 389)
        Me.objImport.TabIndex = 31
        Me.objImport.TabStop = False
        Me.objImport.Text = "<Import>"
        '
        'ChkImportReplace
        '
        Me.ChkImportReplace.AutoSize = True
        Me.ChkImportReplace.Location = New System.Drawing.Point(304, 78)
        Me.ChkImportReplace.Name = "ChkImportReplace"
        Me.ChkImportReplace.Size = New System.Drawing.Size(133, 16)
        Me.ChkImportReplace.TabIndex = 44
        Me.ChkImportReplace.TabStop = False
        Me.ChkImportReplace.Text = "既存定義に上書きする"
        Me.ChkImportReplace.UseVisualStyleBackColor = True
        '
        'LstCurrZipDefine
        '
        Me.LstCurrZipDefine.FormattingEnabled = True
        Me.LstCurrZipDefine.ItemHeight = 12
        Me.LstCurrZipDefine.Location = New System.Drawing.Point(176, 103)
        Me.LstCurrZipDefine.Name = "LstCurrZipDefine"
        Me.LstCurrZipDefine.Size = New System.Drawing.Size(118, 52)
        Me.LstCurrZipDefine.TabIndex = 43
        Me.LstCurrZipDefine.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(13, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(194, 12)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Exportファイル(ExportZipPassword.txt)"
        '
        'CmdDelAll
        '
        Me.CmdDelAll.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdDelAll.Location = New System.Drawing.Point(187, 271)
        Me.CmdDelAll.Name = "CmdDelAll"
        Me.CmdDelAll.Size = New System.Drawing.Size(97, 23)
        Me.CmdDelAll.TabIndex = 40
        Me.CmdDelAll.TabStop = False
        Me.CmdDelAll.Text = "<< 全て削除"
        Me.CmdDelAll.UseVisualStyleBackColor = True
        '
        'CmdDel1
        '
        Me.CmdDel1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdDel1.Location = New System.Drawing.Point(187, 242)
        Me.CmdDel1.Name = "CmdDel1"
        Me.CmdDel1.Size = New System.Drawing.Size(97, 23)
        Me.CmdDel1.TabIndex = 39
        Me.CmdDel1.TabStop = False
        Me.CmdDel1.Text = "< 選択削除"
        Me.CmdDel1.UseVisualStyleBackColor = True
        '
        'CmdAddAll
        '
        Me.CmdAddAll.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdAddAll.Location = New System.Drawing.Point(187, 195)
        Me.CmdAddAll.Name = "CmdAddAll"
        Me.CmdAddAll.Size = New System.Drawing.Size(97, 23)
        Me.CmdAddAll.TabIndex = 38
        Me.CmdAddAll.TabStop = False
        Me.CmdAddAll.Text = "全て追加 >>"
        Me.CmdAddAll.UseVisualStyleBackColor = True
        '
        'CmdAdd1
        '
        Me.CmdAdd1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdAdd1.Location = New System.Drawing.Point(187, 166)
        Me.CmdAdd1.Name = "CmdAdd1"
        Me.CmdAdd1.Size = New System.Drawing.Size(97, 23)
        Me.CmdAdd1.TabIndex = 37
        Me.CmdAdd1.TabStop = False
        Me.CmdAdd1.Text = "選択追加　>"
        Me.CmdAdd1.UseVisualStyleBackColor = True
        '
        'LstImport
        '
        Me.LstImport.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LstImport.FormattingEnabled = True
        Me.LstImport.Location = New System.Drawing.Point(300, 97)
        Me.LstImport.Name = "LstImport"
        Me.LstImport.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LstImport.Size = New System.Drawing.Size(164, 277)
        Me.LstImport.Sorted = True
        Me.LstImport.TabIndex = 36
        Me.LstImport.TabStop = False
        '
        'LstDefine
        '
        Me.LstDefine.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LstDefine.FormattingEnabled = True
        Me.LstDefine.Location = New System.Drawing.Point(6, 97)
        Me.LstDefine.Name = "LstDefine"
        Me.LstDefine.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LstDefine.Size = New System.Drawing.Size(164, 277)
        Me.LstDefine.Sorted = True
        Me.LstDefine.TabIndex = 35
        Me.LstDefine.TabStop = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(528, 370)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(278, 46)
        Me.lblMessage.TabIndex = 32
        Me.lblMessage.Text = "処理中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdFolderSetting
        '
        Me.CmdFolderSetting.Location = New System.Drawing.Point(598, 1)
        Me.CmdFolderSetting.Name = "CmdFolderSetting"
        Me.CmdFolderSetting.Size = New System.Drawing.Size(20, 23)
        Me.CmdFolderSetting.TabIndex = 33
        Me.CmdFolderSetting.TabStop = False
        Me.CmdFolderSetting.Text = "F"
        Me.CmdFolderSetting.UseVisualStyleBackColor = True
        '
        'LstSelect
        '
        Me.LstSelect.FormattingEnabled = True
        Me.LstSelect.ItemHeight = 12
        Me.LstSelect.Location = New System.Drawing.Point(59, 65)
        Me.LstSelect.Name = "LstSelect"
        Me.LstSelect.Size = New System.Drawing.Size(46, 64)
        Me.LstSelect.TabIndex = 34
        Me.LstSelect.Visible = False
        '
        'frmList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(806, 444)
        Me.Controls.Add(Me.LstSelect)
        Me.Controls.Add(Me.CmdFolderSetting)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.objImport)
        Me.Controls.Add(Me.CmdImport)
        Me.Controls.Add(Me.CmdExport)
        Me.Controls.Add(Me.CmdRead)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdUpDate)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.objGrid)
        Me.Controls.Add(Me.objStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "圧縮ファイルの定義一覧"
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.objImport.ResumeLayout(False)
        Me.objImport.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents objStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents objStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents objGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents CmdUpDate As System.Windows.Forms.Button
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdRead As System.Windows.Forms.Button
    Friend WithEvents CmdExport As System.Windows.Forms.Button
    Friend WithEvents CmdImport As System.Windows.Forms.Button
    Friend WithEvents objImport As System.Windows.Forms.GroupBox
    Friend WithEvents CmdRef As System.Windows.Forms.Button
    Friend WithEvents TxtFileImport As System.Windows.Forms.TextBox
    Friend WithEvents CmdCloseImport As System.Windows.Forms.Button
    Friend WithEvents CmdReadDefine As System.Windows.Forms.Button
    Friend WithEvents LstDefine As System.Windows.Forms.ListBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents LstImport As System.Windows.Forms.ListBox
    Friend WithEvents CmdDelAll As System.Windows.Forms.Button
    Friend WithEvents CmdDel1 As System.Windows.Forms.Button
    Friend WithEvents CmdAddAll As System.Windows.Forms.Button
    Friend WithEvents CmdAdd1 As System.Windows.Forms.Button
    Friend WithEvents CmdImportSetting As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LstCurrZipDefine As System.Windows.Forms.ListBox
    Friend WithEvents ChkImportReplace As System.Windows.Forms.CheckBox
    Friend WithEvents CmdFolderSetting As System.Windows.Forms.Button
    Friend WithEvents LstSelect As System.Windows.Forms.ListBox
End Class
