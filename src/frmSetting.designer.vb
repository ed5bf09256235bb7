<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblFileTemplate = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtComp = New System.Windows.Forms.TextBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.txtFooter = New System.Windows.Forms.TextBox()
        Me.txtColW = New System.Windows.Forms.TextBox()
        Me.txtFontSize = New System.Windows.Forms.TextBox()
        Me.txtFileTemplate = New System.Windows.Forms.TextBox()
        Me.cmdRef = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtFontName = New System.Windows.Forms.TextBox()
        Me.txtFontBold = New System.Windows.Forms.TextBox()
        Me.txtRowH = New System.Windows.Forms.TextBox()
        Me.cmdFolderSetting = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.objFontDialog = New System.Windows.Forms.FontDialog()
        Me.cmdFont = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(29, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "会社名"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Location = New System.Drawing.Point(13, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "ユーザー名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Location = New System.Drawing.Point(39, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "署名"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Green
        Me.Label4.Location = New System.Drawing.Point(41, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "列幅"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Green
        Me.Label5.Location = New System.Drawing.Point(5, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "フォントサイズ"
        '
        'lblFileTemplate
        '
        Me.lblFileTemplate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileTemplate.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileTemplate.Location = New System.Drawing.Point(2, 135)
        Me.lblFileTemplate.Name = "lblFileTemplate"
        Me.lblFileTemplate.Size = New System.Drawing.Size(146, 18)
        Me.lblFileTemplate.TabIndex = 5
        Me.lblFileTemplate.Text = "書式ファイル名(Excel専用)"
        Me.lblFileTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(151, 213)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(61, 31)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.TabStop = False
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Silver
        Me.cmdCancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(219, 213)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 31)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.TabStop = False
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtComp
        '
        Me.txtComp.Location = New System.Drawing.Point(72, 6)
        Me.txtComp.Name = "txtComp"
        Me.txtComp.Size = New System.Drawing.Size(220, 20)
        Me.txtComp.TabIndex = 10
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(72, 27)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(220, 20)
        Me.txtUser.TabIndex = 11
        '
        'txtFooter
        '
        Me.txtFooter.Location = New System.Drawing.Point(72, 48)
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.Size = New System.Drawing.Size(220, 20)
        Me.txtFooter.TabIndex = 12
        '
        'txtColW
        '
        Me.txtColW.Location = New System.Drawing.Point(72, 69)
        Me.txtColW.MaxLength = 4
        Me.txtColW.Name = "txtColW"
        Me.txtColW.Size = New System.Drawing.Size(39, 20)
        Me.txtColW.TabIndex = 13
        Me.txtColW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.objToolTip.SetToolTip(Me.txtColW, "3 ～ 99 の範囲")
        '
        'txtFontSize
        '
        Me.txtFontSize.Location = New System.Drawing.Point(73, 90)
        Me.txtFontSize.MaxLength = 3
        Me.txtFontSize.Name = "txtFontSize"
        Me.txtFontSize.Size = New System.Drawing.Size(38, 20)
        Me.txtFontSize.TabIndex = 15
        Me.txtFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.objToolTip.SetToolTip(Me.txtFontSize, "8 ～ 99 の範囲")
        '
        'txtFileTemplate
        '
        Me.txtFileTemplate.BackColor = System.Drawing.Color.Navy
        Me.txtFileTemplate.ForeColor = System.Drawing.Color.White
        Me.txtFileTemplate.Location = New System.Drawing.Point(12, 153)
        Me.txtFileTemplate.Multiline = True
        Me.txtFileTemplate.Name = "txtFileTemplate"
        Me.txtFileTemplate.ReadOnly = True
        Me.txtFileTemplate.Size = New System.Drawing.Size(280, 58)
        Me.txtFileTemplate.TabIndex = 22
        Me.txtFileTemplate.TabStop = False
        '
        'cmdRef
        '
        Me.cmdRef.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdRef.Location = New System.Drawing.Point(248, 135)
        Me.cmdRef.Name = "cmdRef"
        Me.cmdRef.Size = New System.Drawing.Size(42, 20)
        Me.cmdRef.TabIndex = 14
        Me.cmdRef.TabStop = False
        Me.cmdRef.Text = "参照"
        Me.objToolTip.SetToolTip(Me.cmdRef, "ダブルクリックで書式ファイルを開く")
        Me.cmdRef.UseVisualStyleBackColor = True
        '
        'txtFontName
        '
        Me.txtFontName.BackColor = System.Drawing.Color.Navy
        Me.txtFontName.ForeColor = System.Drawing.Color.White
        Me.txtFontName.Location = New System.Drawing.Point(72, 111)
        Me.txtFontName.MaxLength = 3
        Me.txtFontName.Name = "txtFontName"
        Me.txtFontName.Size = New System.Drawing.Size(170, 20)
        Me.txtFontName.TabIndex = 20
        Me.txtFontName.TabStop = False
        Me.objToolTip.SetToolTip(Me.txtFontName, "8 ～ 99")
        '
        'txtFontBold
        '
        Me.txtFontBold.BackColor = System.Drawing.Color.Navy
        Me.txtFontBold.ForeColor = System.Drawing.Color.White
        Me.txtFontBold.Location = New System.Drawing.Point(248, 111)
        Me.txtFontBold.MaxLength = 3
        Me.txtFontBold.Name = "txtFontBold"
        Me.txtFontBold.Size = New System.Drawing.Size(44, 20)
        Me.txtFontBold.TabIndex = 21
        Me.txtFontBold.TabStop = False
        Me.objToolTip.SetToolTip(Me.txtFontBold, "8 ～ 99")
        '
        'txtRowH
        '
        Me.txtRowH.Location = New System.Drawing.Point(198, 69)
        Me.txtRowH.MaxLength = 3
        Me.txtRowH.Name = "txtRowH"
        Me.txtRowH.Size = New System.Drawing.Size(39, 20)
        Me.txtRowH.TabIndex = 14
        Me.txtRowH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.objToolTip.SetToolTip(Me.txtRowH, "2 ～ 99 の範囲")
        '
        'cmdFolderSetting
        '
        Me.cmdFolderSetting.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFolderSetting.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdFolderSetting.Location = New System.Drawing.Point(12, 213)
        Me.cmdFolderSetting.Name = "cmdFolderSetting"
        Me.cmdFolderSetting.Size = New System.Drawing.Size(73, 31)
        Me.cmdFolderSetting.TabIndex = 36
        Me.cmdFolderSetting.TabStop = False
        Me.cmdFolderSetting.Text = "保存先開く"
        Me.objToolTip.SetToolTip(Me.cmdFolderSetting, "「べんりー」の設定情報、保存先フォルダを開く")
        Me.cmdFolderSetting.UseVisualStyleBackColor = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(224, 97)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(205, 23)
        Me.lblMessage.TabIndex = 15
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'objFontDialog
        '
        Me.objFontDialog.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        '
        'cmdFont
        '
        Me.cmdFont.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdFont.Location = New System.Drawing.Point(137, 90)
        Me.cmdFont.Name = "cmdFont"
        Me.cmdFont.Size = New System.Drawing.Size(44, 22)
        Me.cmdFont.TabIndex = 16
        Me.cmdFont.TabStop = False
        Me.cmdFont.Text = "Font"
        Me.cmdFont.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Green
        Me.Label7.Location = New System.Drawing.Point(21, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 12)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "フォント名"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Green
        Me.Label8.Location = New System.Drawing.Point(157, 73)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 12)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "行高さ"
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(296, 246)
        Me.Controls.Add(Me.cmdFolderSetting)
        Me.Controls.Add(Me.txtRowH)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtFontBold)
        Me.Controls.Add(Me.txtFontName)
        Me.Controls.Add(Me.cmdFont)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.txtFontSize)
        Me.Controls.Add(Me.txtColW)
        Me.Controls.Add(Me.txtFooter)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.txtComp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblFileTemplate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdRef)
        Me.Controls.Add(Me.txtFileTemplate)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.Text = "設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents lblFileTemplate As Windows.Forms.Label
    Friend WithEvents cmdOK As Windows.Forms.Button
    Friend WithEvents cmdCancel As Windows.Forms.Button
    Friend WithEvents txtComp As Windows.Forms.TextBox
    Friend WithEvents txtUser As Windows.Forms.TextBox
    Friend WithEvents txtFooter As Windows.Forms.TextBox
    Friend WithEvents txtColW As Windows.Forms.TextBox
    Friend WithEvents txtFontSize As Windows.Forms.TextBox
    Friend WithEvents txtFileTemplate As Windows.Forms.TextBox
    Friend WithEvents cmdRef As Windows.Forms.Button
    Friend WithEvents objToolTip As Windows.Forms.ToolTip
    Friend WithEvents lblMessage As Windows.Forms.Label
    Friend WithEvents objFontDialog As Windows.Forms.FontDialog
    Friend WithEvents cmdFont As Windows.Forms.Button
    Friend WithEvents txtFontName As Windows.Forms.TextBox
    Friend WithEvents txtFontBold As Windows.Forms.TextBox
    Friend WithEvents Label7 As Windows.Forms.Label
    Friend WithEvents txtRowH As Windows.Forms.TextBox
    Friend WithEvents Label8 As Windows.Forms.Label
    Friend WithEvents cmdFolderSetting As Windows.Forms.Button
End Class
