<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileList))
        Me.lstFolder = New System.Windows.Forms.ListBox()
        Me.objMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuDeleteFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuOpenFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPrevTimeFrom = New System.Windows.Forms.TextBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.txtPrevMinute = New System.Windows.Forms.TextBox()
        Me.cmdExtensionDelete = New System.Windows.Forms.Button()
        Me.cmdExtensionAdd = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdUnSelectAll = New System.Windows.Forms.Button()
        Me.txtPrevTimeTo = New System.Windows.Forms.TextBox()
        Me.cmdOpenFolder = New System.Windows.Forms.Button()
        Me.txtFileCount = New System.Windows.Forms.TextBox()
        Me.cmdAddOffice = New System.Windows.Forms.Button()
        Me.cmdSerach = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdFolderAdd = New System.Windows.Forms.Button()
        Me.cmdFolderDelete = New System.Windows.Forms.Button()
        Me.chkExtension = New System.Windows.Forms.CheckBox()
        Me.chkFolderSub = New System.Windows.Forms.CheckBox()
        Me.txtExtension = New System.Windows.Forms.TextBox()
        Me.txtFolderCurr = New System.Windows.Forms.TextBox()
        Me.lstExtension = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.chkLink = New System.Windows.Forms.CheckBox()
        Me.objMenu.SuspendLayout()
        Me.objStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstFolder
        '
        Me.lstFolder.ContextMenuStrip = Me.objMenu
        Me.lstFolder.FormattingEnabled = True
        Me.lstFolder.Location = New System.Drawing.Point(5, 8)
        Me.lstFolder.Name = "lstFolder"
        Me.lstFolder.Size = New System.Drawing.Size(542, 134)
        Me.lstFolder.TabIndex = 0
        '
        'objMenu
        '
        Me.objMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.objMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuDeleteFolder, Me.objMenuOpenFolder})
        Me.objMenu.Name = "objMenu"
        Me.objMenu.Size = New System.Drawing.Size(138, 48)
        '
        'objMenuDeleteFolder
        '
        Me.objMenuDeleteFolder.Name = "objMenuDeleteFolder"
        Me.objMenuDeleteFolder.Size = New System.Drawing.Size(137, 22)
        Me.objMenuDeleteFolder.Text = "選択削除"
        '
        'objMenuOpenFolder
        '
        Me.objMenuOpenFolder.Name = "objMenuOpenFolder"
        Me.objMenuOpenFolder.Size = New System.Drawing.Size(137, 22)
        Me.objMenuOpenFolder.Text = "フォルダを開く"
        '
        'objStatus
        '
        Me.objStatus.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar, Me.lblMessageStatus})
        Me.objStatus.Location = New System.Drawing.Point(0, 288)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Size = New System.Drawing.Size(631, 22)
        Me.objStatus.TabIndex = 1
        Me.objStatus.Text = "StatusStrip1"
        '
        'objProgressBar
        '
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'lblMessageStatus
        '
        Me.lblMessageStatus.BackColor = System.Drawing.Color.Green
        Me.lblMessageStatus.ForeColor = System.Drawing.Color.White
        Me.lblMessageStatus.Name = "lblMessageStatus"
        Me.lblMessageStatus.Size = New System.Drawing.Size(12, 17)
        Me.lblMessageStatus.Text = "-"
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(12, 34)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(205, 23)
        Me.lblMessage.TabIndex = 30
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPrevTimeFrom
        '
        Me.txtPrevTimeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtPrevTimeFrom.ForeColor = System.Drawing.Color.White
        Me.txtPrevTimeFrom.Location = New System.Drawing.Point(96, 166)
        Me.txtPrevTimeFrom.MaxLength = 10
        Me.txtPrevTimeFrom.Name = "txtPrevTimeFrom"
        Me.txtPrevTimeFrom.ReadOnly = True
        Me.txtPrevTimeFrom.Size = New System.Drawing.Size(133, 20)
        Me.txtPrevTimeFrom.TabIndex = 43
        Me.txtPrevTimeFrom.TabStop = False
        Me.txtPrevTimeFrom.Text = "yyyy/MM/dd HH:mm"
        Me.txtPrevTimeFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.objToolTip.SetToolTip(Me.txtPrevTimeFrom, "前回調査の開始時間")
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(552, 179)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(71, 31)
        Me.cmdSave.TabIndex = 45
        Me.cmdSave.TabStop = False
        Me.cmdSave.Text = "保存"
        Me.objToolTip.SetToolTip(Me.cmdSave, "フォルダ毎の設定を保存する.")
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'txtPrevMinute
        '
        Me.txtPrevMinute.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtPrevMinute.ForeColor = System.Drawing.Color.White
        Me.txtPrevMinute.Location = New System.Drawing.Point(481, 166)
        Me.txtPrevMinute.MaxLength = 10
        Me.txtPrevMinute.Name = "txtPrevMinute"
        Me.txtPrevMinute.ReadOnly = True
        Me.txtPrevMinute.Size = New System.Drawing.Size(66, 20)
        Me.txtPrevMinute.TabIndex = 49
        Me.txtPrevMinute.TabStop = False
        Me.txtPrevMinute.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.objToolTip.SetToolTip(Me.txtPrevMinute, "処理時間(分)")
        '
        'cmdExtensionDelete
        '
        Me.cmdExtensionDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExtensionDelete.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdExtensionDelete.Location = New System.Drawing.Point(69, 224)
        Me.cmdExtensionDelete.Name = "cmdExtensionDelete"
        Me.cmdExtensionDelete.Size = New System.Drawing.Size(51, 31)
        Me.cmdExtensionDelete.TabIndex = 39
        Me.cmdExtensionDelete.TabStop = False
        Me.cmdExtensionDelete.Text = "削除"
        Me.objToolTip.SetToolTip(Me.cmdExtensionDelete, "拡張子の削除")
        Me.cmdExtensionDelete.UseVisualStyleBackColor = False
        '
        'cmdExtensionAdd
        '
        Me.cmdExtensionAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExtensionAdd.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdExtensionAdd.Location = New System.Drawing.Point(69, 193)
        Me.cmdExtensionAdd.Name = "cmdExtensionAdd"
        Me.cmdExtensionAdd.Size = New System.Drawing.Size(51, 31)
        Me.cmdExtensionAdd.TabIndex = 38
        Me.cmdExtensionAdd.TabStop = False
        Me.cmdExtensionAdd.Text = "追加"
        Me.objToolTip.SetToolTip(Me.cmdExtensionAdd, "拡張子の追加")
        Me.cmdExtensionAdd.UseVisualStyleBackColor = False
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSelectAll.Location = New System.Drawing.Point(368, 261)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(51, 23)
        Me.cmdSelectAll.TabIndex = 46
        Me.cmdSelectAll.TabStop = False
        Me.cmdSelectAll.Text = "全選択"
        Me.objToolTip.SetToolTip(Me.cmdSelectAll, "拡張子の全選択")
        Me.cmdSelectAll.UseVisualStyleBackColor = False
        '
        'cmdUnSelectAll
        '
        Me.cmdUnSelectAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnSelectAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdUnSelectAll.Location = New System.Drawing.Point(425, 261)
        Me.cmdUnSelectAll.Name = "cmdUnSelectAll"
        Me.cmdUnSelectAll.Size = New System.Drawing.Size(64, 23)
        Me.cmdUnSelectAll.TabIndex = 47
        Me.cmdUnSelectAll.TabStop = False
        Me.cmdUnSelectAll.Text = "選択解除"
        Me.objToolTip.SetToolTip(Me.cmdUnSelectAll, "拡張子の全選択解除")
        Me.cmdUnSelectAll.UseVisualStyleBackColor = False
        '
        'txtPrevTimeTo
        '
        Me.txtPrevTimeTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtPrevTimeTo.ForeColor = System.Drawing.Color.White
        Me.txtPrevTimeTo.Location = New System.Drawing.Point(233, 166)
        Me.txtPrevTimeTo.MaxLength = 10
        Me.txtPrevTimeTo.Name = "txtPrevTimeTo"
        Me.txtPrevTimeTo.ReadOnly = True
        Me.txtPrevTimeTo.Size = New System.Drawing.Size(133, 20)
        Me.txtPrevTimeTo.TabIndex = 51
        Me.txtPrevTimeTo.TabStop = False
        Me.txtPrevTimeTo.Text = "yyyy/MM/dd HH:mm"
        Me.txtPrevTimeTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.objToolTip.SetToolTip(Me.txtPrevTimeTo, "前回調査の終了時間")
        '
        'cmdOpenFolder
        '
        Me.cmdOpenFolder.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenFolder.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdOpenFolder.Location = New System.Drawing.Point(552, 74)
        Me.cmdOpenFolder.Name = "cmdOpenFolder"
        Me.cmdOpenFolder.Size = New System.Drawing.Size(51, 31)
        Me.cmdOpenFolder.TabIndex = 53
        Me.cmdOpenFolder.TabStop = False
        Me.cmdOpenFolder.Text = "開く"
        Me.objToolTip.SetToolTip(Me.cmdOpenFolder, "フォルダを開く")
        Me.cmdOpenFolder.UseVisualStyleBackColor = False
        '
        'txtFileCount
        '
        Me.txtFileCount.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtFileCount.ForeColor = System.Drawing.Color.White
        Me.txtFileCount.Location = New System.Drawing.Point(481, 143)
        Me.txtFileCount.MaxLength = 10
        Me.txtFileCount.Name = "txtFileCount"
        Me.txtFileCount.ReadOnly = True
        Me.txtFileCount.Size = New System.Drawing.Size(66, 20)
        Me.txtFileCount.TabIndex = 54
        Me.txtFileCount.TabStop = False
        Me.txtFileCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.objToolTip.SetToolTip(Me.txtFileCount, "ファイル数")
        '
        'cmdAddOffice
        '
        Me.cmdAddOffice.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddOffice.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdAddOffice.Location = New System.Drawing.Point(4, 263)
        Me.cmdAddOffice.Name = "cmdAddOffice"
        Me.cmdAddOffice.Size = New System.Drawing.Size(116, 21)
        Me.cmdAddOffice.TabIndex = 56
        Me.cmdAddOffice.TabStop = False
        Me.cmdAddOffice.Text = "Office拡張子追加"
        Me.objToolTip.SetToolTip(Me.cmdAddOffice, "Officeの拡張子")
        Me.cmdAddOffice.UseVisualStyleBackColor = False
        '
        'cmdSerach
        '
        Me.cmdSerach.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSerach.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSerach.Location = New System.Drawing.Point(552, 142)
        Me.cmdSerach.Name = "cmdSerach"
        Me.cmdSerach.Size = New System.Drawing.Size(71, 31)
        Me.cmdSerach.TabIndex = 35
        Me.cmdSerach.TabStop = False
        Me.cmdSerach.Text = "リスト作成"
        Me.objToolTip.SetToolTip(Me.cmdSerach, "ファイルリストを作成します")
        Me.cmdSerach.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Silver
        Me.cmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(552, 254)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(71, 31)
        Me.cmdClose.TabIndex = 32
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdFolderAdd
        '
        Me.cmdFolderAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFolderAdd.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdFolderAdd.Location = New System.Drawing.Point(552, 8)
        Me.cmdFolderAdd.Name = "cmdFolderAdd"
        Me.cmdFolderAdd.Size = New System.Drawing.Size(51, 31)
        Me.cmdFolderAdd.TabIndex = 33
        Me.cmdFolderAdd.TabStop = False
        Me.cmdFolderAdd.Text = "追加"
        Me.cmdFolderAdd.UseVisualStyleBackColor = False
        '
        'cmdFolderDelete
        '
        Me.cmdFolderDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFolderDelete.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdFolderDelete.Location = New System.Drawing.Point(552, 39)
        Me.cmdFolderDelete.Name = "cmdFolderDelete"
        Me.cmdFolderDelete.Size = New System.Drawing.Size(51, 31)
        Me.cmdFolderDelete.TabIndex = 34
        Me.cmdFolderDelete.TabStop = False
        Me.cmdFolderDelete.Text = "削除"
        Me.cmdFolderDelete.UseVisualStyleBackColor = False
        '
        'chkExtension
        '
        Me.chkExtension.AutoSize = True
        Me.chkExtension.Location = New System.Drawing.Point(368, 214)
        Me.chkExtension.Name = "chkExtension"
        Me.chkExtension.Size = New System.Drawing.Size(179, 17)
        Me.chkExtension.TabIndex = 36
        Me.chkExtension.TabStop = False
        Me.chkExtension.Text = "指定拡張子のみを対象とする"
        Me.chkExtension.UseVisualStyleBackColor = True
        '
        'chkFolderSub
        '
        Me.chkFolderSub.AutoSize = True
        Me.chkFolderSub.Location = New System.Drawing.Point(368, 237)
        Me.chkFolderSub.Name = "chkFolderSub"
        Me.chkFolderSub.Size = New System.Drawing.Size(121, 17)
        Me.chkFolderSub.TabIndex = 37
        Me.chkFolderSub.TabStop = False
        Me.chkFolderSub.Text = "サブフォルダも検索"
        Me.chkFolderSub.UseVisualStyleBackColor = True
        '
        'txtExtension
        '
        Me.txtExtension.Location = New System.Drawing.Point(5, 195)
        Me.txtExtension.MaxLength = 10
        Me.txtExtension.Name = "txtExtension"
        Me.txtExtension.Size = New System.Drawing.Size(57, 20)
        Me.txtExtension.TabIndex = 41
        '
        'txtFolderCurr
        '
        Me.txtFolderCurr.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtFolderCurr.ForeColor = System.Drawing.Color.White
        Me.txtFolderCurr.Location = New System.Drawing.Point(4, 143)
        Me.txtFolderCurr.MaxLength = 10
        Me.txtFolderCurr.Name = "txtFolderCurr"
        Me.txtFolderCurr.Size = New System.Drawing.Size(476, 20)
        Me.txtFolderCurr.TabIndex = 42
        '
        'lstExtension
        '
        Me.lstExtension.CheckOnClick = True
        Me.lstExtension.FormattingEnabled = True
        Me.lstExtension.Location = New System.Drawing.Point(124, 192)
        Me.lstExtension.MultiColumn = True
        Me.lstExtension.Name = "lstExtension"
        Me.lstExtension.Size = New System.Drawing.Size(238, 94)
        Me.lstExtension.TabIndex = 44
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 170)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "前回処理日時"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(400, 170)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "処理時間(分)"
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.Color.Red
        Me.cmdStop.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdStop.ForeColor = System.Drawing.Color.White
        Me.cmdStop.Location = New System.Drawing.Point(552, 214)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(71, 31)
        Me.cmdStop.TabIndex = 52
        Me.cmdStop.TabStop = False
        Me.cmdStop.Text = "中止"
        Me.cmdStop.UseVisualStyleBackColor = False
        '
        'chkLink
        '
        Me.chkLink.AutoSize = True
        Me.chkLink.Location = New System.Drawing.Point(368, 193)
        Me.chkLink.Name = "chkLink"
        Me.chkLink.Size = New System.Drawing.Size(147, 17)
        Me.chkLink.TabIndex = 55
        Me.chkLink.TabStop = False
        Me.chkLink.Text = "ファイルリンクを付与する"
        Me.chkLink.UseVisualStyleBackColor = True
        '
        'frmFileList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(631, 310)
        Me.Controls.Add(Me.cmdAddOffice)
        Me.Controls.Add(Me.chkLink)
        Me.Controls.Add(Me.txtFileCount)
        Me.Controls.Add(Me.cmdOpenFolder)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.txtPrevTimeTo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPrevMinute)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdUnSelectAll)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lstExtension)
        Me.Controls.Add(Me.txtPrevTimeFrom)
        Me.Controls.Add(Me.txtFolderCurr)
        Me.Controls.Add(Me.txtExtension)
        Me.Controls.Add(Me.cmdExtensionDelete)
        Me.Controls.Add(Me.cmdExtensionAdd)
        Me.Controls.Add(Me.chkFolderSub)
        Me.Controls.Add(Me.chkExtension)
        Me.Controls.Add(Me.cmdSerach)
        Me.Controls.Add(Me.cmdFolderDelete)
        Me.Controls.Add(Me.cmdFolderAdd)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.objStatus)
        Me.Controls.Add(Me.lstFolder)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFileList"
        Me.Text = "ファイルリスト"
        Me.objMenu.ResumeLayout(False)
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lstFolder As ListBox
    Friend WithEvents objStatus As StatusStrip
    Friend WithEvents objProgressBar As ToolStripProgressBar
    Friend WithEvents lblMessage As Label
    Friend WithEvents objToolTip As ToolTip
    Friend WithEvents objMenu As ContextMenuStrip
    Friend WithEvents objMenuDeleteFolder As ToolStripMenuItem
    Friend WithEvents cmdClose As Button
    Friend WithEvents cmdFolderAdd As Button
    Friend WithEvents cmdFolderDelete As Button
    Friend WithEvents cmdSerach As Button
    Friend WithEvents chkExtension As CheckBox
    Friend WithEvents chkFolderSub As CheckBox
    Friend WithEvents cmdExtensionDelete As Button
    Friend WithEvents cmdExtensionAdd As Button
    Friend WithEvents txtExtension As TextBox
    Friend WithEvents txtFolderCurr As TextBox
    Friend WithEvents txtPrevTimeFrom As TextBox
    Friend WithEvents lstExtension As CheckedListBox
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdSelectAll As Button
    Friend WithEvents cmdUnSelectAll As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtPrevMinute As TextBox
    Friend WithEvents txtPrevTimeTo As TextBox
    Friend WithEvents cmdStop As Button
    Friend WithEvents cmdOpenFolder As Button
    Friend WithEvents lblMessageStatus As ToolStripStatusLabel
    Friend WithEvents objMenuOpenFolder As ToolStripMenuItem
    Friend WithEvents txtFileCount As TextBox
    Friend WithEvents chkLink As CheckBox
    Friend WithEvents cmdAddOffice As Button
End Class
