<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExcel
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExcel))
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdMin = New System.Windows.Forms.Button()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.ChkSetPassword = New System.Windows.Forms.CheckBox()
        Me.CmdLog = New System.Windows.Forms.Button()
        Me.CmdLogDel = New System.Windows.Forms.Button()
        Me.CmdBase = New System.Windows.Forms.Button()
        Me.ChkClipBord = New System.Windows.Forms.CheckBox()
        Me.objNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.CmbZipGroup = New System.Windows.Forms.ComboBox()
        Me.objGrid = New System.Windows.Forms.DataGridView()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.LstFile = New System.Windows.Forms.ListBox()
        Me.LstZipGroup = New System.Windows.Forms.ListBox()
        Me.lblStatuMessage = New System.Windows.Forms.Label()
        Me.CmbZipGroupTemp = New System.Windows.Forms.ComboBox()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdMin
        '
        Me.CmdMin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdMin.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdMin.Location = New System.Drawing.Point(35, 4)
        Me.CmdMin.Name = "CmdMin"
        Me.CmdMin.Size = New System.Drawing.Size(48, 19)
        Me.CmdMin.TabIndex = 28
        Me.CmdMin.TabStop = False
        Me.CmdMin.Text = "最小化"
        Me.objToolTip.SetToolTip(Me.CmdMin, "最小化")
        Me.CmdMin.UseVisualStyleBackColor = True
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdClose.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(89, 4)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(47, 19)
        Me.CmdClose.TabIndex = 27
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "終わる"
        Me.objToolTip.SetToolTip(Me.CmdClose, "アプリの終了!!")
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'ChkSetPassword
        '
        Me.ChkSetPassword.AutoSize = True
        Me.ChkSetPassword.Location = New System.Drawing.Point(2, 415)
        Me.ChkSetPassword.Name = "ChkSetPassword"
        Me.ChkSetPassword.Size = New System.Drawing.Size(124, 16)
        Me.ChkSetPassword.TabIndex = 33
        Me.ChkSetPassword.Text = "Excelパスワードセット"
        Me.objToolTip.SetToolTip(Me.ChkSetPassword, "Excelを開いてパスワードを付与し保存する")
        Me.ChkSetPassword.UseVisualStyleBackColor = True
        '
        'CmdLog
        '
        Me.CmdLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdLog.Location = New System.Drawing.Point(2, 434)
        Me.CmdLog.Name = "CmdLog"
        Me.CmdLog.Size = New System.Drawing.Size(67, 21)
        Me.CmdLog.TabIndex = 34
        Me.CmdLog.Text = "Log Open"
        Me.objToolTip.SetToolTip(Me.CmdLog, "ログを確認する")
        Me.CmdLog.UseVisualStyleBackColor = True
        '
        'CmdLogDel
        '
        Me.CmdLogDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdLogDel.Location = New System.Drawing.Point(75, 434)
        Me.CmdLogDel.Name = "CmdLogDel"
        Me.CmdLogDel.Size = New System.Drawing.Size(61, 21)
        Me.CmdLogDel.TabIndex = 35
        Me.CmdLogDel.Text = "Log Del"
        Me.objToolTip.SetToolTip(Me.CmdLogDel, "ログを確認する")
        Me.CmdLogDel.UseVisualStyleBackColor = True
        '
        'CmdBase
        '
        Me.CmdBase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBase.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdBase.Location = New System.Drawing.Point(2, 4)
        Me.CmdBase.Name = "CmdBase"
        Me.CmdBase.Size = New System.Drawing.Size(27, 19)
        Me.CmdBase.TabIndex = 36
        Me.CmdBase.TabStop = False
        Me.CmdBase.Text = "←"
        Me.CmdBase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.objToolTip.SetToolTip(Me.CmdBase, "基本画面に戻る")
        Me.CmdBase.UseVisualStyleBackColor = True
        '
        'ChkClipBord
        '
        Me.ChkClipBord.AutoSize = True
        Me.ChkClipBord.Location = New System.Drawing.Point(2, 397)
        Me.ChkClipBord.Name = "ChkClipBord"
        Me.ChkClipBord.Size = New System.Drawing.Size(122, 16)
        Me.ChkClipBord.TabIndex = 37
        Me.ChkClipBord.Text = "Clipbordにパスワード"
        Me.objToolTip.SetToolTip(Me.ChkClipBord, "パスワードをクリックボードに送る")
        Me.ChkClipBord.UseVisualStyleBackColor = True
        '
        'objNotifyIcon
        '
        Me.objNotifyIcon.Icon = CType(resources.GetObject("objNotifyIcon.Icon"), System.Drawing.Icon)
        Me.objNotifyIcon.Text = "ZipPassword"
        Me.objNotifyIcon.Visible = True
        '
        'CmbZipGroup
        '
        Me.CmbZipGroup.FormattingEnabled = True
        Me.CmbZipGroup.Location = New System.Drawing.Point(2, 27)
        Me.CmbZipGroup.Name = "CmbZipGroup"
        Me.CmbZipGroup.Size = New System.Drawing.Size(134, 20)
        Me.CmbZipGroup.TabIndex = 5
        '
        'objGrid
        '
        Me.objGrid.AllowDrop = True
        Me.objGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGrid.Location = New System.Drawing.Point(1, 50)
        Me.objGrid.Name = "objGrid"
        Me.objGrid.RowTemplate.Height = 21
        Me.objGrid.Size = New System.Drawing.Size(135, 341)
        Me.objGrid.TabIndex = 4
        Me.objGrid.TabStop = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(12, 198)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(100, 46)
        Me.lblMessage.TabIndex = 31
        Me.lblMessage.Text = "処理中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LstFile
        '
        Me.LstFile.AllowDrop = True
        Me.LstFile.FormattingEnabled = True
        Me.LstFile.ItemHeight = 12
        Me.LstFile.Location = New System.Drawing.Point(48, 269)
        Me.LstFile.Name = "LstFile"
        Me.LstFile.Size = New System.Drawing.Size(81, 112)
        Me.LstFile.TabIndex = 30
        Me.LstFile.TabStop = False
        Me.LstFile.Visible = False
        '
        'LstZipGroup
        '
        Me.LstZipGroup.FormattingEnabled = True
        Me.LstZipGroup.ItemHeight = 12
        Me.LstZipGroup.Location = New System.Drawing.Point(1, 269)
        Me.LstZipGroup.Name = "LstZipGroup"
        Me.LstZipGroup.Size = New System.Drawing.Size(81, 112)
        Me.LstZipGroup.TabIndex = 29
        Me.LstZipGroup.TabStop = False
        Me.LstZipGroup.Visible = False
        '
        'lblStatuMessage
        '
        Me.lblStatuMessage.BackColor = System.Drawing.Color.White
        Me.lblStatuMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatuMessage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblStatuMessage.ForeColor = System.Drawing.Color.Red
        Me.lblStatuMessage.Location = New System.Drawing.Point(2, 458)
        Me.lblStatuMessage.Name = "lblStatuMessage"
        Me.lblStatuMessage.Size = New System.Drawing.Size(134, 18)
        Me.lblStatuMessage.TabIndex = 32
        Me.lblStatuMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbZipGroupTemp
        '
        Me.CmbZipGroupTemp.FormattingEnabled = True
        Me.CmbZipGroupTemp.Location = New System.Drawing.Point(2, 68)
        Me.CmbZipGroupTemp.Name = "CmbZipGroupTemp"
        Me.CmbZipGroupTemp.Size = New System.Drawing.Size(132, 20)
        Me.CmbZipGroupTemp.Sorted = True
        Me.CmbZipGroupTemp.TabIndex = 39
        Me.CmbZipGroupTemp.Visible = False
        '
        'frmExcel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(138, 479)
        Me.Controls.Add(Me.CmbZipGroupTemp)
        Me.Controls.Add(Me.ChkClipBord)
        Me.Controls.Add(Me.CmdBase)
        Me.Controls.Add(Me.CmdLogDel)
        Me.Controls.Add(Me.CmdLog)
        Me.Controls.Add(Me.ChkSetPassword)
        Me.Controls.Add(Me.lblStatuMessage)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.LstFile)
        Me.Controls.Add(Me.LstZipGroup)
        Me.Controls.Add(Me.CmdMin)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.CmbZipGroup)
        Me.Controls.Add(Me.objGrid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExcel"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Excel"
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents objNotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents CmbZipGroup As ComboBox
    Friend WithEvents objGrid As DataGridView
    Friend WithEvents CmdMin As Button
    Friend WithEvents CmdClose As Button
    Friend WithEvents lblMessage As Label
    Friend WithEvents LstFile As ListBox
    Friend WithEvents LstZipGroup As ListBox
    Friend WithEvents lblStatuMessage As Label
    Friend WithEvents ChkSetPassword As CheckBox
    Friend WithEvents CmdLog As Button
    Friend WithEvents CmdLogDel As Button
    Friend WithEvents CmdBase As Button
    Friend WithEvents ChkClipBord As CheckBox
    Friend WithEvents CmbZipGroupTemp As ComboBox
End Class
