<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopyShapes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCopyShapes))
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.txtFileExcel = New System.Windows.Forms.TextBox()
        Me.lstShapes = New System.Windows.Forms.CheckedListBox()
        Me.txtSheet = New System.Windows.Forms.TextBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.cmdUnSelectAll = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Silver
        Me.cmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(182, 326)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(71, 31)
        Me.cmdClose.TabIndex = 21
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdLoad
        '
        Me.cmdLoad.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdLoad.Location = New System.Drawing.Point(5, 326)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(61, 31)
        Me.cmdLoad.TabIndex = 20
        Me.cmdLoad.TabStop = False
        Me.cmdLoad.Text = "貼り付け"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'txtFileExcel
        '
        Me.txtFileExcel.BackColor = System.Drawing.Color.Navy
        Me.txtFileExcel.ForeColor = System.Drawing.Color.White
        Me.txtFileExcel.Location = New System.Drawing.Point(6, 262)
        Me.txtFileExcel.Multiline = True
        Me.txtFileExcel.Name = "txtFileExcel"
        Me.txtFileExcel.ReadOnly = True
        Me.txtFileExcel.Size = New System.Drawing.Size(248, 37)
        Me.txtFileExcel.TabIndex = 19
        Me.txtFileExcel.TabStop = False
        '
        'lstShapes
        '
        Me.lstShapes.CheckOnClick = True
        Me.lstShapes.FormattingEnabled = True
        Me.lstShapes.Location = New System.Drawing.Point(7, 5)
        Me.lstShapes.Name = "lstShapes"
        Me.lstShapes.Size = New System.Drawing.Size(246, 256)
        Me.lstShapes.TabIndex = 22
        '
        'txtSheet
        '
        Me.txtSheet.BackColor = System.Drawing.Color.Navy
        Me.txtSheet.ForeColor = System.Drawing.Color.White
        Me.txtSheet.Location = New System.Drawing.Point(5, 301)
        Me.txtSheet.Name = "txtSheet"
        Me.txtSheet.ReadOnly = True
        Me.txtSheet.Size = New System.Drawing.Size(39, 19)
        Me.txtSheet.TabIndex = 23
        Me.txtSheet.TabStop = False
        Me.txtSheet.Text = "図形"
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(28, 167)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(205, 23)
        Me.lblMessage.TabIndex = 29
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdUnSelectAll
        '
        Me.cmdUnSelectAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdUnSelectAll.Location = New System.Drawing.Point(145, 299)
        Me.cmdUnSelectAll.Name = "cmdUnSelectAll"
        Me.cmdUnSelectAll.Size = New System.Drawing.Size(71, 25)
        Me.cmdUnSelectAll.TabIndex = 31
        Me.cmdUnSelectAll.TabStop = False
        Me.cmdUnSelectAll.Text = "全て解除"
        Me.cmdUnSelectAll.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSelectAll.Location = New System.Drawing.Point(68, 299)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(71, 25)
        Me.cmdSelectAll.TabIndex = 30
        Me.cmdSelectAll.TabStop = False
        Me.cmdSelectAll.Text = "全て選択"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'frmCopyShapes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(260, 361)
        Me.Controls.Add(Me.cmdUnSelectAll)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.txtSheet)
        Me.Controls.Add(Me.txtFileExcel)
        Me.Controls.Add(Me.lstShapes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCopyShapes"
        Me.Text = "図形の貼り付け"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdClose As Button
    Friend WithEvents cmdLoad As Button
    Friend WithEvents txtFileExcel As TextBox
    Friend WithEvents lstShapes As CheckedListBox
    Friend WithEvents txtSheet As TextBox
    Friend WithEvents lblMessage As Label
    Friend WithEvents cmdUnSelectAll As Button
    Friend WithEvents cmdSelectAll As Button
End Class
