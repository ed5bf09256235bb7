<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSheetPrint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSheetPrint))
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.lstSheet = New System.Windows.Forms.CheckedListBox()
        Me.cmdUnSelectAll = New System.Windows.Forms.Button()
        Me.cmdPrint1Sheet = New System.Windows.Forms.Button()
        Me.objMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.objMenuUnSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.cmdPrintSelectAll = New System.Windows.Forms.Button()
        Me.objMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Silver
        Me.cmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(217, 326)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(83, 34)
        Me.cmdClose.TabIndex = 12
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSelectAll.Location = New System.Drawing.Point(6, 297)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(71, 25)
        Me.cmdSelectAll.TabIndex = 11
        Me.cmdSelectAll.TabStop = False
        Me.cmdSelectAll.Text = "全て選択"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'lstSheet
        '
        Me.lstSheet.CheckOnClick = True
        Me.lstSheet.FormattingEnabled = True
        Me.lstSheet.Location = New System.Drawing.Point(5, 2)
        Me.lstSheet.Name = "lstSheet"
        Me.lstSheet.Size = New System.Drawing.Size(295, 289)
        Me.lstSheet.TabIndex = 13
        '
        'cmdUnSelectAll
        '
        Me.cmdUnSelectAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdUnSelectAll.Location = New System.Drawing.Point(83, 297)
        Me.cmdUnSelectAll.Name = "cmdUnSelectAll"
        Me.cmdUnSelectAll.Size = New System.Drawing.Size(71, 25)
        Me.cmdUnSelectAll.TabIndex = 14
        Me.cmdUnSelectAll.TabStop = False
        Me.cmdUnSelectAll.Text = "全て解除"
        Me.cmdUnSelectAll.UseVisualStyleBackColor = True
        '
        'cmdPrint1Sheet
        '
        Me.cmdPrint1Sheet.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPrint1Sheet.Location = New System.Drawing.Point(6, 326)
        Me.cmdPrint1Sheet.Name = "cmdPrint1Sheet"
        Me.cmdPrint1Sheet.Size = New System.Drawing.Size(92, 34)
        Me.cmdPrint1Sheet.TabIndex = 15
        Me.cmdPrint1Sheet.TabStop = False
        Me.cmdPrint1Sheet.Text = "印刷(シート毎)"
        Me.cmdPrint1Sheet.UseVisualStyleBackColor = True
        '
        'objMenu
        '
        Me.objMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuSelectAll, Me.objMenuUnSelectAll})
        Me.objMenu.Name = "objMenu"
        Me.objMenu.Size = New System.Drawing.Size(120, 48)
        '
        'objMenuSelectAll
        '
        Me.objMenuSelectAll.Name = "objMenuSelectAll"
        Me.objMenuSelectAll.Size = New System.Drawing.Size(119, 22)
        Me.objMenuSelectAll.Text = "全て選択"
        '
        'objMenuUnSelectAll
        '
        Me.objMenuUnSelectAll.Name = "objMenuUnSelectAll"
        Me.objMenuUnSelectAll.Size = New System.Drawing.Size(119, 22)
        Me.objMenuUnSelectAll.Text = "全て解除"
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(50, 171)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(205, 23)
        Me.lblMessage.TabIndex = 16
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdPrintSelectAll
        '
        Me.cmdPrintSelectAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPrintSelectAll.Location = New System.Drawing.Point(112, 326)
        Me.cmdPrintSelectAll.Name = "cmdPrintSelectAll"
        Me.cmdPrintSelectAll.Size = New System.Drawing.Size(93, 34)
        Me.cmdPrintSelectAll.TabIndex = 17
        Me.cmdPrintSelectAll.TabStop = False
        Me.cmdPrintSelectAll.Text = "印刷(まとめて)"
        Me.cmdPrintSelectAll.UseVisualStyleBackColor = True
        '
        'frmSheetPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(305, 364)
        Me.Controls.Add(Me.cmdPrintSelectAll)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.cmdPrint1Sheet)
        Me.Controls.Add(Me.cmdUnSelectAll)
        Me.Controls.Add(Me.lstSheet)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSheetPrint"
        Me.Text = "シート.選択印刷"
        Me.objMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdClose As Button
    Friend WithEvents cmdSelectAll As Button
    Friend WithEvents lstSheet As CheckedListBox
    Friend WithEvents cmdUnSelectAll As Button
    Friend WithEvents cmdPrint1Sheet As Button
    Friend WithEvents objMenu As ContextMenuStrip
    Friend WithEvents objMenuSelectAll As ToolStripMenuItem
    Friend WithEvents objMenuUnSelectAll As ToolStripMenuItem
    Friend WithEvents lblMessage As Label
    Friend WithEvents cmdPrintSelectAll As Button
End Class
