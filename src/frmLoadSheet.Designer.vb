<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmLoadSheet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoadSheet))
        Me.txtFileExcel = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lstSheet = New System.Windows.Forms.CheckedListBox()
        Me.objGrid = New System.Windows.Forms.DataGridView()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdOpenExcel = New System.Windows.Forms.Button()
        Me.cmdRefreshSheetList = New System.Windows.Forms.Button()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblErrCell = New System.Windows.Forms.Label()
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFileExcel
        '
        Me.txtFileExcel.BackColor = System.Drawing.Color.Navy
        Me.txtFileExcel.ForeColor = System.Drawing.Color.White
        Me.txtFileExcel.Location = New System.Drawing.Point(5, 292)
        Me.txtFileExcel.Multiline = True
        Me.txtFileExcel.Name = "txtFileExcel"
        Me.txtFileExcel.Size = New System.Drawing.Size(248, 37)
        Me.txtFileExcel.TabIndex = 0
        Me.txtFileExcel.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Silver
        Me.cmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(609, 330)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(71, 31)
        Me.cmdClose.TabIndex = 11
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdLoad
        '
        Me.cmdLoad.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdLoad.Location = New System.Drawing.Point(5, 329)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(61, 31)
        Me.cmdLoad.TabIndex = 10
        Me.cmdLoad.TabStop = False
        Me.cmdLoad.Text = "読み込み"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(48, 131)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(205, 23)
        Me.lblMessage.TabIndex = 17
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstSheet
        '
        Me.lstSheet.CheckOnClick = True
        Me.lstSheet.FormattingEnabled = True
        Me.lstSheet.Location = New System.Drawing.Point(7, 6)
        Me.lstSheet.Name = "lstSheet"
        Me.lstSheet.Size = New System.Drawing.Size(246, 284)
        Me.lstSheet.TabIndex = 18
        '
        'objGrid
        '
        Me.objGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.objGrid.Location = New System.Drawing.Point(259, 6)
        Me.objGrid.Name = "objGrid"
        Me.objGrid.RowTemplate.Height = 21
        Me.objGrid.Size = New System.Drawing.Size(421, 323)
        Me.objGrid.TabIndex = 19
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(259, 330)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(71, 31)
        Me.cmdSave.TabIndex = 20
        Me.cmdSave.TabStop = False
        Me.cmdSave.Text = "保存"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cmdOpenExcel
        '
        Me.cmdOpenExcel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdOpenExcel.Location = New System.Drawing.Point(71, 329)
        Me.cmdOpenExcel.Name = "cmdOpenExcel"
        Me.cmdOpenExcel.Size = New System.Drawing.Size(61, 31)
        Me.cmdOpenExcel.TabIndex = 21
        Me.cmdOpenExcel.TabStop = False
        Me.cmdOpenExcel.Text = "書式開く"
        Me.cmdOpenExcel.UseVisualStyleBackColor = True
        '
        'cmdRefreshSheetList
        '
        Me.cmdRefreshSheetList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefreshSheetList.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdRefreshSheetList.Location = New System.Drawing.Point(181, 7)
        Me.cmdRefreshSheetList.Name = "cmdRefreshSheetList"
        Me.cmdRefreshSheetList.Size = New System.Drawing.Size(71, 23)
        Me.cmdRefreshSheetList.TabIndex = 22
        Me.cmdRefreshSheetList.TabStop = False
        Me.cmdRefreshSheetList.Text = "シート一覧"
        Me.cmdRefreshSheetList.UseVisualStyleBackColor = False
        '
        'lblInput
        '
        Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblInput.Location = New System.Drawing.Point(117, 51)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(56, 23)
        Me.lblInput.TabIndex = 23
        Me.lblInput.Text = "非表示"
        Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInput.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(434, 339)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 12)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "セル名は、A1 / B1 / C2 ...形式で"
        '
        'lblErrCell
        '
        Me.lblErrCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblErrCell.Location = New System.Drawing.Point(117, 89)
        Me.lblErrCell.Name = "lblErrCell"
        Me.lblErrCell.Size = New System.Drawing.Size(56, 23)
        Me.lblErrCell.TabIndex = 25
        Me.lblErrCell.Text = "非表示"
        Me.lblErrCell.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErrCell.Visible = False
        '
        'frmLoadSheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(686, 363)
        Me.Controls.Add(Me.lblErrCell)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblInput)
        Me.Controls.Add(Me.cmdRefreshSheetList)
        Me.Controls.Add(Me.cmdOpenExcel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.objGrid)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.lstSheet)
        Me.Controls.Add(Me.txtFileExcel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLoadSheet"
        Me.Text = "書式読み込み"
        CType(Me.objGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtFileExcel As TextBox
    Friend WithEvents cmdClose As Button
    Friend WithEvents cmdLoad As Button
    Friend WithEvents lblMessage As Label
    Friend WithEvents lstSheet As CheckedListBox
    Friend WithEvents objGrid As DataGridView
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdOpenExcel As Button
    Friend WithEvents cmdRefreshSheetList As Button
    Friend WithEvents lblInput As Label
    Friend WithEvents objToolTip As ToolTip
    Friend WithEvents Label1 As Label
    Friend WithEvents lblErrCell As Label
End Class
