<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSheetList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSheetList))
        Me.lstSheet = New System.Windows.Forms.ListBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSelectSheet = New System.Windows.Forms.Button()
        Me.cmdSheetList = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lstSheet
        '
        Me.lstSheet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstSheet.FormattingEnabled = True
        Me.lstSheet.Location = New System.Drawing.Point(2, 4)
        Me.lstSheet.Name = "lstSheet"
        Me.lstSheet.Size = New System.Drawing.Size(246, 288)
        Me.lstSheet.TabIndex = 0
        Me.objToolTip.SetToolTip(Me.lstSheet, "ダブルクリックで、シートを開く")
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Silver
        Me.cmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(177, 300)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(71, 31)
        Me.cmdClose.TabIndex = 9
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdSelectSheet
        '
        Me.cmdSelectSheet.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSelectSheet.Location = New System.Drawing.Point(2, 300)
        Me.cmdSelectSheet.Name = "cmdSelectSheet"
        Me.cmdSelectSheet.Size = New System.Drawing.Size(61, 31)
        Me.cmdSelectSheet.TabIndex = 8
        Me.cmdSelectSheet.TabStop = False
        Me.cmdSelectSheet.Text = "選択"
        Me.objToolTip.SetToolTip(Me.cmdSelectSheet, "選択したシートを開く")
        Me.cmdSelectSheet.UseVisualStyleBackColor = True
        '
        'cmdSheetList
        '
        Me.cmdSheetList.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSheetList.Location = New System.Drawing.Point(69, 300)
        Me.cmdSheetList.Name = "cmdSheetList"
        Me.cmdSheetList.Size = New System.Drawing.Size(61, 31)
        Me.cmdSheetList.TabIndex = 10
        Me.cmdSheetList.TabStop = False
        Me.cmdSheetList.Text = "出力"
        Me.objToolTip.SetToolTip(Me.cmdSheetList, "シート一覧を作成する")
        Me.cmdSheetList.UseVisualStyleBackColor = True
        '
        'frmSheetList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(252, 334)
        Me.Controls.Add(Me.cmdSheetList)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSelectSheet)
        Me.Controls.Add(Me.lstSheet)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSheetList"
        Me.Text = "シート一覧"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstSheet As System.Windows.Forms.ListBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSelectSheet As System.Windows.Forms.Button
    Friend WithEvents cmdSheetList As System.Windows.Forms.Button
    Friend WithEvents objToolTip As ToolTip
End Class
