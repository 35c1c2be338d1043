<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWallPaper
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWallPaper))
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.objGrid = New System.Windows.Forms.DataGridView()
        Me.CmbZipGroup = New System.Windows.Forms.ComboBox()
        Me.LstZipGroup = New System.Windows.Forms.ListBox()
        Me.LstFile = New System.Windows.Forms.ListBox()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdMin = New System.Windows.Forms.Button()
        Me.CmdBase = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.objNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.CmbZipGroupTemp = New System.Windows.Forms.ComboBox()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdClose.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(89, 4)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(47, 19)
        Me.CmdClose.TabIndex = 0
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "終わる"
        Me.objToolTip.SetToolTip(Me.CmdClose, "アプリの終了!!")
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'objGrid
        '
        Me.objGrid.AllowDrop = True
        Me.objGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGrid.Location = New System.Drawing.Point(2, 53)
        Me.objGrid.Name = "objGrid"
        Me.objGrid.RowTemplate.Height = 21
        Me.objGrid.Size = New System.Drawing.Size(134, 369)
        Me.objGrid.TabIndex = 2
        Me.objGrid.TabStop = False
        '
        'CmbZipGroup
        '
        Me.CmbZipGroup.FormattingEnabled = True
        Me.CmbZipGroup.Location = New System.Drawing.Point(3, 27)
        Me.CmbZipGroup.Name = "CmbZipGroup"
        Me.CmbZipGroup.Size = New System.Drawing.Size(133, 20)
        Me.CmbZipGroup.TabIndex = 3
        '
        'LstZipGroup
        '
        Me.LstZipGroup.FormattingEnabled = True
        Me.LstZipGroup.ItemHeight = 12
        Me.LstZipGroup.Location = New System.Drawing.Point(4, 312)
        Me.LstZipGroup.Name = "LstZipGroup"
        Me.LstZipGroup.Size = New System.Drawing.Size(81, 112)
        Me.LstZipGroup.TabIndex = 4
        Me.LstZipGroup.TabStop = False
        Me.LstZipGroup.Visible = False
        '
        'LstFile
        '
        Me.LstFile.AllowDrop = True
        Me.LstFile.FormattingEnabled = True
        Me.LstFile.ItemHeight = 12
        Me.LstFile.Location = New System.Drawing.Point(65, 312)
        Me.LstFile.Name = "LstFile"
        Me.LstFile.Size = New System.Drawing.Size(81, 112)
        Me.LstFile.TabIndex = 5
        Me.LstFile.TabStop = False
        Me.LstFile.Visible = False
        '
        'CmdMin
        '
        Me.CmdMin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdMin.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdMin.Location = New System.Drawing.Point(35, 4)
        Me.CmdMin.Name = "CmdMin"
        Me.CmdMin.Size = New System.Drawing.Size(48, 19)
        Me.CmdMin.TabIndex = 26
        Me.CmdMin.TabStop = False
        Me.CmdMin.Text = "最小化"
        Me.objToolTip.SetToolTip(Me.CmdMin, "最小化")
        Me.CmdMin.UseVisualStyleBackColor = True
        '
        'CmdBase
        '
        Me.CmdBase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBase.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdBase.Location = New System.Drawing.Point(2, 4)
        Me.CmdBase.Name = "CmdBase"
        Me.CmdBase.Size = New System.Drawing.Size(27, 19)
        Me.CmdBase.TabIndex = 37
        Me.CmdBase.TabStop = False
        Me.CmdBase.Text = "←"
        Me.CmdBase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.objToolTip.SetToolTip(Me.CmdBase, "基本画面に戻る")
        Me.CmdBase.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(12, 190)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(100, 46)
        Me.lblMessage.TabIndex = 25
        Me.lblMessage.Text = "処理中です..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'objNotifyIcon
        '
        Me.objNotifyIcon.Icon = CType(resources.GetObject("objNotifyIcon.Icon"), System.Drawing.Icon)
        Me.objNotifyIcon.Text = "ZipPassword"
        Me.objNotifyIcon.Visible = True
        '
        'CmbZipGroupTemp
        '
        Me.CmbZipGroupTemp.FormattingEnabled = True
        Me.CmbZipGroupTemp.Location = New System.Drawing.Point(4, 75)
        Me.CmbZipGroupTemp.Name = "CmbZipGroupTemp"
        Me.CmbZipGroupTemp.Size = New System.Drawing.Size(132, 20)
        Me.CmbZipGroupTemp.Sorted = True
        Me.CmbZipGroupTemp.TabIndex = 38
        Me.CmbZipGroupTemp.Visible = False
        '
        'frmWallPaper
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(138, 428)
        Me.Controls.Add(Me.CmbZipGroupTemp)
        Me.Controls.Add(Me.CmdBase)
        Me.Controls.Add(Me.CmdMin)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.LstFile)
        Me.Controls.Add(Me.LstZipGroup)
        Me.Controls.Add(Me.CmbZipGroup)
        Me.Controls.Add(Me.objGrid)
        Me.Controls.Add(Me.CmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWallPaper"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents objGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CmbZipGroup As System.Windows.Forms.ComboBox
    Friend WithEvents LstZipGroup As System.Windows.Forms.ListBox
    Friend WithEvents LstFile As System.Windows.Forms.ListBox
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents objNotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents CmdMin As System.Windows.Forms.Button
    Friend WithEvents CmdBase As System.Windows.Forms.Button
    Friend WithEvents CmbZipGroupTemp As System.Windows.Forms.ComboBox
End Class
