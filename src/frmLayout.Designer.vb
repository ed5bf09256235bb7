<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLayout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLayout))
        Me.picPrint = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.txtTop = New System.Windows.Forms.TextBox()
        Me.txtFooter = New System.Windows.Forms.TextBox()
        Me.txtUnder = New System.Windows.Forms.TextBox()
        Me.txtRight = New System.Windows.Forms.TextBox()
        Me.txtLeft = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkPaperA4 = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdMarginCurr = New System.Windows.Forms.Button()
        Me.cmdPageCurr = New System.Windows.Forms.Button()
        Me.cmdMarginAll = New System.Windows.Forms.Button()
        Me.cmdPageAll = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.objStatus = New System.Windows.Forms.StatusStrip()
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.lbLow = New System.Windows.Forms.Label()
        Me.cmdSaveString = New System.Windows.Forms.Button()
        Me.cmdSetStringCurr = New System.Windows.Forms.Button()
        Me.cmbLowC = New System.Windows.Forms.ComboBox()
        Me.lblLowC = New System.Windows.Forms.Label()
        Me.cmbTopC = New System.Windows.Forms.ComboBox()
        Me.lblTopC = New System.Windows.Forms.Label()
        Me.cmbPageFormat = New System.Windows.Forms.ComboBox()
        Me.cmbLowR = New System.Windows.Forms.ComboBox()
        Me.cmbLowL = New System.Windows.Forms.ComboBox()
        Me.cmbTopR = New System.Windows.Forms.ComboBox()
        Me.cmbTopL = New System.Windows.Forms.ComboBox()
        Me.lblLowR = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblLowL = New System.Windows.Forms.Label()
        Me.lblTopR = New System.Windows.Forms.Label()
        Me.lblTopL = New System.Windows.Forms.Label()
        Me.objPicLine = New System.Windows.Forms.PictureBox()
        Me.cmdSetStringAll = New System.Windows.Forms.Button()
        Me.txtFileLogo = New System.Windows.Forms.TextBox()
        Me.lblFileTemplate = New System.Windows.Forms.Label()
        Me.panHis = New System.Windows.Forms.Panel()
        Me.cmdHisDeleteAll = New System.Windows.Forms.Button()
        Me.cmdHisDeleteOne = New System.Windows.Forms.Button()
        Me.cmdHisSet = New System.Windows.Forms.Button()
        Me.lstHis = New System.Windows.Forms.ListBox()
        Me.cmdHisClose = New System.Windows.Forms.Button()
        Me.cmdHisOpen = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbLogoPar = New System.Windows.Forms.ComboBox()
        CType(Me.picPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.objStatus.SuspendLayout()
        CType(Me.objPicLine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panHis.SuspendLayout()
        Me.SuspendLayout()
        '
        'picPrint
        '
        Me.picPrint.BackColor = System.Drawing.Color.White
        Me.picPrint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPrint.Location = New System.Drawing.Point(25, 22)
        Me.picPrint.Name = "picPrint"
        Me.picPrint.Size = New System.Drawing.Size(276, 176)
        Me.picPrint.TabIndex = 0
        Me.picPrint.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(12, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 5)
        Me.Label1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(12, 182)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(300, 5)
        Me.Label2.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(300, 5)
        Me.Label3.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(12, 167)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(300, 5)
        Me.Label4.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(44, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(5, 201)
        Me.Label5.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(276, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(5, 201)
        Me.Label6.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(318, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "ヘッダ位置"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(318, 182)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "フッタ位置"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(318, 44)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "上余白"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(318, 159)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(46, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "下余白"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(256, 216)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "右余白"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(22, 216)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "左余白"
        '
        'txtHeader
        '
        Me.txtHeader.Location = New System.Drawing.Point(380, 19)
        Me.txtHeader.MaxLength = 4
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.Size = New System.Drawing.Size(34, 20)
        Me.txtHeader.TabIndex = 13
        '
        'txtTop
        '
        Me.txtTop.Location = New System.Drawing.Point(380, 41)
        Me.txtTop.MaxLength = 4
        Me.txtTop.Name = "txtTop"
        Me.txtTop.Size = New System.Drawing.Size(34, 20)
        Me.txtTop.TabIndex = 14
        '
        'txtFooter
        '
        Me.txtFooter.Location = New System.Drawing.Point(378, 178)
        Me.txtFooter.MaxLength = 4
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.Size = New System.Drawing.Size(34, 20)
        Me.txtFooter.TabIndex = 16
        '
        'txtUnder
        '
        Me.txtUnder.Location = New System.Drawing.Point(378, 156)
        Me.txtUnder.MaxLength = 4
        Me.txtUnder.Name = "txtUnder"
        Me.txtUnder.Size = New System.Drawing.Size(34, 20)
        Me.txtUnder.TabIndex = 15
        '
        'txtRight
        '
        Me.txtRight.Location = New System.Drawing.Point(304, 213)
        Me.txtRight.MaxLength = 4
        Me.txtRight.Name = "txtRight"
        Me.txtRight.Size = New System.Drawing.Size(34, 20)
        Me.txtRight.TabIndex = 17
        '
        'txtLeft
        '
        Me.txtLeft.Location = New System.Drawing.Point(68, 213)
        Me.txtLeft.MaxLength = 4
        Me.txtLeft.Name = "txtLeft"
        Me.txtLeft.Size = New System.Drawing.Size(34, 20)
        Me.txtLeft.TabIndex = 18
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(22, 245)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(64, 13)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "用紙サイズ"
        '
        'chkPaperA4
        '
        Me.chkPaperA4.AutoSize = True
        Me.chkPaperA4.Location = New System.Drawing.Point(92, 244)
        Me.chkPaperA4.Name = "chkPaperA4"
        Me.chkPaperA4.Size = New System.Drawing.Size(137, 17)
        Me.chkPaperA4.TabIndex = 20
        Me.chkPaperA4.TabStop = False
        Me.chkPaperA4.Text = "用紙サイズ A4 にする"
        Me.chkPaperA4.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(22, 281)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(144, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "余白設定                  ⇒"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(22, 313)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(142, 13)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "1ページ・横設定         ⇒"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Silver
        Me.cmdClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(609, 307)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(71, 31)
        Me.cmdClose.TabIndex = 23
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdMarginCurr
        '
        Me.cmdMarginCurr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMarginCurr.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdMarginCurr.Location = New System.Drawing.Point(172, 273)
        Me.cmdMarginCurr.Name = "cmdMarginCurr"
        Me.cmdMarginCurr.Size = New System.Drawing.Size(79, 31)
        Me.cmdMarginCurr.TabIndex = 24
        Me.cmdMarginCurr.TabStop = False
        Me.cmdMarginCurr.Text = "今のシート"
        Me.cmdMarginCurr.UseVisualStyleBackColor = False
        '
        'cmdPageCurr
        '
        Me.cmdPageCurr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPageCurr.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPageCurr.Location = New System.Drawing.Point(172, 306)
        Me.cmdPageCurr.Name = "cmdPageCurr"
        Me.cmdPageCurr.Size = New System.Drawing.Size(79, 31)
        Me.cmdPageCurr.TabIndex = 25
        Me.cmdPageCurr.TabStop = False
        Me.cmdPageCurr.Text = "今のシート"
        Me.cmdPageCurr.UseVisualStyleBackColor = False
        '
        'cmdMarginAll
        '
        Me.cmdMarginAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMarginAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdMarginAll.Location = New System.Drawing.Point(251, 273)
        Me.cmdMarginAll.Name = "cmdMarginAll"
        Me.cmdMarginAll.Size = New System.Drawing.Size(79, 31)
        Me.cmdMarginAll.TabIndex = 26
        Me.cmdMarginAll.TabStop = False
        Me.cmdMarginAll.Text = "全てのシート"
        Me.cmdMarginAll.UseVisualStyleBackColor = False
        '
        'cmdPageAll
        '
        Me.cmdPageAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPageAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPageAll.Location = New System.Drawing.Point(251, 305)
        Me.cmdPageAll.Name = "cmdPageAll"
        Me.cmdPageAll.Size = New System.Drawing.Size(79, 31)
        Me.cmdPageAll.TabIndex = 27
        Me.cmdPageAll.TabStop = False
        Me.cmdPageAll.Text = "全てのシート"
        Me.cmdPageAll.UseVisualStyleBackColor = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(55, 90)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(205, 23)
        Me.lblMessage.TabIndex = 28
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'objStatus
        '
        Me.objStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar, Me.lblMessageStatus})
        Me.objStatus.Location = New System.Drawing.Point(0, 610)
        Me.objStatus.Name = "objStatus"
        Me.objStatus.Size = New System.Drawing.Size(691, 22)
        Me.objStatus.TabIndex = 29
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
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(364, 206)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(50, 35)
        Me.cmdSave.TabIndex = 30
        Me.cmdSave.TabStop = False
        Me.cmdSave.Text = "余白" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "保存"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'lblTop
        '
        Me.lblTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTop.ForeColor = System.Drawing.Color.Black
        Me.lblTop.Location = New System.Drawing.Point(441, 9)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(18, 74)
        Me.lblTop.TabIndex = 96
        Me.lblTop.Text = "ヘッダ|"
        Me.lblTop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbLow
        '
        Me.lbLow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbLow.ForeColor = System.Drawing.Color.Black
        Me.lbLow.Location = New System.Drawing.Point(441, 94)
        Me.lbLow.Name = "lbLow"
        Me.lbLow.Size = New System.Drawing.Size(18, 74)
        Me.lbLow.TabIndex = 95
        Me.lbLow.Text = "フッタ|"
        Me.lbLow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSaveString
        '
        Me.cmdSaveString.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdSaveString.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSaveString.Location = New System.Drawing.Point(631, 173)
        Me.cmdSaveString.Name = "cmdSaveString"
        Me.cmdSaveString.Size = New System.Drawing.Size(50, 37)
        Me.cmdSaveString.TabIndex = 94
        Me.cmdSaveString.TabStop = False
        Me.cmdSaveString.Text = "文字" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "保存"
        Me.cmdSaveString.UseVisualStyleBackColor = False
        '
        'cmdSetStringCurr
        '
        Me.cmdSetStringCurr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetStringCurr.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSetStringCurr.Location = New System.Drawing.Point(449, 273)
        Me.cmdSetStringCurr.Name = "cmdSetStringCurr"
        Me.cmdSetStringCurr.Size = New System.Drawing.Size(79, 31)
        Me.cmdSetStringCurr.TabIndex = 93
        Me.cmdSetStringCurr.TabStop = False
        Me.cmdSetStringCurr.Text = "今のシート"
        Me.cmdSetStringCurr.UseVisualStyleBackColor = False
        '
        'cmbLowC
        '
        Me.cmbLowC.FormattingEnabled = True
        Me.cmbLowC.Location = New System.Drawing.Point(520, 121)
        Me.cmbLowC.Name = "cmbLowC"
        Me.cmbLowC.Size = New System.Drawing.Size(160, 21)
        Me.cmbLowC.TabIndex = 92
        Me.cmbLowC.TabStop = False
        '
        'lblLowC
        '
        Me.lblLowC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLowC.ForeColor = System.Drawing.Color.Black
        Me.lblLowC.Location = New System.Drawing.Point(464, 121)
        Me.lblLowC.Name = "lblLowC"
        Me.lblLowC.Size = New System.Drawing.Size(55, 21)
        Me.lblLowC.TabIndex = 91
        Me.lblLowC.Text = "中央"
        Me.lblLowC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbTopC
        '
        Me.cmbTopC.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTopC.FormattingEnabled = True
        Me.cmbTopC.Location = New System.Drawing.Point(520, 36)
        Me.cmbTopC.Name = "cmbTopC"
        Me.cmbTopC.Size = New System.Drawing.Size(160, 21)
        Me.cmbTopC.TabIndex = 90
        Me.cmbTopC.TabStop = False
        '
        'lblTopC
        '
        Me.lblTopC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTopC.ForeColor = System.Drawing.Color.Black
        Me.lblTopC.Location = New System.Drawing.Point(464, 36)
        Me.lblTopC.Name = "lblTopC"
        Me.lblTopC.Size = New System.Drawing.Size(54, 21)
        Me.lblTopC.TabIndex = 89
        Me.lblTopC.Text = "中央"
        Me.lblTopC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbPageFormat
        '
        Me.cmbPageFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPageFormat.FormattingEnabled = True
        Me.cmbPageFormat.Location = New System.Drawing.Point(545, 174)
        Me.cmbPageFormat.Name = "cmbPageFormat"
        Me.cmbPageFormat.Size = New System.Drawing.Size(82, 21)
        Me.cmbPageFormat.TabIndex = 87
        Me.cmbPageFormat.TabStop = False
        '
        'cmbLowR
        '
        Me.cmbLowR.FormattingEnabled = True
        Me.cmbLowR.Location = New System.Drawing.Point(520, 148)
        Me.cmbLowR.Name = "cmbLowR"
        Me.cmbLowR.Size = New System.Drawing.Size(160, 21)
        Me.cmbLowR.TabIndex = 86
        Me.cmbLowR.TabStop = False
        '
        'cmbLowL
        '
        Me.cmbLowL.FormattingEnabled = True
        Me.cmbLowL.Location = New System.Drawing.Point(520, 94)
        Me.cmbLowL.Name = "cmbLowL"
        Me.cmbLowL.Size = New System.Drawing.Size(160, 21)
        Me.cmbLowL.TabIndex = 85
        Me.cmbLowL.TabStop = False
        '
        'cmbTopR
        '
        Me.cmbTopR.FormattingEnabled = True
        Me.cmbTopR.Location = New System.Drawing.Point(520, 63)
        Me.cmbTopR.Name = "cmbTopR"
        Me.cmbTopR.Size = New System.Drawing.Size(160, 21)
        Me.cmbTopR.TabIndex = 84
        Me.cmbTopR.TabStop = False
        '
        'cmbTopL
        '
        Me.cmbTopL.FormattingEnabled = True
        Me.cmbTopL.Location = New System.Drawing.Point(520, 9)
        Me.cmbTopL.Name = "cmbTopL"
        Me.cmbTopL.Size = New System.Drawing.Size(160, 21)
        Me.cmbTopL.TabIndex = 83
        Me.cmbTopL.TabStop = False
        '
        'lblLowR
        '
        Me.lblLowR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLowR.ForeColor = System.Drawing.Color.Black
        Me.lblLowR.Location = New System.Drawing.Point(464, 147)
        Me.lblLowR.Name = "lblLowR"
        Me.lblLowR.Size = New System.Drawing.Size(55, 21)
        Me.lblLowR.TabIndex = 82
        Me.lblLowR.Text = "右"
        Me.lblLowR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(446, 176)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(93, 18)
        Me.Label17.TabIndex = 81
        Me.Label17.Text = "ページ番号書式"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLowL
        '
        Me.lblLowL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLowL.ForeColor = System.Drawing.Color.Black
        Me.lblLowL.Location = New System.Drawing.Point(464, 94)
        Me.lblLowL.Name = "lblLowL"
        Me.lblLowL.Size = New System.Drawing.Size(55, 21)
        Me.lblLowL.TabIndex = 80
        Me.lblLowL.Text = "左"
        Me.lblLowL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTopR
        '
        Me.lblTopR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTopR.ForeColor = System.Drawing.Color.Black
        Me.lblTopR.Location = New System.Drawing.Point(464, 63)
        Me.lblTopR.Name = "lblTopR"
        Me.lblTopR.Size = New System.Drawing.Size(55, 21)
        Me.lblTopR.TabIndex = 79
        Me.lblTopR.Text = "右"
        Me.lblTopR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTopL
        '
        Me.lblTopL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTopL.ForeColor = System.Drawing.Color.Black
        Me.lblTopL.Location = New System.Drawing.Point(464, 9)
        Me.lblTopL.Name = "lblTopL"
        Me.lblTopL.Size = New System.Drawing.Size(54, 21)
        Me.lblTopL.TabIndex = 78
        Me.lblTopL.Text = "左"
        Me.lblTopL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'objPicLine
        '
        Me.objPicLine.BackColor = System.Drawing.Color.Silver
        Me.objPicLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.objPicLine.Location = New System.Drawing.Point(427, 9)
        Me.objPicLine.Name = "objPicLine"
        Me.objPicLine.Size = New System.Drawing.Size(5, 324)
        Me.objPicLine.TabIndex = 77
        Me.objPicLine.TabStop = False
        '
        'cmdSetStringAll
        '
        Me.cmdSetStringAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetStringAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdSetStringAll.Location = New System.Drawing.Point(534, 273)
        Me.cmdSetStringAll.Name = "cmdSetStringAll"
        Me.cmdSetStringAll.Size = New System.Drawing.Size(79, 31)
        Me.cmdSetStringAll.TabIndex = 97
        Me.cmdSetStringAll.TabStop = False
        Me.cmdSetStringAll.Text = "全てのシート"
        Me.cmdSetStringAll.UseVisualStyleBackColor = False
        '
        'txtFileLogo
        '
        Me.txtFileLogo.BackColor = System.Drawing.Color.Navy
        Me.txtFileLogo.ForeColor = System.Drawing.Color.White
        Me.txtFileLogo.Location = New System.Drawing.Point(449, 217)
        Me.txtFileLogo.Multiline = True
        Me.txtFileLogo.Name = "txtFileLogo"
        Me.txtFileLogo.ReadOnly = True
        Me.txtFileLogo.Size = New System.Drawing.Size(230, 54)
        Me.txtFileLogo.TabIndex = 99
        Me.txtFileLogo.TabStop = False
        '
        'lblFileTemplate
        '
        Me.lblFileTemplate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFileTemplate.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileTemplate.Location = New System.Drawing.Point(439, 199)
        Me.lblFileTemplate.Name = "lblFileTemplate"
        Me.lblFileTemplate.Size = New System.Drawing.Size(134, 18)
        Me.lblFileTemplate.TabIndex = 98
        Me.lblFileTemplate.Text = "会社ロゴファイル(全共通)"
        Me.lblFileTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panHis
        '
        Me.panHis.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.panHis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panHis.Controls.Add(Me.cmdHisDeleteAll)
        Me.panHis.Controls.Add(Me.cmdHisDeleteOne)
        Me.panHis.Controls.Add(Me.cmdHisSet)
        Me.panHis.Controls.Add(Me.lstHis)
        Me.panHis.Controls.Add(Me.cmdHisClose)
        Me.panHis.Location = New System.Drawing.Point(92, 356)
        Me.panHis.Name = "panHis"
        Me.panHis.Size = New System.Drawing.Size(399, 230)
        Me.panHis.TabIndex = 100
        Me.panHis.Visible = False
        '
        'cmdHisDeleteAll
        '
        Me.cmdHisDeleteAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHisDeleteAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdHisDeleteAll.Location = New System.Drawing.Point(323, 81)
        Me.cmdHisDeleteAll.Name = "cmdHisDeleteAll"
        Me.cmdHisDeleteAll.Size = New System.Drawing.Size(71, 31)
        Me.cmdHisDeleteAll.TabIndex = 104
        Me.cmdHisDeleteAll.TabStop = False
        Me.cmdHisDeleteAll.Text = "全削除"
        Me.cmdHisDeleteAll.UseVisualStyleBackColor = False
        '
        'cmdHisDeleteOne
        '
        Me.cmdHisDeleteOne.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHisDeleteOne.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdHisDeleteOne.Location = New System.Drawing.Point(323, 44)
        Me.cmdHisDeleteOne.Name = "cmdHisDeleteOne"
        Me.cmdHisDeleteOne.Size = New System.Drawing.Size(71, 31)
        Me.cmdHisDeleteOne.TabIndex = 103
        Me.cmdHisDeleteOne.TabStop = False
        Me.cmdHisDeleteOne.Text = "選択削除"
        Me.cmdHisDeleteOne.UseVisualStyleBackColor = False
        '
        'cmdHisSet
        '
        Me.cmdHisSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHisSet.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdHisSet.Location = New System.Drawing.Point(323, 7)
        Me.cmdHisSet.Name = "cmdHisSet"
        Me.cmdHisSet.Size = New System.Drawing.Size(71, 31)
        Me.cmdHisSet.TabIndex = 102
        Me.cmdHisSet.TabStop = False
        Me.cmdHisSet.Text = "セット"
        Me.cmdHisSet.UseVisualStyleBackColor = False
        '
        'lstHis
        '
        Me.lstHis.FormattingEnabled = True
        Me.lstHis.Location = New System.Drawing.Point(9, 7)
        Me.lstHis.Name = "lstHis"
        Me.lstHis.Size = New System.Drawing.Size(313, 212)
        Me.lstHis.TabIndex = 101
        '
        'cmdHisClose
        '
        Me.cmdHisClose.BackColor = System.Drawing.Color.Silver
        Me.cmdHisClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdHisClose.Location = New System.Drawing.Point(323, 189)
        Me.cmdHisClose.Name = "cmdHisClose"
        Me.cmdHisClose.Size = New System.Drawing.Size(71, 31)
        Me.cmdHisClose.TabIndex = 101
        Me.cmdHisClose.TabStop = False
        Me.cmdHisClose.Text = "閉じる"
        Me.cmdHisClose.UseVisualStyleBackColor = False
        '
        'cmdHisOpen
        '
        Me.cmdHisOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHisOpen.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdHisOpen.Location = New System.Drawing.Point(449, 305)
        Me.cmdHisOpen.Name = "cmdHisOpen"
        Me.cmdHisOpen.Size = New System.Drawing.Size(79, 31)
        Me.cmdHisOpen.TabIndex = 101
        Me.cmdHisOpen.TabStop = False
        Me.cmdHisOpen.Text = "履歴参照"
        Me.cmdHisOpen.UseVisualStyleBackColor = False
        '
        'cmbLogoPar
        '
        Me.cmbLogoPar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLogoPar.FormattingEnabled = True
        Me.cmbLogoPar.Location = New System.Drawing.Point(577, 198)
        Me.cmbLogoPar.Name = "cmbLogoPar"
        Me.cmbLogoPar.Size = New System.Drawing.Size(50, 21)
        Me.cmbLogoPar.TabIndex = 102
        Me.cmbLogoPar.TabStop = False
        Me.objToolTip.SetToolTip(Me.cmbLogoPar, "ロゴの固定縮尺")
        '
        'frmLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(691, 632)
        Me.Controls.Add(Me.cmbLogoPar)
        Me.Controls.Add(Me.cmdHisOpen)
        Me.Controls.Add(Me.panHis)
        Me.Controls.Add(Me.txtFileLogo)
        Me.Controls.Add(Me.lblFileTemplate)
        Me.Controls.Add(Me.cmdSetStringAll)
        Me.Controls.Add(Me.lblTop)
        Me.Controls.Add(Me.lbLow)
        Me.Controls.Add(Me.cmdSaveString)
        Me.Controls.Add(Me.cmdSetStringCurr)
        Me.Controls.Add(Me.cmbLowC)
        Me.Controls.Add(Me.lblLowC)
        Me.Controls.Add(Me.cmbTopC)
        Me.Controls.Add(Me.lblTopC)
        Me.Controls.Add(Me.cmbPageFormat)
        Me.Controls.Add(Me.cmbLowR)
        Me.Controls.Add(Me.cmbLowL)
        Me.Controls.Add(Me.cmbTopR)
        Me.Controls.Add(Me.cmbTopL)
        Me.Controls.Add(Me.lblLowR)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.lblLowL)
        Me.Controls.Add(Me.lblTopR)
        Me.Controls.Add(Me.lblTopL)
        Me.Controls.Add(Me.objPicLine)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.objStatus)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.cmdPageAll)
        Me.Controls.Add(Me.cmdMarginAll)
        Me.Controls.Add(Me.cmdPageCurr)
        Me.Controls.Add(Me.cmdMarginCurr)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.chkPaperA4)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtLeft)
        Me.Controls.Add(Me.txtRight)
        Me.Controls.Add(Me.txtFooter)
        Me.Controls.Add(Me.txtUnder)
        Me.Controls.Add(Me.txtTop)
        Me.Controls.Add(Me.txtHeader)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picPrint)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLayout"
        Me.Text = "文字/余白/印刷設定"
        CType(Me.picPrint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.objStatus.ResumeLayout(False)
        Me.objStatus.PerformLayout()
        CType(Me.objPicLine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panHis.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picPrint As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtHeader As System.Windows.Forms.TextBox
    Friend WithEvents txtTop As System.Windows.Forms.TextBox
    Friend WithEvents txtFooter As System.Windows.Forms.TextBox
    Friend WithEvents txtUnder As System.Windows.Forms.TextBox
    Friend WithEvents txtRight As System.Windows.Forms.TextBox
    Friend WithEvents txtLeft As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkPaperA4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdMarginCurr As System.Windows.Forms.Button
    Friend WithEvents cmdPageCurr As System.Windows.Forms.Button
    Friend WithEvents cmdMarginAll As System.Windows.Forms.Button
    Friend WithEvents cmdPageAll As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents objStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents lblMessageStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents lbLow As System.Windows.Forms.Label
    Friend WithEvents cmdSaveString As System.Windows.Forms.Button
    Friend WithEvents cmdSetStringCurr As System.Windows.Forms.Button
    Friend WithEvents cmbLowC As System.Windows.Forms.ComboBox
    Friend WithEvents lblLowC As System.Windows.Forms.Label
    Friend WithEvents cmbTopC As System.Windows.Forms.ComboBox
    Friend WithEvents lblTopC As System.Windows.Forms.Label
    Friend WithEvents cmbPageFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cmbLowR As System.Windows.Forms.ComboBox
    Friend WithEvents cmbLowL As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTopR As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTopL As System.Windows.Forms.ComboBox
    Friend WithEvents lblLowR As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblLowL As System.Windows.Forms.Label
    Friend WithEvents lblTopR As System.Windows.Forms.Label
    Friend WithEvents lblTopL As System.Windows.Forms.Label
    Friend WithEvents objPicLine As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSetStringAll As System.Windows.Forms.Button
    Friend WithEvents txtFileLogo As System.Windows.Forms.TextBox
    Friend WithEvents lblFileTemplate As System.Windows.Forms.Label
    Friend WithEvents objProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents panHis As System.Windows.Forms.Panel
    Friend WithEvents cmdHisClose As System.Windows.Forms.Button
    Friend WithEvents lstHis As System.Windows.Forms.ListBox
    Friend WithEvents cmdHisSet As System.Windows.Forms.Button
    Friend WithEvents cmdHisDeleteAll As System.Windows.Forms.Button
    Friend WithEvents cmdHisDeleteOne As System.Windows.Forms.Button
    Friend WithEvents cmdHisOpen As System.Windows.Forms.Button
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cmbLogoPar As System.Windows.Forms.ComboBox
End Class
