Imports System.Reflection
Imports System.Text
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The template, file and output commands: J12, J13, J16, J17, J18, clicked on the ribbon that
''' ThisAddIn creates; the template is the one saved in the add-in's own settings file.
''' </summary>
Public Class TemplateFileTests
    Inherits AddInTest

    ''' <summary>
    ''' Set by Start; the tests click its menu items to run each command, as a user would.
    ''' </summary>
    Private mRibbon As aldafenRibbonBenry

    ''' <summary>
    ''' LoadSheetSetting.ini is read back with this encoding, so the assertions compare the Japanese
    ''' sheet names as the add-in wrote them.
    ''' </summary>
    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding("Shift-JIS")

    ''' <summary>
    ''' This is the date form the loaded template cells are expected to hold. A run that crosses
    ''' midnight between the load and the assertion would compare two different days.
    ''' </summary>
    Private Shared Function Today() As String
        Return Format(Now, "yyyy/MM/dd")
    End Function

    ''' <summary>
    ''' Both saves must come before LoadAddIn, because the add-in reads the settings as it starts.
    ''' The template path is saved through its own call, and an empty path means no template.
    ''' </summary>
    Private Sub Start(Optional ByVal strTemplate As String = "")
        SaveSettings("Galratec", "山田", "sig")
        basBenry.pGetSaveSettingTemplateFile(basComm.eGetSave.eSave, strTemplate)
        ' The book has Sheet1 (A1 filled) and Sheet2 (A1 and C3 filled). The J12 test later sends
        ' Sheet2 of this book to a new book.
        mRibbon = LoadAddIn(MakeBook("book.xlsx", {"Sheet1", "A1=見出し"}, {"Sheet2", "A1=y", "C3=z"}))
    End Sub

    ''' <summary>template.xlsx: 表紙, 明細 and 図形 with two pictures, ロゴ and 印.</summary>
    Private Shared Function MakeTemplate() As String
        ' MakeBook only writes cell values. The file is therefore reopened with ClosedXML to add
        ' the third sheet, which holds the pictures.
        Dim strFile As String = MakeBook("template.xlsx", {"表紙", "A1=御見積書"}, {"明細", "A1=品名"})
        ' The picture is read from the test directory, so logo.png must be deployed next to the
        ' test assembly.
        Dim strPicture As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "logo.png")
        Using objBook As New ClosedXML.Excel.XLWorkbook(strFile)
            Dim objWs = objBook.Worksheets.Add("図形")
            ' The two pictures are anchored at B2 and D2. The paste test expects them at C3 and E4
            ' once pasted from C3.
            objWs.AddPicture(strPicture, "ロゴ").MoveTo(objWs.Cell("B2"))
            objWs.AddPicture(strPicture, "印").MoveTo(objWs.Cell("D2"))
            objBook.Save()
        End Using
        Return strFile
    End Function

    Private Shared Function Names(ByVal objItems As IEnumerable) As String()
        ' Worksheets give their Name, and any other item (the list boxes hold strings) goes
        ' through CStr. One helper therefore serves sheet collections and list items alike.
        Return objItems.Cast(Of Object)().Select(Function(o) If(TryCast(o, Excel.Worksheet)?.Name, CStr(o))).ToArray()
    End Function

    ' ---- J12 シートを別ブックに ----

    <Test>
    Public Sub SheetToNewBookSavedToTheDesktopOnYes()
        ' J12 needs no template, so Start gets the default empty path.
        Start()
        ' A book not saved yet: Excel refuses to save a book under another open book's name.
        Dim objSh As Excel.Worksheet = App.Workbooks.Add().Sheets(1)
        ' The sheet is named so that the saved file's longer name can be predicted: Book1-見積.xlsx.
        objSh.Name = "見積"
        objSh.Range("A1").Value = "y"
        objSh.Range("C3").Value = "z"
        ' The answer is No to the question the command asks. The sheet is still copied to a new
        ' book, but nothing is written to the desktop.
        Ui.Answer(Ui.No)
        mRibbon.mnuSheetNewBk.PerformClick()
        ' Book1 is the book added above, so the book the command creates is expected to be Book2.
        Assert.That(App.ActiveWorkbook.Name, [Is].EqualTo("Book2"), "left open unsaved")
        Assert.That(Names(App.ActiveWorkbook.Sheets), [Is].EqualTo({"見積"}))
        Assert.That(Directory.GetFiles(TestEnvironment.Desktop), [Is].Empty)

        ' The second time <book>.xlsx is there, so the code's longer name is used.
        For Each strSaved As String In {"Book1.xlsx", "Book1-見積.xlsx"}
            ' objSh.Parent is Book1. It is reactivated because the previous click left the new
            ' book active, and the command works on the active sheet.
            objSh.Parent.Activate()
            Ui.Answer(Ui.Yes)
            mRibbon.mnuSheetNewBk.PerformClick()
            Dim objRead As Excel.Workbook = New Excel.Application().Workbooks.Open(Path.Combine(TestEnvironment.Desktop, strSaved))
            ' The first pass saves Book1.xlsx. On the second pass that file exists, so
            ' Book1-見積.xlsx is expected.
            Assert.That(Names(objRead.Sheets), [Is].EqualTo({"見積"}), strSaved)
            Assert.That(objRead.Sheets(1).Range("A1").Value, [Is].EqualTo("y"))
            Assert.That(objRead.Sheets(1).Range("C3").Value, [Is].EqualTo("z"))
        Next

        ' A saved book's own name is taken by the open book, so the longer name is used at once.
        App.Workbooks("book.xlsx").Activate()
        ' book.xlsx is saved under Home and is open under that name, so the plain name is taken at
        ' once.
        App.Workbooks("book.xlsx").Sheets("Sheet2").Activate()
        Ui.Answer(Ui.Yes)
        mRibbon.mnuSheetNewBk.PerformClick()
        ' The longer name is built from the book name without its extension, a hyphen and the
        ' sheet name.
        Assert.That(File.Exists(Path.Combine(TestEnvironment.Desktop, "book-Sheet2.xlsx")), [Is].True)
    End Sub

    ' ---- J13 シートのPDF出力 ----

    <Test>
    Public Sub SheetToPdfOnTheDesktop()
        ' PDF export needs no template, so the settings are saved directly and the book is loaded
        ' without Start.
        SaveSettings("Galratec", "山田", "sig")
        ' The sheet name holds <, >, | and quotes. Each of these becomes an underscore, so
        ' 売上<1>|"x" gives 売上_1___x_ in the file name below.
        mRibbon = LoadAddIn(MakeBook("book.xlsx", {"Sheet1"}, {"売上<1>|""x""", "A1=合計"}))
        App.ActiveWorkbook.Sheets(2).Activate()
        mRibbon.mnuPutPDF.PerformClick()
        Dim strPdf As String = Path.Combine(TestEnvironment.Desktop, "book_売上_1___x_.pdf")
        ' The output is checked to be a PDF by its header and its trailer line.
        Assert.That(File.ReadAllText(strPdf), [Does].StartWith("%PDF-").And.EndWith("%%EOF" & vbLf))

        ' The same name exists now, so the second export must not overwrite it. Exactly one file
        ' is expected to carry the suffix _dddd_dddddd.
        mRibbon.mnuPutPDF.PerformClick()
        Assert.That(Directory.GetFiles(TestEnvironment.Desktop).Select(Function(s) Path.GetFileName(s)),
            Has.Exactly(1).Matches("^book_売上_1___x__\d{4}_\d{6}\.pdf$"), "the name exists: time added")
    End Sub

    ' ---- J16 図形の貼り付け ----

    <Test>
    Public Sub ShapesOfTheTemplatePastedFromTheActiveCell()
        ' The template is created before Start so that its path is in the settings file when the
        ' add-in loads.
        Start(MakeTemplate())
        Dim objSh As Excel.Worksheet = App.ActiveSheet
        ' C3 is the active cell the pictures are pasted from.
        objSh.Range("C3").Select()
        Dim strListed As String() = Nothing
        Dim intTicked As Integer() = Nothing
        ' The first cmdLoad runs with nothing ticked and raises a message, answered by the second
        ' queued answer. The second cmdLoad pastes both pictures.
        Dim Work = Sub(f As frmCopyShapes)
                       strListed = Names(f.lstShapes.Items)
                       f.cmdSelectAll.PerformClick()
                       Dim intAll As Integer = f.lstShapes.CheckedItems.Count
                       f.cmdUnSelectAll.PerformClick()
                       intTicked = {intAll, f.lstShapes.CheckedItems.Count}
                       f.cmdLoad.PerformClick()
                       f.cmdSelectAll.PerformClick()
                       f.cmdLoad.PerformClick()
                   End Sub
        ' The answers run in order: the shapes form first, then OK for the message box that opens
        ' inside it.
        Ui.Answer(Ui.OnForm(Of frmCopyShapes)(Work), Ui.OK)
        mRibbon.mnuCopyShapes.PerformClick()

        ' The list shows the template's pictures by name, in sheet order.
        Assert.That(strListed, [Is].EqualTo({"ロゴ", "印"}))
        ' Select all ticks both items and unselect all clears them: {2, 0}.
        Assert.That(intTicked, [Is].EqualTo({2, 0}))
        Assert.That(Ui.Messages, [Is].EqualTo({"✓(チェック)されていません."}))
        ' Each picture is identified by name and anchor cell, so both where and what was pasted
        ' are checked.
        Assert.That(objSh.Shapes.Cast(Of Excel.Shape).Select(Function(s) s.Name & "@" & s.TopLeftCell.Address), [Is].EqualTo({"ロゴ@$C$3", "印@$E$4"}))
        ' The paste must not move the selection.
        Assert.That(App.ActiveCell.Address, [Is].EqualTo("$C$3"))
        ' One workbook remaining means the template was opened only to copy from and was then
        ' closed.
        Assert.That(App.Workbooks.Count, [Is].EqualTo(1), "the template is closed")
    End Sub

    <Test>
    Public Sub ShapesNeedTheTemplateAndItsShapeSheet()
        ' The valid template is made here but saved only later, in memory, by the second loop.
        Dim strTemplate As String = MakeTemplate()
        Dim strMissing As String = Path.Combine(TestEnvironment.Home, "missing.xlsx")
        Dim strPlain As String = MakeBook("plain.xlsx", {"表紙"})
        ' The settings file gets the missing path. The loops below then change only the in-memory
        ' setting, which the test expects each click to use.
        Start(strMissing)
        ' The list's message comes while the dialog opens; either answer closes either.
        For Each strTemp As String In {strMissing, strPlain}
            basBenry.piSt.strFileTemplate = strTemp
            Ui.Answer(Ui.OK, Ui.OK)
            mRibbon.mnuCopyShapes.PerformClick()
        Next
        ' The template changes after the list is read: the paste gives its own messages.
        For Each strTemp As String In {strMissing, strPlain}
            basBenry.piSt.strFileTemplate = strTemplate
            Dim Work = Sub(f As frmCopyShapes)
                           ' The list was filled from the valid template; switching the path
                           ' before cmdLoad makes the paste step meet the bad file itself.
                           basBenry.piSt.strFileTemplate = strTemp
                           f.cmdSelectAll.PerformClick()
                           f.cmdLoad.PerformClick()
                       End Sub
            ' The second answer closes the paste's error message.
            Ui.Answer(Ui.OnForm(Of frmCopyShapes)(Work), Ui.OK)
            mRibbon.mnuCopyShapes.PerformClick()
        Next

        ' The list step and the paste step each name themselves in their message, so the order
        ' proves which step failed each time.
        Assert.That(Ui.Messages, [Is].EqualTo({
            "ExlShapesList.でエラーがありました." & vbCrLf & "書式のファイルが存在しません.",
            "ExlShapesList.でエラーがありました." & vbCrLf & "「図形」シートが存在しません.",
            "ExlCopyShapes.でエラーがありました." & vbCrLf & "書式のファイルが存在しません.",
            "ExlCopyShapes.でエラーがありました." & vbCrLf & "「図形」シートが存在しません."}))
        ' No failed run may leave pictures behind or the template open.
        Assert.That(App.ActiveSheet.Shapes.Count, [Is].EqualTo(0))
        Assert.That(App.Workbooks.Count, [Is].EqualTo(1))
    End Sub

    ' ---- J17 書式読み込み ----

    Private Shared Function GridRows(ByVal f As frmLoadSheet) As String()
        ' Each row is joined with "|". Column 0 is the number, column 1 the sheet name and columns
        ' 2 to 4 the cells; CStr of an empty cell gives "", so 図形 shows as 3|図形|||.
        Return f.objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    <Test>
    Public Sub TemplateSheetsLoadedAfterTheLastSheetWithTheSavedCells()
        Start(MakeTemplate())
        Dim strListed As String() = Nothing
        Dim strGrid As String() = Nothing
        ' Typed and saved in the same dialog, then loaded at once.
        Dim Work = Sub(f As frmLoadSheet)
                       strListed = Names(f.lstSheet.Items)
                       ' The grid is indexed (column, row). Row 0 is 表紙, and its columns 2, 3 and
                       ' 4 are expected to receive the company, the user and today's date.
                       f.objGrid(2, 0).Value = "b2"
                       f.objGrid(3, 0).Value = "C3"
                       f.objGrid(4, 0).Value = "D4"
                       f.objGrid(2, 1).Value = "A2"
                       f.objGrid(4, 1).Value = "E5"
                       ' The grid is saved and then loaded in the same dialog. The lower-case b2
                       ' must still address B2.
                       f.cmdSave.PerformClick()
                       strGrid = GridRows(f)
                       ' Only the first two sheets are ticked, so 図形 must not be copied.
                       f.lstSheet.SetItemChecked(0, True)
                       f.lstSheet.SetItemChecked(1, True)
                       f.cmdLoad.PerformClick()
                   End Sub
        ' A single answer is queued: a successful save and load must raise no message box.
        Ui.Answer(Ui.OnForm(Of frmLoadSheet)(Work))
        mRibbon.mnuLoadSheet.PerformClick()

        Assert.That(strListed, [Is].EqualTo({"表紙", "明細", "図形"}))
        Assert.That(strGrid, [Is].EqualTo({"1|表紙|b2|C3|D4", "2|明細|A2||E5", "3|図形|||"}), "the grid stays as typed")
        ' The loaded sheets go after the last existing sheet and keep their template names.
        Assert.That(Names(App.ActiveWorkbook.Sheets), [Is].EqualTo({"Sheet1", "Sheet2", "表紙", "明細"}))
        Dim objCover As Excel.Worksheet = App.ActiveWorkbook.Sheets("表紙")
        Assert.That({objCover.Range("A1").Value, objCover.Range("B2").Value, objCover.Range("C3").Value, objCover.Range("D4").Value},
            [Is].EqualTo({"御見積書", "Galratec", "山田", Today}))
        Dim objList As Excel.Worksheet = App.ActiveWorkbook.Sheets("明細")
        ' 明細 had no cell in column 3, so its C3 stays empty; A2 gets the company and E5 the date.
        Assert.That({objList.Range("A2").Value, objList.Range("C3").Value, objList.Range("E5").Value}, [Is].EqualTo({"Galratec", Nothing, Today}))
        Assert.That(App.Workbooks.Count, [Is].EqualTo(1), "the template is closed")
    End Sub

    <Test>
    Public Sub LoadSheetGridIsCheckedSavedReloadedAndTheTemplateOpens()
        Dim strTemplate As String = MakeTemplate()
        ' With a missing template the list step fails as the dialog opens. Two answers are queued,
        ' and the TearDown requires both to be used.
        Start(Path.Combine(TestEnvironment.Home, "missing.xlsx"))
        Ui.Answer(Ui.OK, Ui.OK)
        mRibbon.mnuLoadSheet.PerformClick()
        Assert.That(Ui.Messages, [Is].EqualTo({"ExlLoadSheetList.でエラーがありました." & vbCrLf & "書式のファイルが存在しません."}))

        ' This empties Ui.Messages so that the second part's assertion sees only its own messages.
        Ui.Reset()
        basBenry.piSt.strFileTemplate = strTemplate
        Dim strIni As String = Path.Combine(SettingsFolder, "LoadSheetSetting.ini")
        Dim objColours As Drawing.Color() = Nothing
        Dim bolRejectedWrote As Boolean
        Dim strSaved As String() = Nothing
        Dim strReloaded As String = ""
        Dim objWindow As Form = Nothing
        ' The wrong name is on the last row: Mono's grid shares one style among a column's cells,
        ' so the next row's colour reset would paint over it (on Windows each cell has its own).
        Dim Work = Sub(f As frmLoadSheet)
                       ' "1A" is not a valid cell name. It sits on the last row for the reason
                       ' given above.
                       f.objGrid(2, 2).Value = "1A"
                       f.objGrid(4, 1).Value = "e5"
                       f.cmdSave.PerformClick()
                       ' The colours are captured right after the rejected save. The invalid cell
                       ' should match the error label and the valid cell the input label.
                       objColours = {f.objGrid(2, 2).Style.BackColor, f.lblErrCell.BackColor, f.objGrid(4, 1).Style.BackColor, f.lblInput.BackColor}
                       ' A save with an invalid name must not write the settings file.
                       bolRejectedWrote = File.Exists(strIni)
                       f.objGrid(2, 2).Value = ""
                       f.objGrid(2, 0).Value = "b2"
                       ' Now valid, this save writes lines of sheet name and three tab-separated
                       ' cells, with empty cells kept as empty fields.
                       f.cmdSave.PerformClick()
                       strSaved = File.ReadAllLines(strIni, SJIS)
                       f.objGrid(2, 0).Value = ""
                       f.cmdRefreshSheetList.PerformClick()
                       ' The cell was cleared before the refresh, so a value of B2 here can only
                       ' come from the saved file, upper-cased.
                       strReloaded = CStr(f.objGrid(2, 0).Value)
                       f.cmdOpenExcel.PerformClick()
                       Dim objWatch As Stopwatch = Stopwatch.StartNew()
                       ' The template opens in a new Excel whose window appears asynchronously.
                       ' DoEvents is pumped for up to 5 s until a form titled after the file shows
                       ' up.
                       Do While objWindow Is Nothing AndAlso objWatch.ElapsedMilliseconds < 5000
                           Application.DoEvents()
                           objWindow = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(w) w.Text.StartsWith("template.xlsx"))
                       Loop
                       ' Nothing is ticked, so cmdLoad gives a message and loads no sheet.
                       f.cmdLoad.PerformClick()
                       f.Close()
                   End Sub
        ' The answers are the form, then OK for the invalid-cell message and OK for the
        ' nothing-ticked message.
        Ui.Answer(Ui.OnForm(Of frmLoadSheet)(Work), Ui.OK, Ui.OK)
        mRibbon.mnuLoadSheet.PerformClick()

        Assert.That({objColours(0), objColours(2)}, [Is].EqualTo({objColours(1), objColours(3)}), "error colour, input colour")
        Assert.That(bolRejectedWrote, [Is].False)
        ' Empty cells keep their tabs: the 明細 line has two empty fields before E5.
        Assert.That(strSaved, Has.Member("表紙" & vbTab & "B2" & vbTab & vbTab).And.Member("明細" & vbTab & vbTab & vbTab & "E5"))
        Assert.That(strReloaded, [Is].EqualTo("B2"))
        Assert.That(objWindow?.Visible, [Is].True, "the template in a new visible Excel")
        ' The template window is closed so it does not outlive the test.
        objWindow.Close()
        Assert.That(Ui.Messages, [Is].EqualTo({"セル名の入力が正しくありません.", "✓(チェック)されていません."}))
        ' No sheet was loaded, since the only load ran with nothing ticked.
        Assert.That(Names(App.ActiveWorkbook.Sheets), [Is].EqualTo({"Sheet1", "Sheet2"}))
    End Sub

    ' ---- J18 ファイルリスト作成 ----

    Private mFiles As String

    ''' <summary>
    ''' A folder with a.txt, b.PDF, c.csv, sub/d.txt and sub/deep/e.xlsx. The add-in lowercases the
    ''' folders it lists (no matter on Windows); Mono 6 no longer maps case for MONO_IOMAP, so the
    ''' folder's own path is lowercase here.
    ''' </summary>
    Private Function MakeFiles() As String
        ' The path is kept in mFiles so RemoveFiles can delete it even when an assertion fails.
        mFiles = Path.Combine(Path.GetTempPath(), "solrizo-files-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(mFiles, "sub", "deep"))
        ' Each file contains its own relative path. Only names and times are checked, never the
        ' contents.
        For Each strFile As String In {"a.txt", "b.PDF", "c.csv", "sub/d.txt", "sub/deep/e.xlsx"}
            File.WriteAllText(Path.Combine(mFiles, strFile), strFile)
        Next
        Return mFiles
    End Function

    <TearDown>
    Public Sub RemoveFiles()
        ' Tests that never call MakeFiles leave mFiles as Nothing, so there is nothing to delete.
        If mFiles IsNot Nothing Then Directory.Delete(mFiles, True)
        mFiles = Nothing
    End Sub

    ''' <summary>Mono's folder dialog: My Computer, the root, each part of the path, then OK.</summary>
    Private Shared Function PickFolder(ByVal strFolder As String) As Action(Of Form)
        Return Sub(f)
                   Dim objTree As TreeView = f.Controls.OfType(Of TreeView)().Single()
                   Dim objNode As TreeNode = objTree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "My Computer")
                   objNode.Expand()
                   objNode = objNode.Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = "/")
                   ' Splitting an absolute path on "/" gives an empty first part for the root,
                   ' which is skipped because the "/" node is already selected.
                   For Each strPart As String In strFolder.Split("/"c).Skip(1)
                       objNode.Expand()
                       objNode = objNode.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = strPart)
                   Next
                   objTree.SelectedNode = objNode
                   f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Drops the paths onto the folder list, as Explorer does.</summary>
    Private Shared Sub Drop(ByVal f As frmFileList, ByVal ParamArray strPaths As String())
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, strPaths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        ' OnDragDrop is protected, so it is invoked by reflection on the folder list. This raises
        ' the form's DragDrop handlers as a real drop would.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.lstFolder, {e})
    End Sub

    Private Shared Function Ticked(ByVal f As frmFileList) As String()
        Return Names(f.lstExtension.CheckedItems)
    End Function

    ''' <summary>The list sheet's rows below the header as "B|H" (name and full name), sorted.</summary>
    Private Shared Function Listed(ByVal objSh As Excel.Worksheet) As String()
        ' The last used row comes from SpecialCells. Range(2, intLast - 1) yields rows 2 to
        ' intLast, the data below the header.
        Dim intLast As Integer = objSh.Range("A1").SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row
        ' The rows are sorted because the order of the files on the sheet is not asserted.
        Return Enumerable.Range(2, intLast - 1).Select(Function(r) CStr(objSh.Range("B" & r).Value) & "|" & CStr(objSh.Range("H" & r).Value)).OrderBy(Function(s) s).ToArray()
    End Function

    <Test>
    Public Sub FileListSheetOfAFolderChosenInTheDialog()
        Start()
        Dim strDir As String = MakeFiles()
        Dim Work = Sub(f As frmFileList)
                       ' This fills the extension list that the filter below ticks from.
                       f.cmdAddOffice.PerformClick()
                       ' This opens the folder dialog, which PickFolder answers with strDir.
                       f.cmdFolderAdd.PerformClick()
                       f.lstFolder.SelectedIndex = 0
                       ' With pdf unticked and the filter on, b.PDF drops out. c.csv is absent
                       ' from the expected list too.
                       f.lstExtension.SetItemChecked(f.lstExtension.Items.IndexOf("pdf"), False)
                       f.chkExtension.Checked = True
                       f.chkFolderSub.Checked = True
                       ' Links are on, so each listed row gets two hyperlinks: three rows give the
                       ' six asserted below.
                       f.chkLink.Checked = True
                       f.cmdSerach.PerformClick()
                       f.Close()
                   End Sub
        ' The answers run in order: the list form, the folder dialog inside it, then Yes to the
        ' question before the list is made.
        Ui.Answer(Ui.OnForm(Of frmFileList)(Work), PickFolder(strDir), Ui.Yes)
        mRibbon.mnuFileList.PerformClick()

        Dim objSh As Excel.Worksheet = App.ActiveSheet
        ' The list sheet is expected to be added in front of the existing sheets.
        Assert.That(Names(App.ActiveWorkbook.Sheets), [Is].EqualTo({"Sheet3", "Sheet1", "Sheet2"}))
        Assert.That(Enumerable.Range(1, 8).Select(Function(c) objSh.Cells(1, c).Value),
            [Is].EqualTo({"No.", "ファイル名", "拡張子", "アクセス日時", "作成日時", "更新日時", "フォルダ名", "ファイル名(フル)"}))
        Assert.That(Listed(objSh), [Is].EqualTo({"a.txt|" & strDir & "/a.txt", "d.txt|" & strDir & "/sub/d.txt", "e.xlsx|" & strDir & "/sub/deep/e.xlsx"}))
        Dim intA As Integer = Enumerable.Range(2, 3).Single(Function(r) CStr(objSh.Range("B" & r).Value) = "a.txt")
        ' Column A holds the row number minus one, column C the extension without its dot and
        ' column G the folder.
        Assert.That({objSh.Range("A" & intA).Value, objSh.Range("C" & intA).Value, objSh.Range("G" & intA).Value}, [Is].EqualTo({intA - 1, "txt", strDir}))
        Assert.That(CStr(objSh.Range("F" & intA).Value), [Is].EqualTo(File.GetLastWriteTime(strDir & "/a.txt").ToString("yyyy/MM/dd HH:mm:ss")))
        Assert.That(Enumerable.Range(1, objSh.Hyperlinks.Count).Select(Function(i) objSh.Hyperlinks(i).Range.Address & ">" & objSh.Hyperlinks(i).Address).Where(Function(s) s.Contains("$" & intA & ">")),
            [Is].EqualTo({"$B$" & intA & ">" & strDir & "/a.txt", "$G$" & intA & ">" & strDir}))
        Assert.That(objSh.Hyperlinks.Count, [Is].EqualTo(6))
        ' The formatting the code sets.
        Assert.That(objSh.Range("B1").ColumnWidth, [Is].EqualTo(50))
        Assert.That(objSh.Range("H4").WrapText, [Is].True)
        Assert.That(objSh.Range("E4").HorizontalAlignment, [Is].EqualTo(-4131))
        Assert.That(objSh.Range("H1").Interior.Color, [Is].EqualTo(16772300))
        Assert.That(objSh.AutoFilterRange.Address, [Is].EqualTo("$A$1:$H$4"))
        Assert.That(objSh.Range("H4").Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight, [Is].EqualTo(2), "thin")
        Assert.That(objSh.Range("Z9").Font.Name, [Is].EqualTo("ＭＳ Ｐゴシック"))
        ' Freezing at B2 shows as one split row and one split column.
        Assert.That({App.ActiveWindow.SplitRow, App.ActiveWindow.SplitColumn}, [Is].EqualTo({1, 1}), "frozen at B2")
    End Sub

    <Test>
    Public Sub FolderDropsAreCheckedAndAFolderOpensInExplorer()
        Start()
        Dim strDir As String = MakeFiles()
        Directory.CreateDirectory(Path.Combine(strDir, "Up"))
        ' This is created under the working folder's "C:" directory so the dropped path exists.
        ' The add-in is still expected to refuse it.
        Directory.CreateDirectory(Path.Combine("C:", "Windows"))
        Dim strSeen As New List(Of String)
        Dim Work = Sub(f As frmFileList)
                       f.cmdAddOffice.PerformClick()
                       Dim eText As New DragEventArgs(New DataObject(DataFormats.Text, "x"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
                       GetType(Control).GetMethod("OnDragEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.lstFolder, {eText})
                       ' A text drag must be refused with no drop effect.
                       strSeen.Add(eText.Effect.ToString)
                       Drop(f, Path.Combine(strDir, "a.txt"))
                       Drop(f, strDir, Path.Combine(strDir, "sub"))
                       Drop(f, "C:\")
                       Drop(f, "C:\Windows")
                       ' A file, two folders at once and the two refused folders each raised a
                       ' message and added nothing: "0 0".
                       strSeen.Add(f.lstFolder.Items.Count & " " & Ticked(f).Length)
                       Drop(f, Path.Combine(strDir, "Up"))
                       ' Adding the first folder shows it lower-cased and ticks all 12 extensions.
                       strSeen.Add(String.Join(",", Names(f.lstFolder.Items)) & " " & Ticked(f).Length)
                       f.lstExtension.SetItemChecked(0, False)
                       Drop(f, Path.Combine(strDir, "Up"))
                       ' Dropping the same folder again adds no second entry and leaves the one
                       ' unticked extension as it is: "1 11".
                       strSeen.Add(f.lstFolder.Items.Count & " " & Ticked(f).Length)
                       Drop(f, strDir)
                       f.lstFolder.SelectedIndex = 1
                       f.cmdOpenFolder.PerformClick()
                       f.lstFolder.SelectedIndex = 0
                       f.cmdFolderDelete.PerformClick()
                       strSeen.Add(String.Join(",", Names(f.lstFolder.Items)))
                       f.Close()
                   End Sub
        ' One OK is queued for each of the four refusal messages.
        Ui.Answer(Ui.OnForm(Of frmFileList)(Work), Ui.OK, Ui.OK, Ui.OK, Ui.OK)
        mRibbon.mnuFileList.PerformClick()

        Assert.That(Ui.Messages, [Is].EqualTo({"ファイルは追加できません.", "複数は設定できません.",
            "このフォルダは追加できません" & vbCrLf & "C:\", "このフォルダは追加できません" & vbCrLf & "C:\Windows"}))
        Assert.That(strSeen, [Is].EqualTo({"None", "0 0", strDir & "/up 12", "1 11", strDir}), "text refused; lowercased; all ticked when one is added")
        Assert.That(Opened(1), [Is].EqualTo({strDir}))
    End Sub

    <Test>
    Public Sub ExtensionsAndEachFoldersSettingsAreSavedAndComeBack()
        Start()
        Dim strDir As String = MakeFiles()
        Dim strSub As String = Path.Combine(strDir, "sub")
        Dim strSeen As New List(Of String)
        Dim Options = Function(f As frmFileList) f.chkLink.Checked & " " & f.chkExtension.Checked & " " & f.chkFolderSub.Checked & " " & String.Join(",", Ticked(f))
        Dim Work = Sub(f As frmFileList)
                       ' " CSV " is expected to be trimmed and lower-cased. The second "csv" is a
                       ' duplicate and must not add a second entry.
                       f.txtExtension.Text = " CSV "
                       f.cmdExtensionAdd.PerformClick()
                       f.txtExtension.Text = "csv"
                       f.cmdExtensionAdd.PerformClick()
                       f.cmdAddOffice.PerformClick()
                       f.lstExtension.SelectedItem = "ppt"
                       f.cmdExtensionDelete.PerformClick()
                       strSeen.Add(String.Join(",", Names(f.lstExtension.Items)))
                       f.cmdSelectAll.PerformClick()
                       ' Select all ticks every extension, 12 in all.
                       strSeen.Add(Ticked(f).Length.ToString)
                       f.cmdUnSelectAll.PerformClick()
                       strSeen.Add(Ticked(f).Length.ToString)
                       Drop(f, strDir)
                       Drop(f, strSub)
                       f.lstFolder.SelectedIndex = 0
                       f.chkLink.Checked = True
                       f.chkFolderSub.Checked = True
                       f.cmdUnSelectAll.PerformClick()
                       f.lstExtension.SetItemChecked(f.lstExtension.Items.IndexOf("csv"), True)
                       f.lstExtension.SetItemChecked(f.lstExtension.Items.IndexOf("txt"), True)
                       ' The link, subfolder and csv+txt choices are saved for folder 0 only.
                       f.cmdSave.PerformClick()
                       f.lstFolder.SelectedIndex = 1
                       ' Folder 1 has no saved settings, so its options clear while the ticks
                       ' stay: "False False False csv,txt".
                       strSeen.Add(Options(f))
                       f.cmdSelectAll.PerformClick()
                       f.lstFolder.SelectedIndex = 0
                       ' Ticking all on folder 1 and then returning to folder 0 must restore
                       ' folder 0's saved options and ticks.
                       strSeen.Add(Options(f))
                       f.Close()
                   End Sub
        ' The second answer belongs to the second click. It checks that both folders and all 12
        ' extensions return on a fresh open, with none ticked.
        Ui.Answer(Ui.OnForm(Of frmFileList)(Work), Ui.OnForm(Of frmFileList)(Sub(f)
                                                                                  strSeen.Add(String.Join(",", Names(f.lstFolder.Items)) & " " & f.lstExtension.Items.Count & " " & Ticked(f).Length)
                                                                                  f.Close()
                                                                              End Sub))
        mRibbon.mnuFileList.PerformClick()
        ' Each click opens the form once and takes the next queued answer.
        mRibbon.mnuFileList.PerformClick()

        Assert.That(strSeen, [Is].EqualTo({"csv,doc,docx,pdf,ppsm,ppsx,pptm,pptx,txt,xls,xlsm,xlsx", "12", "0",
            "False False False csv,txt", "True False True csv,txt", strDir & "," & strSub & " 12 0"}),
            "a folder without saved settings clears the options only; the lists come back on the next start")
    End Sub

    <Test>
    Public Sub SearchWithoutFilterListsEveryFileAndKeepsItsTimesAndCount()
        Start()
        Dim strDir As String = MakeFiles()
        Dim strSeen As New List(Of String)
        Dim objSh As Excel.Worksheet = Nothing
        Dim Work = Sub(f As frmFileList)
                       f.cmdAddOffice.PerformClick()
                       Drop(f, strDir)
                       Drop(f, Path.Combine(strDir, "sub"))
                       f.lstFolder.SelectedIndex = 0
                       f.chkExtension.Checked = True
                       f.cmdUnSelectAll.PerformClick()
                       ' The filter is on with nothing ticked, so the search stops with a message
                       ' answered by OK.
                       f.cmdSerach.PerformClick()
                       f.chkExtension.Checked = False
                       ' Without the filter, the search first asks for confirmation. The queued No
                       ' cancels it, so the sheet count stays at 2.
                       f.cmdSerach.PerformClick()
                       strSeen.Add(App.ActiveWorkbook.Sheets.Count.ToString)
                       ' Yes creates the list of the top folder only, since subfolders were never
                       ' turned on here.
                       f.cmdSerach.PerformClick()
                       strSeen.Add(f.txtPrevTimeFrom.Text & "|" & f.txtPrevTimeTo.Text & "|" & f.txtPrevMinute.Text & "|" & f.txtFileCount.Text)
                       objSh = App.ActiveSheet
                       ' Closing the book lets the next search fail when saving, which shows the
                       ' failure message answered by the last OK.
                       App.ActiveWorkbook.Close()
                       f.cmdSerach.PerformClick()
                       strSeen.Add(f.txtPrevTimeFrom.Text & "|" & f.txtPrevTimeTo.Text & "|" & f.txtPrevMinute.Text & "|" & f.txtFileCount.Text)
                       f.lstFolder.SelectedIndex = 1
                       ' Moving to the other folder and back reloads folder 0's saved run details,
                       ' which come back with a leading space on each field.
                       f.lstFolder.SelectedIndex = 0
                       strSeen.Add(f.txtPrevTimeFrom.Text & "|" & f.txtPrevTimeTo.Text & "|" & f.txtPrevMinute.Text & "|" & f.txtFileCount.Text)
                       f.Close()
                   End Sub
        ' The answers, in order: the form, OK for the no-extension message, No, Yes, Yes for the
        ' three confirmations, and OK for the failure.
        Ui.Answer(Ui.OnForm(Of frmFileList)(Work), Ui.OK, Ui.No, Ui.Yes, Ui.Yes, Ui.OK)
        mRibbon.mnuFileList.PerformClick()

        Assert.That(Ui.Messages.Take(4), [Is].EqualTo({"拡張子が指定されていません.", "リストを作成します.", "リストを作成します.", "リストを作成します."}))
        Assert.That(Ui.Messages(4), [Does].StartWith("SerchFolder.Save.で処理エラーがありました."), "no workbook: the failure is told")
        Assert.That(strSeen(0), [Is].EqualTo("2"), "No adds no sheet")
        Assert.That(Listed(objSh), [Is].EqualTo({"a.txt|" & strDir & "/a.txt", "b.PDF|" & strDir & "/b.PDF", "c.csv|" & strDir & "/c.csv"}), "top folder only")
        Assert.That(objSh.Hyperlinks.Count, [Is].EqualTo(0))
        Dim strTimes As String() = strSeen(1).Split("|"c)
        ' The first two fields are the run's start and end times.
        Assert.That(strTimes.Take(2), Has.All.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d$"), "from, to")
        Assert.That(strTimes(2), [Does].Match("^\d+$"), "minutes")
        Assert.That(strTimes(3), [Is].EqualTo("3"), "files listed")
        ' The failed run must not overwrite the last good run's times or count.
        Assert.That(strSeen(2), [Is].EqualTo(strSeen(1)), "a failed run keeps the last run's")
        Assert.That(strSeen(3), [Is].EqualTo(" " & String.Join("| ", strTimes)), "saved with the folder")
    End Sub
End Class
