<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class aldafenRibbonBenry
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows フォーム デザイナーのサポートに必要です。
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

    End Sub

    'コンポーネントをクリーンアップする場合、dispose は Component をオーバーライドします。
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
        Me.aldafenAddin = Me.Factory.CreateRibbonTab
        Me.aldafenGrpBenry = Me.Factory.CreateRibbonGroup
        Me.mnuTopBenry = Me.Factory.CreateRibbonMenu
        Me.mnuHeaderChageYMD = Me.Factory.CreateRibbonButton
        Me.mnuHeaderChageYMDAll = Me.Factory.CreateRibbonButton
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.nmuStandard = Me.Factory.CreateRibbonButton
        Me.nmuStandardAll = Me.Factory.CreateRibbonButton
        Me.mnuSetColumn = Me.Factory.CreateRibbonButton
        Me.mnuSetRows = Me.Factory.CreateRibbonButton
        Me.Separator2 = Me.Factory.CreateRibbonSeparator
        Me.mnuSetSheetName = Me.Factory.CreateRibbonButton
        Me.mnuSheetListselect = Me.Factory.CreateRibbonButton
        Me.mnuSheetPrint = Me.Factory.CreateRibbonButton
        Me.mnuSheetNewBk = Me.Factory.CreateRibbonButton
        Me.mnuPutPDF = Me.Factory.CreateRibbonButton
        Me.mnuSheetLast = Me.Factory.CreateRibbonButton
        Me.Separator5 = Me.Factory.CreateRibbonSeparator
        Me.mnuPrintSetting = Me.Factory.CreateRibbonButton
        Me.mnuCopyShapes = Me.Factory.CreateRibbonButton
        Me.mnuLoadSheet = Me.Factory.CreateRibbonButton
        Me.mnuFileList = Me.Factory.CreateRibbonButton
        Me.mnuDeleteErrMark = Me.Factory.CreateRibbonButton
        Me.Separator4 = Me.Factory.CreateRibbonSeparator
        Me.mnuSetting = Me.Factory.CreateRibbonButton
        Me.mnuHelp = Me.Factory.CreateRibbonButton
        Me.cmdHeaderChageYMD = Me.Factory.CreateRibbonButton
        Me.cmdStandard = Me.Factory.CreateRibbonButton
        Me.cmdSetRows = Me.Factory.CreateRibbonButton
        Dim Separator3 As Microsoft.Office.Tools.Ribbon.RibbonSeparator = Me.Factory.CreateRibbonSeparator
        Me.aldafenAddin.SuspendLayout()
        Me.aldafenGrpBenry.SuspendLayout()
        Me.SuspendLayout()
        '
        'Separator3
        '
        Separator3.Name = "Separator3"
        Separator3.Position = Me.Factory.RibbonPosition.BeforeOfficeId("")
        '
        'aldafenAddin
        '
        Me.aldafenAddin.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.aldafenAddin.Groups.Add(Me.aldafenGrpBenry)
        Me.aldafenAddin.Label = "TabAddIns"
        Me.aldafenAddin.Name = "aldafenAddin"
        '
        'aldafenGrpBenry
        '
        Me.aldafenGrpBenry.Items.Add(Me.mnuTopBenry)
        Me.aldafenGrpBenry.Items.Add(Separator3)
        Me.aldafenGrpBenry.Items.Add(Me.cmdHeaderChageYMD)
        Me.aldafenGrpBenry.Items.Add(Me.cmdStandard)
        Me.aldafenGrpBenry.Items.Add(Me.cmdSetRows)
        Me.aldafenGrpBenry.Name = "aldafenGrpBenry"
        '
        'mnuTopBenry
        '
        Me.mnuTopBenry.Items.Add(Me.mnuHeaderChageYMD)
        Me.mnuTopBenry.Items.Add(Me.mnuHeaderChageYMDAll)
        Me.mnuTopBenry.Items.Add(Me.Separator1)
        Me.mnuTopBenry.Items.Add(Me.nmuStandard)
        Me.mnuTopBenry.Items.Add(Me.nmuStandardAll)
        Me.mnuTopBenry.Items.Add(Me.mnuSetColumn)
        Me.mnuTopBenry.Items.Add(Me.mnuSetRows)
        Me.mnuTopBenry.Items.Add(Me.Separator2)
        Me.mnuTopBenry.Items.Add(Me.mnuSetSheetName)
        Me.mnuTopBenry.Items.Add(Me.mnuSheetListselect)
        Me.mnuTopBenry.Items.Add(Me.mnuSheetPrint)
        Me.mnuTopBenry.Items.Add(Me.mnuSheetNewBk)
        Me.mnuTopBenry.Items.Add(Me.mnuPutPDF)
        Me.mnuTopBenry.Items.Add(Me.mnuSheetLast)
        Me.mnuTopBenry.Items.Add(Me.Separator5)
        Me.mnuTopBenry.Items.Add(Me.mnuPrintSetting)
        Me.mnuTopBenry.Items.Add(Me.mnuCopyShapes)
        Me.mnuTopBenry.Items.Add(Me.mnuLoadSheet)
        Me.mnuTopBenry.Items.Add(Me.mnuFileList)
        Me.mnuTopBenry.Items.Add(Me.mnuDeleteErrMark)
        Me.mnuTopBenry.Items.Add(Me.Separator4)
        Me.mnuTopBenry.Items.Add(Me.mnuSetting)
        Me.mnuTopBenry.Items.Add(Me.mnuHelp)
        Me.mnuTopBenry.Label = "べんりー"
        Me.mnuTopBenry.Name = "mnuTopBenry"
        Me.mnuTopBenry.ShowImage = True
        '
        'mnuHeaderChageYMD
        '
        Me.mnuHeaderChageYMD.Image = My.Resources.Resources.ACCICONS_5
        Me.mnuHeaderChageYMD.Label = "変更日の変更"
        Me.mnuHeaderChageYMD.Name = "mnuHeaderChageYMD"
        Me.mnuHeaderChageYMD.ShowImage = True
        '
        'mnuHeaderChageYMDAll
        '
        Me.mnuHeaderChageYMDAll.Image = My.Resources.Resources.ACCICONS_6
        Me.mnuHeaderChageYMDAll.Label = "全ての変更日の変更"
        Me.mnuHeaderChageYMDAll.Name = "mnuHeaderChageYMDAll"
        Me.mnuHeaderChageYMDAll.ShowImage = True
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'nmuStandard
        '
        Me.nmuStandard.Image = My.Resources.Resources.ACCICONS_5
        Me.nmuStandard.Label = "標準設定"
        Me.nmuStandard.Name = "nmuStandard"
        Me.nmuStandard.ShowImage = True
        '
        'nmuStandardAll
        '
        Me.nmuStandardAll.Image = My.Resources.Resources.ACCICONS_6
        Me.nmuStandardAll.Label = "全てに標準設定"
        Me.nmuStandardAll.Name = "nmuStandardAll"
        Me.nmuStandardAll.ShowImage = True
        '
        'mnuSetColumn
        '
        Me.mnuSetColumn.Label = "列幅"
        Me.mnuSetColumn.Name = "mnuSetColumn"
        Me.mnuSetColumn.ShowImage = True
        '
        'mnuSetRows
        '
        Me.mnuSetRows.Label = "行高さ(行毎の余白)"
        Me.mnuSetRows.Name = "mnuSetRows"
        Me.mnuSetRows.ShowImage = True
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        '
        'mnuSetSheetName
        '
        Me.mnuSetSheetName.Label = "シート名(セルにセット)"
        Me.mnuSetSheetName.Name = "mnuSetSheetName"
        Me.mnuSetSheetName.ShowImage = True
        '
        'mnuSheetListselect
        '
        Me.mnuSheetListselect.Image = My.Resources.Resources.EXCEL_7
        Me.mnuSheetListselect.Label = "シート一覧/選択"
        Me.mnuSheetListselect.Name = "mnuSheetListselect"
        Me.mnuSheetListselect.ShowImage = True
        '
        'mnuSheetPrint
        '
        Me.mnuSheetPrint.Image = My.Resources.Resources.DDORes_53
        Me.mnuSheetPrint.Label = "シート選択.印刷"
        Me.mnuSheetPrint.Name = "mnuSheetPrint"
        Me.mnuSheetPrint.ShowImage = True
        '
        'mnuSheetNewBk
        '
        Me.mnuSheetNewBk.Image = My.Resources.Resources.excelcnv_5
        Me.mnuSheetNewBk.Label = "シートを別ブックに"
        Me.mnuSheetNewBk.Name = "mnuSheetNewBk"
        Me.mnuSheetNewBk.ShowImage = True
        '
        'mnuPutPDF
        '
        Me.mnuPutPDF.Image = My.Resources.Resources.AcroRd32_1
        Me.mnuPutPDF.Label = "シートのPDF出力"
        Me.mnuPutPDF.Name = "mnuPutPDF"
        Me.mnuPutPDF.ShowImage = True
        '
        'mnuSheetLast
        '
        Me.mnuSheetLast.Image = My.Resources.Resources.EXCEL_0
        Me.mnuSheetLast.Label = "最後のシートを表示"
        Me.mnuSheetLast.Name = "mnuSheetLast"
        Me.mnuSheetLast.ShowImage = True
        '
        'Separator5
        '
        Me.Separator5.Name = "Separator5"
        '
        'mnuPrintSetting
        '
        Me.mnuPrintSetting.Image = My.Resources.Resources.DDORes_531
        Me.mnuPrintSetting.Label = "文字/余白/印刷設定"
        Me.mnuPrintSetting.Name = "mnuPrintSetting"
        Me.mnuPrintSetting.ShowImage = True
        '
        'mnuCopyShapes
        '
        Me.mnuCopyShapes.Image = My.Resources.Resources.iexplore_13
        Me.mnuCopyShapes.Label = "図形の貼り付け"
        Me.mnuCopyShapes.Name = "mnuCopyShapes"
        Me.mnuCopyShapes.ShowImage = True
        '
        'mnuLoadSheet
        '
        Me.mnuLoadSheet.Image = My.Resources.Resources.EXCEL_71
        Me.mnuLoadSheet.Label = "書式読み込み"
        Me.mnuLoadSheet.Name = "mnuLoadSheet"
        Me.mnuLoadSheet.ShowImage = True
        '
        'mnuFileList
        '
        Me.mnuFileList.Image = My.Resources.Resources.wmploc_154
        Me.mnuFileList.Label = "ファイルリスト作成"
        Me.mnuFileList.Name = "mnuFileList"
        Me.mnuFileList.ShowImage = True
        '
        'mnuDeleteErrMark
        '
        Me.mnuDeleteErrMark.Label = "エラーマークの削除(無効)"
        Me.mnuDeleteErrMark.Name = "mnuDeleteErrMark"
        Me.mnuDeleteErrMark.ShowImage = True
        '
        'Separator4
        '
        Me.Separator4.Name = "Separator4"
        '
        'mnuSetting
        '
        Me.mnuSetting.Image = My.Resources.Resources.accessibilitycpl_10
        Me.mnuSetting.Label = "設定(ユーザー名,フッター)"
        Me.mnuSetting.Name = "mnuSetting"
        Me.mnuSetting.ShowImage = True
        '
        'mnuHelp
        '
        Me.mnuHelp.Label = "ヘルプ(インターネット接続)"
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.ShowImage = True
        '
        'cmdHeaderChageYMD
        '
        Me.cmdHeaderChageYMD.Label = "変更日の設定"
        Me.cmdHeaderChageYMD.Name = "cmdHeaderChageYMD"
        '
        'cmdStandard
        '
        Me.cmdStandard.Label = "標準設定"
        Me.cmdStandard.Name = "cmdStandard"
        '
        'cmdSetRows
        '
        Me.cmdSetRows.Label = "行高さ"
        Me.cmdSetRows.Name = "cmdSetRows"
        '
        'aldafenRibbonBenry
        '
        Me.Name = "aldafenRibbonBenry"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.aldafenAddin)
        Me.aldafenAddin.ResumeLayout(False)
        Me.aldafenAddin.PerformLayout()
        Me.aldafenGrpBenry.ResumeLayout(False)
        Me.aldafenGrpBenry.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents aldafenAddin As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents aldafenGrpBenry As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents mnuTopBenry As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents mnuHeaderChageYMD As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuHeaderChageYMDAll As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents nmuStandard As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents nmuStandardAll As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuSetColumn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuSetRows As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator2 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents mnuSetting As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cmdStandard As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cmdHeaderChageYMD As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cmdSetRows As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuSetSheetName As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator4 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents mnuSheetListselect As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuSheetLast As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuSheetPrint As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator5 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents mnuPrintSetting As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuPutPDF As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuDeleteErrMark As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuLoadSheet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuSheetNewBk As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuHelp As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuCopyShapes As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuFileList As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class

Partial Class ThisRibbonCollection

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property aldafenRibbonBenry() As solriZo.aldafenRibbonBenry
        Get
            Return Me.GetRibbon(Of solriZo.aldafenRibbonBenry)()
        End Get
    End Property
End Class
