Imports System.Reflection
Imports Excel = Microsoft.Office.Interop.Excel
Imports solriZo.basBenry

''' <summary>
''' The dialogs, opened from the ribbon that ThisAddIn creates and worked through their own
''' controls: J2 設定, J10 シート一覧/選択, J11 シート選択.印刷, J15 文字/余白/印刷設定.
''' </summary>
Public Class DialogTests
    Inherits AddInTest

    ''' <summary>
    ''' Excel's header/footer font code (font name, then style) that the layout dialog writes before
    ''' each text; the expected header strings below are this prefix plus a text or field code, such
    ''' as FONT &amp; "&amp;P" for the page number, while an empty part stays "" and the picture
    ''' code "&amp;G" gets no prefix.
    ''' </summary>
    Private Const FONT As String = "&""ＭＳ Ｐゴシック,標準"""
    ''' <summary>
    ''' The text the layout combos show for an empty header or footer part; Shown and the history
    ''' lines carry it wherever no field is chosen.
    ''' </summary>
    Private Const NON As String = pMSG_NON
    ''' <summary>
    ''' Set by Start, or by LoadAddIn directly where settings must be saved first; every dialog is
    ''' opened by clicking one of its menu items.
    ''' </summary>
    Private mRibbon As aldafenRibbonBenry

    ''' <summary>
    ''' Saves company, user and left-footer text before the add-in loads, so the settings dialog
    ''' starts from known values. It then loads the add-in over a book whose sheets are Sheet1,
    ''' Sheet2 and Sheet3, in that order, with "x" in Sheet1!A1.
    ''' </summary>
    Private Sub Start()
        SaveSettings("Galratec", "山田", "sig")
        mRibbon = LoadAddIn(MakeBook("book.xlsx", {"Sheet1", "A1=x"}, {"Sheet2"}, {"Sheet3"}))
    End Sub

    Private Function Sheet(ByVal strName As String) As Excel.Worksheet
        Return App.ActiveWorkbook.Sheets(strName)
    End Function

    ''' <summary>
    ''' Reads a saved settings file from the settings folder as Shift-JIS lines, the encoding needed
    ''' to compare the Japanese values; Has.Member then matches a whole "KEY:value" line.
    ''' </summary>
    Private Shared Function Setting(ByVal strFile As String) As String()
        Return File.ReadAllLines(Path.Combine(SettingsFolder, strFile), System.Text.Encoding.GetEncoding("Shift-JIS"))
    End Function

    ''' <summary>
    ''' Copies the test's logo.png into the home folder under the given name, overwriting any
    ''' earlier copy, so "logo.jpg" holds PNG bytes; the logo drop shows that the layout dialog
    ''' accepts or refuses such a file by its extension alone.
    ''' </summary>
    Private Shared Function Logo(ByVal strName As String) As String
        Dim strFile As String = Path.Combine(TestEnvironment.Home, strName)
        File.Copy(Path.Combine(TestContext.CurrentContext.TestDirectory, "logo.png"), strFile, True)
        Return strFile
    End Function

    ''' <summary>Raises a control's protected On&lt;event&gt; as Windows does (double-click, drop).</summary>
    Private Shared Sub Raise(ByVal ctl As Control, ByVal strEvent As String, ByVal e As EventArgs)
        ' Finds the protected handler On<event> by its name and by the argument's type, then
        ' invokes it on the control, which raises the event to the form's handlers without a real
        ' mouse or drag. So e must have the type that handler takes: EventArgs.Empty for
        ' DoubleClick and Click, a DragEventArgs for DragEnter and DragDrop.
        ctl.GetType().GetMethod("On" & strEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(ctl, {e})
    End Sub

    Private Shared Sub Drop(ByVal ctl As Control, ByVal ParamArray paths As String())
        ' Builds a FileDrop with the given paths, with Copy allowed and chosen, and raises only
        ' DragDrop, skipping DragEnter. What gets checked is how the drop handler itself treats a
        ' folder, several files or a wrong extension.
        Raise(ctl, "DragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>Drags plain text over the control; returns the effect its DragEnter allows.</summary>
    Private Shared Function DragText(ByVal ctl As Control) As DragDropEffects
        ' The effect starts as Copy (the constructor's last argument), so a returned None shows
        ' that the DragEnter handler lowered it for text that holds no file.
        Dim e As New DragEventArgs(New DataObject(DataFormats.Text, "x"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        Raise(ctl, "DragEnter", e)
        Return e.Effect
    End Function

    ''' <summary>The print jobs: "sheets copies=n collate=b" per line of the print log.</summary>
    Private Shared Function PrintJobs() As String()
        ' No log file means nothing has been printed yet, which gives an empty list rather than an
        ' error.
        If Not File.Exists(Excel.Application.PrintLogPath) Then Return {}
        ' Each log line is split on tabs, its first two fields are dropped and the rest are joined
        ' with spaces: "a<tab>b<tab>Sheet2,Sheet3<tab>copies=1<tab>collate=True" gives
        ' "Sheet2,Sheet3 copies=1 collate=True".
        Return File.ReadAllLines(Excel.Application.PrintLogPath).Select(Function(s) String.Join(" ", s.Split(vbTab(0)).Skip(2))).ToArray()
    End Function

#Region "J2 設定"
    <Test>
    Public Sub SettingsDialogShowsSavedValuesAndSavesOnOK()
        Start()
        Dim strTemplate As String = MakeBook("template.xlsx", {"図形"})
        Dim strShown As String() = Nothing
        ' The queued answer runs when the click below shows frmSetting. It reads every box before
        ' changing any, so strShown holds what the dialog loaded: the three saved values, then
        ' column width, row height, font size, font name and style, then an empty template.
        Ui.Answer(Ui.OnForm(Of frmSetting)(
            Sub(f)
                strShown = {f.txtComp.Text, f.txtUser.Text, f.txtFooter.Text, f.txtColW.Text, f.txtRowH.Text,
                            f.txtFontSize.Text, f.txtFontName.Text, f.txtFontBold.Text, f.txtFileTemplate.Text}
                f.txtComp.Text = "Acme"
                f.txtColW.Text = "12"
                f.txtFileTemplate.Text = strTemplate
                ' OK saves the general settings, with the unchanged user name written as shown,
                ' and the template path in a file of its own; basBenry.piSt is updated in memory
                ' as well.
                f.cmdOK.PerformClick()
            End Sub))
        mRibbon.mnuSetting.PerformClick()

        Assert.That(strShown, [Is].EqualTo({"Galratec", "山田", "sig", "8.5", "3", "10", "ＭＳ Ｐゴシック", "標準", ""}))
        Assert.That(Setting("solriZo_Setting.ini"), Has.Member("COMPANY_NAME:Acme").And.Member("COL_WIDTH:12").And.Member("USER_NAME:山田"))
        Assert.That(Setting("solriZo_SettingTeplate.ini"), Has.Member("FILE_NAME_TEMPLATE:" & strTemplate))
        Assert.That(basBenry.piSt.strCompanyName, [Is].EqualTo("Acme"))
        Assert.That(basBenry.piSt.sgnColW, [Is].EqualTo(12))
        Assert.That(basBenry.piSt.strFileTemplate, [Is].EqualTo(strTemplate))
    End Sub

    <Test>
    Public Sub SettingsChecksRunInOrderAndAFailureSavesNothing()
        Start()
        Dim bytSaved As Byte() = File.ReadAllBytes(Path.Combine(SettingsFolder, "solriZo_Setting.ini"))
        Ui.Answer(Ui.OnForm(Of frmSetting)(
            Sub(f)
                ' Check puts a bad value in one box, clicks OK, then leaves a good value behind so
                ' the following check can be reached. At each click every other box is valid, so
                ' each OK yields one message, for the box just spoiled, in the order listed.
                Dim Check = Sub(box As TextBox, strBad As String, strGood As String)
                                box.Text = strBad
                                f.cmdOK.PerformClick()
                                box.Text = strGood
                            End Sub
                ' A name of a single space counts as unset, the same as an empty one.
                Check(f.txtComp, " ", "Acme")
                Check(f.txtUser, "", "山田")
                Check(f.txtFooter, "", "sig")
                ' Each range is probed just outside its ends: 2.9 and 100 for width 3–99, 9.5 and
                ' 1 for height 2–9, 7 and 100 for size 8–99. A good value counts only once a later
                ' OK runs with it, so only width 3, height 9 and size 8, still in place at the
                ' template check, are shown to pass.
                Check(f.txtColW, "2.9", "100")
                Check(f.txtColW, "100", "3")
                Check(f.txtRowH, "9.5", "2")
                Check(f.txtRowH, "1", "9")
                Check(f.txtFontSize, "7", "99")
                Check(f.txtFontSize, "100", "8")
                ' A template path that does not exist fails; the empty text left behind afterwards
                ' is allowed.
                Check(f.txtFileTemplate, Path.Combine(TestEnvironment.Home, "none.xlsx"), "")
                ' Cancel after the ten failures must leave the saved file unchanged byte for byte,
                ' and the in-memory company name as Start saved it.
                f.cmdCancel.PerformClick()
            End Sub))
        ' One OK for each of the ten messages.
        Ui.Answer(Enumerable.Repeat(Ui.OK, 10).ToArray())
        mRibbon.mnuSetting.PerformClick()

        Assert.That(Ui.Messages, [Is].EqualTo({"会社名が未設定です.", "ユーザー名が未設定です.", "フッター(左)が未設定です.",
            "列幅は、3～99 の範囲です.", "列幅は、3～99 の範囲です.", "行高さは、2～9 の範囲です.", "行高さは、2～9 の範囲です.",
            "フォントサイズは、8～99 の範囲です.", "フォントサイズは、8～99 の範囲です.", "書式ファイルが存在しません."}))
        Assert.That(File.ReadAllBytes(Path.Combine(SettingsFolder, "solriZo_Setting.ini")), [Is].EqualTo(bytSaved))
        Assert.That(basBenry.piSt.strCompanyName, [Is].EqualTo("Galratec"))
    End Sub

    ''' <summary>Picks DejaVu Serif with this style and size in Mono's font dialog, then OK.</summary>
    Private Shared Function PickFont(ByVal strStyle As String, ByVal strSize As String) As Action(Of Form)
        ' Each list of the font dialog is found by an entry it holds: the family list by "DejaVu
        ' Serif", the style list by "Bold", the size list by "12". The wanted style and size are
        ' then selected and OK is pressed.
        Return Sub(d)
                   Dim lists As List(Of ListBox) = d.Controls.OfType(Of ListBox)().ToList()
                   lists.First(Function(l) l.Items.Contains("DejaVu Serif")).SelectedItem = "DejaVu Serif"
                   lists.First(Function(l) l.Items.Contains("Bold")).SelectedItem = strStyle
                   lists.First(Function(l) l.Items.Contains("12")).SelectedItem = strSize
                   d.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Notes the file type in Mono's open-file dialog, types the file's path and opens it.</summary>
    Private Shared Function OpenFile(ByVal strFile As String, ByVal strGot As List(Of String)) As Action(Of Form)
        Return Sub(d)
                   ' Only plain ComboBox instances are kept, dropping derived types. The one whose
                   ' text starts with "*." is the file-type filter, recorded into strGot; the
                   ' first other one gets the path typed in before Open.
                   Dim boxes As List(Of ComboBox) = d.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
                   strGot.Add(boxes.First(Function(c) c.Text.StartsWith("*.")).Text)
                   boxes.First(Function(c) Not c.Text.StartsWith("*.")).Text = strFile
                   d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
               End Sub
    End Function

    <Test>
    Public Sub SettingsFontDialogAndTemplateBrowse()
        Start()
        Dim strTemplate As String = MakeBook("template.xlsx", {"図形"})
        Dim strGot As New List(Of String)
        ' Each session has its own font dialog: Ui tells dialogs apart by their form, which a
        ' FontDialog shown twice reuses.
        Dim Session = Sub(f As frmSetting)
                          f.cmdFont.PerformClick()
                          strGot.Add(f.txtFontName.Text & "/" & f.txtFontSize.Text & "/" & f.txtFontBold.Text)
                          f.cmdRef.PerformClick()
                          strGot.Add(f.txtFileTemplate.Text)
                          f.cmdCancel.PerformClick()
                      End Sub
        ' Answers are used in the order the dialogs appear: session one, its font dialog, its open
        ' dialog; then session two, its font dialog, and Cancel for its open dialog.
        Ui.Answer(Ui.OnForm(Of frmSetting)(Session), PickFont("Bold", "12"), OpenFile(strTemplate, strGot),
                  Ui.OnForm(Of frmSetting)(Session), PickFont("Regular", "9"), Ui.Reply(DialogResult.Cancel))
        mRibbon.mnuSetting.PerformClick()
        ' Saving the template between the two clicks makes the second session load strTemplate, so
        ' the last entry shows that cancelling the open dialog keeps that text.
        basBenry.pGetSaveSettingTemplateFile(basComm.eGetSave.eSave, strTemplate)
        mRibbon.mnuSetting.PerformClick()

        ' The style comes back as the dialog's Japanese text, Bold as 太字 and Regular as 普通; the
        ' filter recorded is "*.xls;*.xlsx".
        Assert.That(strGot, [Is].EqualTo({"DejaVu Serif/12/太字", "*.xls;*.xlsx", strTemplate, "DejaVu Serif/9/普通", strTemplate}), "cancel keeps the template")
    End Sub

    <Test>
    Public Sub SettingsTemplateDropLabelAndFolder()
        Start()
        Dim strTemplate As String = MakeBook("template.xlsx", {"図形"})
        Dim strText As String = Path.Combine(TestEnvironment.Home, "notes.txt")
        File.WriteAllText(strText, "x")
        Dim strGot As New List(Of String)
        Ui.Answer(Ui.OnForm(Of frmSetting)(
            Sub(f)
                ' Plain text dragged over the box is refused: the effect comes back None.
                strGot.Add(DragText(f.txtFileTemplate).ToString)
                Drop(f.txtFileTemplate, strTemplate)
                strGot.Add(f.txtFileTemplate.Text)
                ' The next three drops, a folder, two files at once and a .txt file, are each
                ' refused with their own message, so the box keeps strTemplate.
                Drop(f.txtFileTemplate, TestEnvironment.Home)
                Drop(f.txtFileTemplate, strTemplate, strText)
                Drop(f.txtFileTemplate, strText)
                strGot.Add(f.txtFileTemplate.Text)
                ' Double-clicking the label while the template exists opens it. Once the box names
                ' a missing file, the second double-click shows "書式ファイルが存在しません." instead, and the
                ' folder button opens the settings folder. That gives the two paths checked, in
                ' any order, by EquivalentTo.
                Raise(f.lblFileTemplate, "DoubleClick", EventArgs.Empty)
                f.txtFileTemplate.Text = Path.Combine(TestEnvironment.Home, "gone.xlsx")
                Raise(f.lblFileTemplate, "DoubleClick", EventArgs.Empty)
                f.cmdFolderSetting.PerformClick()
                f.cmdCancel.PerformClick()
            End Sub))
        ' Four OKs: one for each refused drop and one for the missing template.
        Ui.Answer(Enumerable.Repeat(Ui.OK, 4).ToArray())
        mRibbon.mnuSetting.PerformClick()

        Assert.That(strGot, [Is].EqualTo({"None", strTemplate, strTemplate}), "text is not dropped")
        Assert.That(Ui.Messages, [Is].EqualTo({"フォルダは追加できませんでした.", "複数は設定できません.", "拡張子 xlsx (Excel)以外は追加できません.", "書式ファイルが存在しません."}))
        Assert.That(Opened(2), [Is].EquivalentTo({strTemplate, SettingsFolder}))
    End Sub
#End Region

#Region "J10 シート一覧/選択"
    <Test>
    Public Sub SheetListSelectsTheChosenSheet()
        Start()
        Dim strItems As String() = Nothing
        Ui.Answer(Ui.OnForm(Of frmSheetList)(
            Sub(f)
                ' Items are read before any change; the list holds the sheet names in workbook
                ' order.
                strItems = f.lstSheet.Items.Cast(Of String)().ToArray()
                ' Index 2 is Sheet3, so the select button must activate it.
                f.lstSheet.SelectedIndex = 2
                f.cmdSelectSheet.PerformClick()
            End Sub))
        mRibbon.mnuSheetListselect.PerformClick()

        Assert.That(strItems, [Is].EqualTo({"Sheet1", "Sheet2", "Sheet3"}))
        Assert.That(App.ActiveSheet.Name, [Is].EqualTo("Sheet3"))
    End Sub

    <Test>
    Public Sub SheetListUnknownNameStaysOpenAndDoubleClickSelects()
        Start()
        ' Sheet3 is made active, so Sheet1 being active at the end can only come from the last
        ' double-click.
        Sheet("Sheet3").Activate()
        Dim bolOpen As Boolean
        Ui.Answer(Ui.OnForm(Of frmSheetList)(
            Sub(f)
                ' The second entry is renamed to a name no sheet has; neither the select button
                ' nor a double-click on it may close the form, which bolOpen records.
                f.lstSheet.Items(1) = "消えたシート"
                f.lstSheet.SelectedIndex = 1
                f.cmdSelectSheet.PerformClick()
                Raise(f.lstSheet, "DoubleClick", EventArgs.Empty)
                bolOpen = f.Visible
                f.lstSheet.SelectedIndex = 0
                ' Double-clicking the first entry, Sheet1, selects it; the count of three sheets
                ' shows that none of these clicks added a list sheet.
                Raise(f.lstSheet, "DoubleClick", EventArgs.Empty)
            End Sub))
        mRibbon.mnuSheetListselect.PerformClick()

        Assert.That(bolOpen, [Is].True)
        Assert.That(App.ActiveSheet.Name, [Is].EqualTo("Sheet1"))
        Assert.That(App.ActiveWorkbook.Sheets.Count, [Is].EqualTo(3), "no list sheet")
    End Sub

    <Test>
    Public Sub SheetListOutputAddsTheListSheet()
        Start()
        Sheet("Sheet2").Activate()
        ' The list button is clicked while Sheet2 is active.
        Ui.Answer(Ui.OnForm(Of frmSheetList)(Sub(f) f.cmdSheetList.PerformClick()))
        mRibbon.mnuSheetListselect.PerformClick()

        Dim objSh As Excel.Worksheet = App.ActiveSheet
        ' The list sheet is named シート一覧 followed by six digits in brackets, and it lands just
        ' before Sheet2, the sheet active at the click.
        Assert.That(objSh.Name, [Does].Match("^シート一覧\(\d{6}\)$"))
        Assert.That(App.ActiveWorkbook.Sheets.Cast(Of Excel.Worksheet)().Select(Function(s) s.Name), [Is].EqualTo({"Sheet1", objSh.Name, "Sheet2", "Sheet3"}))
        ' Row 1 is the header ("No.", "SheetName"), and sheet n sits in row n+1 with its number in
        ' A and its name in B. Sheet3 is in row 4 and row 5 is empty, so the list sheet does not
        ' list itself.
        Assert.That({"A1", "B1", "A2", "B2", "A4", "B4", "A5"}.Select(Function(a) objSh.Range(a).Value),
                    [Is].EqualTo({"No.", "SheetName", 1, "Sheet1", 3, "Sheet3", Nothing}))
        Assert.That(objSh.Hyperlinks.Count, [Is].EqualTo(3))
        For intLink As Integer = 1 To 3
            With objSh.Hyperlinks(intLink)
                ' Each link sits on the name cell, with an empty Address and a SubAddress to A1 of
                ' its sheet: for intLink 3 the string is "$B$4 'Sheet3'!A1".
                Assert.That(.Range.Address & " " & .Address & .SubAddress, [Is].EqualTo("$B$" & (intLink + 1) & " 'Sheet" & intLink & "'!A1"))
            End With
        Next
        ' Excel's border indexes 7 to 12 are the four outer edges plus the inside vertical and
        ' horizontal lines. LineStyle 1 is continuous and Weight 2 is thin, over the header and
        ' the three rows, A1:B4.
        For Each intEdge As Integer In {7, 8, 9, 10, 11, 12}
            Assert.That(objSh.Range("A1:B4").Borders(intEdge).LineStyle, [Is].EqualTo(1), "continuous border " & intEdge)
            Assert.That(objSh.Range("A1:B4").Borders(intEdge).Weight, [Is].EqualTo(2), "thin")
        Next
        ' -4142 is Excel's "none" value: there is no line below row 5, and A2 has no fill.
        Assert.That(objSh.Range("A5:B5").Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle, [Is].EqualTo(-4142))
        Assert.That(objSh.Range("A1:B1").Interior.Pattern, [Is].EqualTo(1), "solid")
        ' The header row is solid-filled and darkened by a tint of -0.05.
        Assert.That(objSh.Range("A1:B1").Interior.TintAndShade, [Is].EqualTo(-0.05).Within(0.001))
        Assert.That(objSh.Range("A2").Interior.Pattern, [Is].EqualTo(-4142), "only the header is grey")
        ' Panes are frozen below row 1 and right of column A, keeping the header and the numbers
        ' in view.
        Assert.That({App.ActiveWindow.FreezePanes, App.ActiveWindow.SplitRow, App.ActiveWindow.SplitColumn}, [Is].EqualTo({True, 1, 1}))
    End Sub
#End Region

#Region "J11 シート選択.印刷"
    <Test>
    Public Sub SheetPrintPrintsEachCheckedSheetOnItsOwn()
        Start()
        Dim strItems As String() = Nothing
        Ui.Answer(Ui.OnForm(Of frmSheetPrint)(
            Sub(f)
                strItems = f.lstSheet.Items.Cast(Of String)().ToArray()
                ' Sheet1 and Sheet3 (indexes 0 and 2) are checked, and each is printed as a job of
                ' its own.
                f.lstSheet.SetItemChecked(0, True)
                f.lstSheet.SetItemChecked(2, True)
                f.cmdPrint1Sheet.PerformClick()
                ' After the rename, the list still names Sheet3, which no longer exists. The
                ' second print prints Sheet1 and then fails on Sheet3; the failure message,
                ' prefixed with 印刷エラー., is answered by the Ui.OK queued after the form.
                Sheet("Sheet3").Name = "表"
                f.cmdPrint1Sheet.PerformClick()
                f.cmdClose.PerformClick()
            End Sub), Ui.OK)
        mRibbon.mnuSheetPrint.PerformClick()

        Assert.That(strItems, [Is].EqualTo({"Sheet1", "Sheet2", "Sheet3"}))
        Assert.That(PrintJobs(), [Is].EqualTo({"Sheet1 copies=1 collate=True", "Sheet3 copies=1 collate=True", "Sheet1 copies=1 collate=True"}))
        Assert.That(Ui.Messages, [Is].EqualTo({"印刷エラー.Subscript out of range: no sheet named 'Sheet3'."}), "the failure is told")
    End Sub

    <Test>
    Public Sub SheetPrintSelectAllNoneAndPrintTogether()
        Start()
        Dim intChecked As New List(Of Integer)
        Dim strActive As String = ""
        Ui.Answer(Ui.OnForm(Of frmSheetPrint)(
            Sub(f)
                ' With nothing checked, both print buttons print nothing: the log ends up holding
                ' only the two jobs made below.
                f.cmdPrint1Sheet.PerformClick()
                f.cmdPrintSelectAll.PerformClick()
                ' The buttons and the context-menu items 全て選択 and 全て解除 each check or clear all
                ' three entries, giving 3, 0, 3, 0.
                f.cmdSelectAll.PerformClick()
                intChecked.Add(f.lstSheet.CheckedItems.Count)
                f.cmdUnSelectAll.PerformClick()
                intChecked.Add(f.lstSheet.CheckedItems.Count)
                Dim objMenu As ToolStripItemCollection = f.lstSheet.ContextMenuStrip.Items
                objMenu.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "全て選択").PerformClick()
                intChecked.Add(f.lstSheet.CheckedItems.Count)
                objMenu.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "全て解除").PerformClick()
                intChecked.Add(f.lstSheet.CheckedItems.Count)
                f.lstSheet.SetItemChecked(1, True)
                f.cmdPrintSelectAll.PerformClick()
                ' With one sheet checked, print-together prints it alone and leaves Sheet1 active,
                ' so no group is selected.
                strActive = App.ActiveSheet.Name
                f.lstSheet.SetItemChecked(2, True)
                ' With Sheet2 and Sheet3 checked, one job prints both, and the two sheets stay
                ' selected as a group.
                f.cmdPrintSelectAll.PerformClick()
                f.cmdClose.PerformClick()
            End Sub))
        mRibbon.mnuSheetPrint.PerformClick()

        Assert.That(intChecked, [Is].EqualTo({3, 0, 3, 0}))
        Assert.That(PrintJobs(), [Is].EqualTo({"Sheet2 copies=1 collate=True", "Sheet2,Sheet3 copies=1 collate=True"}))
        Assert.That(strActive, [Is].EqualTo("Sheet1"), "one sheet prints on its own, no group is selected")
        Assert.That(App.ActiveWindow.SelectedSheets.Count, [Is].EqualTo(2), "the group stays selected")
    End Sub
#End Region

#Region "J15 文字/余白/印刷設定"
    Private Shared Function Combos(ByVal f As frmLayout) As ComboBox()
        ' The six header and footer combos in the order top left, centre, right, then low left,
        ' centre, right; history lines use the same order.
        Return {f.cmbTopL, f.cmbTopC, f.cmbTopR, f.cmbLowL, f.cmbLowC, f.cmbLowR}
    End Function

    Private Shared Sub SetCombos(ByVal f As frmLayout, ByVal ParamArray strTexts As String())
        ' Needs six texts; with fewer, strTexts(intAt) throws.
        For intAt As Integer = 0 To 5
            Combos(f)(intAt).Text = strTexts(intAt)
        Next
    End Sub

    Private Shared Function Shown(ByVal f As frmLayout) As String
        ' One line to compare: the six margins (header, top, under, footer, left, right), the A4
        ' tick, the six combos, the page format and the logo percent, all joined with "|".
        Return String.Join("|", {f.txtHeader, f.txtTop, f.txtUnder, f.txtFooter, f.txtLeft, f.txtRight}.Select(Function(t) t.Text)) & "|" &
               f.chkPaperA4.Checked & "|" & String.Join("|", Combos(f).Select(Function(c) c.Text)) & "|" & f.cmbPageFormat.Text & "|" & f.cmbLogoPar.Text
    End Function

    <Test>
    Public Sub LayoutShowsTheSavedLayoutAndSetsTheSheet()
        SaveSettings("Galratec", "山田", "sig")
        ' Settings and a layout are saved before LoadAddIn, so the dialog opens on them.
        basBenry.pGetSaveSettingLayout(basComm.eGetSave.eSave, New basBenry.pinfSettingLayout With {
            .sgnHeader = 0.6, .sgnTop = 1.5, .sgnUnder = 1.2, .sgnFooter = 0.4, .sgnLeft = 0.7, .sgnRight = 0.9, .bolPaperA4 = False,
            .strTopL = pMSG_COMPANY_NAME, .strTopC = "", .strTopR = pMSG_SHEET_NAME, .strLowL = "", .strLowC = pMSG_PAGENO,
            .strLowR = pMSG_USER_NAME, .strPageFormat = "?", .intLogoPar = 50})
        mRibbon = LoadAddIn(MakeBook("book.xlsx", {"Sheet1"}, {"Sheet2"}))
        Dim strShown As String = ""
        Ui.Answer(Ui.OnForm(Of frmLayout)(
            Sub(f)
                strShown = Shown(f)
                f.cmdMarginCurr.PerformClick()
                f.cmdSetStringCurr.PerformClick()
                f.cmdClose.PerformClick()
            End Sub))
        mRibbon.mnuPrintSetting.PerformClick()

        ' Empty parts show as NON, and the logo percent 50 shows as "050".
        Assert.That(strShown, [Is].EqualTo("0.6|1.5|1.2|0.4|0.7|0.9|False|" & pMSG_COMPANY_NAME & "|" & NON & "|" & pMSG_SHEET_NAME &
                                           "|" & NON & "|" & pMSG_PAGENO & "|" & pMSG_USER_NAME & "|?|050"))
        With Sheet("Sheet1").PageSetup
            ' Only the active Sheet1 is set by the two Curr buttons; each margin is its saved
            ' value times 28.8, in points, so a top of 1.5 gives 43.2.
            Assert.That({.HeaderMargin, .TopMargin, .BottomMargin, .FooterMargin, .LeftMargin, .RightMargin},
                        [Is].EqualTo({0.6 * 28.8, 1.5 * 28.8, 1.2 * 28.8, 0.4 * 28.8, 0.7 * 28.8, 0.9 * 28.8}).Within(0.001))
            ' Company and user become their saved texts, the sheet name becomes &A and the page
            ' number &P, each after FONT; the empty parts get no font code.
            Assert.That({.LeftHeader, .CenterHeader, .RightHeader, .LeftFooter, .CenterFooter, .RightFooter},
                        [Is].EqualTo({FONT & "Galratec", "", FONT & "&A", "", FONT & "&P", FONT & "山田"}))
        End With
        ' Sheet2 keeps its own top margin of 54 and its empty header.
        Assert.That(Sheet("Sheet2").PageSetup.TopMargin, [Is].EqualTo(54), "other sheets keep theirs")
        Assert.That(Sheet("Sheet2").PageSetup.LeftHeader, [Is].Empty)
        ' Applying the texts added one history line: the six combo texts joined by tabs, with NON
        ' standing for the empty parts.
        Assert.That(Setting("frmLayout_History.ini"), [Is].EqualTo({String.Join(vbTab, pMSG_COMPANY_NAME, NON, pMSG_SHEET_NAME,
                                                                                      NON, pMSG_PAGENO, pMSG_USER_NAME)}))
    End Sub

    <Test>
    Public Sub LayoutDefaultsMarginChecksAndPaper()
        Start()
        Dim strShown As String = ""
        Dim intHistory As Integer
        Ui.Answer(Ui.OnForm(Of frmLayout)(
            Sub(f)
                ' With no saved layout, the dialog shows the defaults asserted below: margins 0.8,
                ' 2.0, 1.5, 0.5, 0.5, 0.5, A4 ticked, every combo NON, page format "? / ?" and
                ' logo 100.
                strShown = Shown(f)
                ' The boxes are listed in the order their checks run, right before left, which is
                ' also the order of the messages.
                Dim boxes As TextBox() = {f.txtHeader, f.txtTop, f.txtUnder, f.txtFooter, f.txtRight, f.txtLeft}
                Dim strGood As String() = {"0.5", "3", "2", "0.4", "0.5", "0.6"}
                ' For each bad value, all six boxes are spoiled, then six clicks each fix one box,
                ' so every click fails on the next box. This gives six "is 0" messages, then six
                ' "must be 3 or less"; 3.1 fails while the good top value of 3 passes.
                For Each strBad As String In {"0", "3.1"}
                    For Each box As TextBox In boxes
                        box.Text = strBad
                    Next
                    For intAt As Integer = 0 To 5
                        f.cmdMarginAll.PerformClick()
                        boxes(intAt).Text = strGood(intAt)
                    Next
                Next
                ' A header position equal to the top margin (3 and 3) fails, and so does a footer
                ' of 2 equal to the bottom margin of 2: equal counts as not smaller.
                f.txtHeader.Text = "3"
                f.cmdMarginAll.PerformClick()
                f.txtHeader.Text = "0.5"
                f.txtFooter.Text = "2"
                f.cmdMarginCurr.PerformClick()
                f.txtFooter.Text = "0.4"
                ' History is read after failed clicks only, and none of them added a line.
                intHistory = f.lstHis.Items.Count
                ' Now all checks pass and the margins go to all three sheets. Page setup then goes
                ' to Sheet1 with A4 ticked, and, with A4 unticked and Sheet2 active, to all
                ' sheets.
                f.cmdMarginAll.PerformClick()
                f.cmdPageCurr.PerformClick()
                f.chkPaperA4.Checked = False
                Sheet("Sheet2").Activate()
                f.cmdPageAll.PerformClick()
                f.cmdClose.PerformClick()
            End Sub))
        ' Fourteen OKs: twelve range messages and two order messages.
        Ui.Answer(Enumerable.Repeat(Ui.OK, 14).ToArray())
        mRibbon.mnuPrintSetting.PerformClick()

        Assert.That(strShown, [Is].EqualTo("0.8|2.0|1.5|0.5|0.5|0.5|True|" & String.Join("|", Enumerable.Repeat(NON, 6)) & "|? / ?|100"))
        Dim strBoxes As String() = {"ヘッダ位置", "上余白", "下余白", "フッタ位置", "右余白", "左余白"}
        Assert.That(Ui.Messages, [Is].EqualTo(strBoxes.Select(Function(s) s & "が、0 になっています.").
                                              Concat(strBoxes.Select(Function(s) s & "が、3以下にしてください.")).
                                              Concat({"ヘッダ位置は、上余白より小さくしてください.", "フッタ位置は、下余白より小さくしてください."})))
        Assert.That(intHistory, [Is].EqualTo(0), "a failed check adds no history line")
        For Each strName As String In {"Sheet1", "Sheet2", "Sheet3"}
            With Sheet(strName).PageSetup
                Assert.That({.HeaderMargin, .TopMargin, .BottomMargin, .FooterMargin, .RightMargin, .LeftMargin},
                            [Is].EqualTo({0.5 * 28.8, 3 * 28.8, 2 * 28.8, 0.4 * 28.8, 0.5 * 28.8, 0.6 * 28.8}).Within(0.001), strName)
                ' Every sheet gets the same page setup: no zoom, landscape, fitted one page wide
                ' and one page tall.
                Assert.That({.Zoom, .Orientation, .FitToPagesWide, .FitToPagesTall}, [Is].EqualTo({False, Excel.XlPageOrientation.xlLandscape, 1, 1}), strName)
            End With
        Next
        Assert.That(Sheet("Sheet1").PageSetup.PaperSize, [Is].EqualTo(Excel.XlPaperSize.xlPaperA4))
        ' PageAll with A4 unticked changes no paper size, so Sheet2 keeps letter while Sheet1
        ' keeps the A4 that PageCurr set.
        Assert.That(Sheet("Sheet2").PageSetup.PaperSize, [Is].EqualTo(Excel.XlPaperSize.xlPaperLetter), "A4 unticked leaves the paper")
        ' The saved file ends up holding the last margins and the unticked A4.
        Assert.That(Setting("solriZo_SettingPint.ini"), Has.Member("TOP:3").And.Member("PAPER_A4:False"))
    End Sub

    <Test>
    Public Sub LayoutHeaderFooterChecksLogoAndAllSheets()
        Start()
        Dim strLogo As String = Logo("logo.jpg")
        Dim strPng As String = Logo("logo.png")
        Dim strLogoText As New List(Of String)
        Ui.Answer(Ui.OnForm(Of frmLayout)(
            Sub(f)
                ' Each of the first five sets puts a field in twice: twice in the header, twice in
                ' the footer, or the logo once in each. Each SetStringCurr click fails with its
                ' own message, in that order.
                Const PAGE As String = pMSG_PAGENO, FILE As String = pMSG_FILE_NAME, LOGO As String = pMSG_COMPANY_LOGO
                For Each strSet As String() In {({PAGE, PAGE, NON, NON, NON, NON}), ({FILE, NON, FILE, NON, NON, NON}),
                                                ({NON, NON, NON, PAGE, NON, PAGE}), ({NON, NON, NON, NON, FILE, FILE}),
                                                ({NON, NON, LOGO, LOGO, NON, NON})}
                    SetCombos(f, strSet)
                    f.cmdSetStringCurr.PerformClick()
                Next
                ' The set is valid except for the logo file, which does not exist; the message
                ' adds a line with the file's name only, without its folder.
                SetCombos(f, PAGE, FILE, LOGO, PAGE, FILE, pMSG_SIGNATURE)
                f.cmbPageFormat.Text = "?"
                f.txtFileLogo.Text = Path.Combine(TestEnvironment.Home, "gone.jpg")
                f.cmdSetStringAll.PerformClick()
                strLogoText.Add(DragText(f.txtFileLogo).ToString)
                ' A dropped .png is refused by its extension and the box keeps the missing path;
                ' the dropped .jpg is taken.
                Drop(f.txtFileLogo, strPng)
                strLogoText.Add(f.txtFileLogo.Text)
                Drop(f.txtFileLogo, strLogo)
                strLogoText.Add(f.txtFileLogo.Text)
                ' On this form the label named lblFileTemplate belongs to the logo: a click opens
                ' the logo's folder, the one path Opened(1) expects.
                Raise(f.lblFileTemplate, "Click", EventArgs.Empty)
                ' This time SetStringAll succeeds on all three sheets: page &P, file "FileName:&F"
                ' and signature "sig", each after FONT. The logo becomes the picture code &G with
                ' no font code, and its file is set as the right header picture.
                f.cmdSetStringAll.PerformClick()
                f.cmdClose.PerformClick()
            End Sub))
        ' Seven OKs: five for the duplicates, one for the missing logo and one for the refused
        ' .png.
        Ui.Answer(Enumerable.Repeat(Ui.OK, 7).ToArray())
        mRibbon.mnuPrintSetting.PerformClick()

        Assert.That(Ui.Messages, [Is].EqualTo({"ヘッダーに[ 文字 : ページ番号 ]が複数設定されています.", "ヘッダーに[ 文字 : ファイル名 ]が複数設定されています.",
            "フッターに[ 文字 : ページ番号 ]が複数設定されています.", "フッターに[ 文字 : ファイル名 ]が複数設定されています.",
            "会社ロゴが複数設定されています.", "会社ロゴファイルが存在しません." & vbCrLf & " gone.jpg", "拡張子 jpg 以外は追加できません."}))
        Assert.That(strLogoText, [Is].EqualTo({"None", Path.Combine(TestEnvironment.Home, "gone.jpg"), strLogo}), "text is not dropped")
        For Each strName As String In {"Sheet1", "Sheet2", "Sheet3"}
            With Sheet(strName).PageSetup
                Assert.That({.LeftHeader, .CenterHeader, .RightHeader, .LeftFooter, .CenterFooter, .RightFooter},
                            [Is].EqualTo({FONT & "&P", FONT & "FileName:&F", "&G", FONT & "&P", FONT & "FileName:&F", FONT & "sig"}), strName)
                Assert.That(.RightHeaderPicture.Filename, [Is].EqualTo(strLogo))
            End With
        Next
        Assert.That(Setting("solriZo_FileLogo.ini"), Has.Member("FILE_LOG:" & strLogo))
        Assert.That(Opened(1), [Is].EqualTo({TestEnvironment.Home}), "the logo label opens the logo's folder")
    End Sub

    <Test>
    Public Sub LayoutSaveButtonsHistoryAndLabels()
        Start()
        Dim strLogo As String = Logo("logo.jpg")
        Dim strA As String() = {pMSG_COMPANY_NAME, pMSG_USER_NAME, pMSG_SHEET_NAME,
                                pMSG_FILE_NAME, pMSG_PAGENO, pMSG_SIGNATURE}
        Dim strB As String() = {NON, pMSG_SHEET_NAME, NON, pMSG_CREATE_DATE, NON, NON}
        Dim strGot As New List(Of String)
        Dim strFiles As New List(Of String)
        ' Records the six combo texts as one "|"-joined line.
        Dim Got = Sub(f As frmLayout) strGot.Add(String.Join("|", Combos(f).Select(Function(c) c.Text)))
        Ui.Answer(Ui.OnForm(Of frmLayout)(
            Sub(f)
                SetCombos(f, strA)
                f.txtFileLogo.Text = strLogo
                ' SaveString saves the combos and the logo path; the files are read right after
                ' each save to see what it wrote.
                f.cmdSaveString.PerformClick()
                strFiles.AddRange(Setting("solriZo_SettingPint.ini").Concat(Setting("solriZo_FileLogo.ini")))
                SetCombos(f, strB)
                f.txtTop.Text = "2.5"
                ' Save writes the margins and also the combos, as TOP:2.5 and TOP_CENTER show.
                f.cmdSave.PerformClick()
                strFiles.AddRange(Setting("solriZo_SettingPint.ini"))
                ' The two saves left two history lines; the close button hides the panel.
                f.cmdHisOpen.PerformClick()
                strGot.Add(f.panHis.Visible & "|" & f.lstHis.Items.Count)
                f.cmdHisClose.PerformClick()
                strGot.Add(f.panHis.Visible.ToString)
                f.cmdHisOpen.PerformClick()
                ' Selecting a history line fills the combos from it, so strA is back even though
                ' strB was set.
                f.lstHis.SelectedItem = String.Join(vbTab, strA)
                Got(f)
                ' lblTopL and lblTopC each clear their own combo and lbLow clears all three low
                ' ones, leaving only TopR.
                For Each lbl As Label In {f.lblTopL, f.lblTopC, f.lbLow}
                    Raise(lbl, "DoubleClick", EventArgs.Empty)
                Next
                Got(f)
                ' HisSet fills the combos from the selected line again. The four labels then each
                ' clear their own combo, leaving TopL and TopC, and lblTop clears the whole top
                ' row.
                f.cmdHisSet.PerformClick()
                Got(f)
                For Each lbl As Label In {f.lblTopR, f.lblLowL, f.lblLowC, f.lblLowR}
                    Raise(lbl, "DoubleClick", EventArgs.Empty)
                Next
                Got(f)
                Raise(f.lblTop, "DoubleClick", EventArgs.Empty)
                Got(f)
                ' The first delete is answered No and keeps the line; the second, answered Yes,
                ' deletes the selected strA line, leaving only the strB line in the file.
                f.cmdHisDeleteOne.PerformClick()
                f.cmdHisDeleteOne.PerformClick()
                f.cmdClose.PerformClick()
            End Sub), Ui.No, Ui.Yes)
        Ui.Answer(Ui.OnForm(Of frmLayout)(
            Sub(f)
                f.cmdHisOpen.PerformClick()
                strGot.Add(f.lstHis.Items.Count.ToString)
                ' In the second run, the one remaining line survives DeleteAll answered No and
                ' goes with Yes, giving 1, 1, 0 and an empty history file.
                f.cmdHisDeleteAll.PerformClick()
                strGot.Add(f.lstHis.Items.Count.ToString)
                f.cmdHisDeleteAll.PerformClick()
                strGot.Add(f.lstHis.Items.Count.ToString)
                f.cmdClose.PerformClick()
            End Sub), Ui.No, Ui.Yes)
        mRibbon.mnuPrintSetting.PerformClick()
        ' Read between the two runs, to catch the state the first run's deletes left behind.
        Dim strAfterFirst As String() = Setting("frmLayout_History.ini")
        mRibbon.mnuPrintSetting.PerformClick()

        Assert.That(strFiles, Has.Member("TOP_LEFT:" & pMSG_COMPANY_NAME).And.Member("FILE_LOG:" & strLogo).And.Member("TOP:2.5").And.Member("TOP_CENTER:" & pMSG_SHEET_NAME))
        Assert.That(strGot, [Is].EqualTo({"True|2", "False", String.Join("|", strA),
            String.Join("|", {NON, NON, strA(2), NON, NON, NON}), String.Join("|", strA),
            String.Join("|", {strA(0), strA(1), NON, NON, NON, NON}), String.Join("|", Enumerable.Repeat(NON, 6)), "1", "1", "0"}))
        Assert.That(strAfterFirst, [Is].EqualTo({String.Join(vbTab, strB)}), "the selected line was deleted after Yes")
        Assert.That(Setting("frmLayout_History.ini"), [Is].Empty)
    End Sub
#End Region
End Class
