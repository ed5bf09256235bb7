Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The ribbon commands that work on the active workbook: J3-J9, J14, J19, clicked on the ribbon
''' that ThisAddIn creates, with settings and layout saved by the add-in's own functions.
''' </summary>
Public Class SheetCommandTests
    Inherits AddInTest

    ''' <summary>
    ''' Excel header/footer font code that the add-in puts at the start of each section it writes.
    ''' The expected strings below are built from it.
    ''' </summary>
    Private Const FONT As String = "&""ＭＳ Ｐゴシック,標準"""
    ''' <summary>
    ''' Stamp with a creation line and a change line. The change line ends in a counter of 3 in
    ''' parentheses after three spaces. The date command rewrites the change date and adds one to
    ''' that counter.
    ''' </summary>
    Private Const STAMP As String = FONT & "作成日:2026/01/02 10:00" & vbLf & "変更日:2026/01/05   (3)"
    ''' <summary>
    ''' Ribbon returned by LoadAddIn in Start. Every command test clicks its controls, so Start must
    ''' run first.
    ''' </summary>
    Private mRibbon As aldafenRibbonBenry

    ''' <summary>
    ''' Today in the same yyyy/MM/dd form the stamps use, so the expected text matches whatever day
    ''' the tests run.
    ''' </summary>
    Private Shared ReadOnly Property Today As String
        Get
            Return Format(Now, "yyyy/MM/dd")
        End Get
    End Property

    ''' <summary>
    ''' Looks a sheet up by name in whichever workbook is active, so it reaches the book opened by
    ''' Start.
    ''' </summary>
    Private Function Sheet(ByVal strName As String) As Excel.Worksheet
        Return App.ActiveWorkbook.Sheets(strName)
    End Function

    ''' <summary>
    ''' Takes six strings in the order top left, center and right, then bottom left, center and
    ''' right. Fewer than six throws on the indexing. Settings and layout are saved first, then the
    ''' two-sheet book is made and the add-in is loaded on it.
    ''' </summary>
    Private Sub Start(ByVal ParamArray layout As String())
        SaveSettings("Galratec", "山田", "sig")
        Dim inf As New basBenry.pinfSettingLayout With {.sgnHeader = 0.8, .sgnFooter = 0.5, .sgnTop = 2, .sgnUnder = 1.5,
            .sgnLeft = 0.5, .sgnRight = 0.5, .strTopL = layout(0), .strTopC = layout(1), .strTopR = layout(2),
            .strLowL = layout(3), .strLowC = layout(4), .strLowR = layout(5), .strPageFormat = "? / ?", .intLogoPar = 100}
        basBenry.pGetSaveSettingLayout(basComm.eGetSave.eSave, inf)
        ' Sheet1 holds values in A1, B2 and C4, so its used block ends at row 4 and column C.
        ' Sheet2 holds only A1. The row-height and error-mark tests rely on this.
        mRibbon = LoadAddIn(MakeBook("book.xlsx", {"Sheet1", "A1=見出し", "B2=2", "C4=x"}, {"Sheet2", "A1=y"}))
    End Sub

    Private Sub StartWithStamps()
        ' Only top right gets the update-date item. Both sheets then carry the same stamp, so a
        ' test can tell whether a command touched one sheet or both.
        Start("", "", basBenry.pMSG_UPDATE_DATE, "", "", "")
        Sheet("Sheet1").PageSetup.RightHeader = STAMP
        Sheet("Sheet2").PageSetup.RightHeader = STAMP
    End Sub

    <Test>
    Public Sub ChangeDateCountsUpTheStampOfTheActiveSheet()
        StartWithStamps()
        ' The menu item changes the active sheet without asking. The change date becomes today and
        ' counter 3 becomes 4, while the font code and creation line stay, and Sheet2 keeps its
        ' stamp.
        mRibbon.mnuHeaderChageYMD.PerformClick()

        Assert.That(Sheet("Sheet1").PageSetup.RightHeader, [Is].EqualTo(FONT & "作成日:2026/01/02 10:00" & vbLf & "変更日:" & Today & "   (4)"))
        Assert.That(Sheet("Sheet2").PageSetup.RightHeader, [Is].EqualTo(STAMP))
    End Sub

    <Test>
    Public Sub ChangeDateButtonAsksFirst()
        StartWithStamps()
        ' The button version asks first, and a No answer must leave the stamp exactly as it was.
        Ui.Answer(Ui.No)
        mRibbon.cmdHeaderChageYMD.PerformClick()
        Assert.That(Sheet("Sheet1").PageSetup.RightHeader, [Is].EqualTo(STAMP))

        Ui.Answer(Ui.Yes)
        mRibbon.cmdHeaderChageYMD.PerformClick()
        Assert.That(Sheet("Sheet1").PageSetup.RightHeader, [Does].EndWith("   (4)"))
    End Sub

    <Test>
    Public Sub ChangeDateRules()
        StartWithStamps()
        Dim objPs As Excel.PageSetup = Sheet("Sheet1").PageSetup
        ' A stamp with no font code and no counter is still updated, and the counter starts at (2)
        ' after three spaces.
        objPs.RightHeader = "作成日:2026/01/02" & vbLf & "変更日:2026/01/05"
        mRibbon.mnuHeaderChageYMD.PerformClick()
        Assert.That(objPs.RightHeader, [Is].EqualTo("作成日:2026/01/02" & vbLf & "変更日:" & Today & "   (2)"), "no counter yet")

        ' Without both labels, the header is left as it is.
        objPs.RightHeader = "作成日:2026/01/02 only"
        mRibbon.mnuHeaderChageYMD.PerformClick()
        Assert.That(objPs.RightHeader, [Is].EqualTo("作成日:2026/01/02 only"), "without both labels")
    End Sub

    <Test>
    Public Sub ChangeDateOnAllSheetsAfterYes()
        StartWithStamps()
        ' No on the all-sheets question leaves every sheet alone. Yes moves each counter from 3 to
        ' 4.
        Ui.Answer(Ui.No)
        mRibbon.mnuHeaderChageYMDAll.PerformClick()
        Assert.That(Sheet("Sheet2").PageSetup.RightHeader, [Is].EqualTo(STAMP))

        Ui.Answer(Ui.Yes)
        mRibbon.mnuHeaderChageYMDAll.PerformClick()
        Assert.That(Sheet("Sheet1").PageSetup.RightHeader, [Does].EndWith("   (4)"))
        Assert.That(Sheet("Sheet2").PageSetup.RightHeader, [Does].EndWith("   (4)"))
    End Sub

    <Test>
    Public Sub StandardLayoutOnTheActiveSheet()
        ' All six positions are filled, so one click shows how each item is written. The company
        ' name appears as text and the logo as an &G picture. The stamps start with counter (1).
        ' The file name becomes FileName:&F, the "? / ?" page format becomes &P / &N, and the
        ' signature appears as text.
        Start(basBenry.pMSG_COMPANY_NAME, basBenry.pMSG_COMPANY_LOGO, basBenry.pMSG_UPDATE_DATE,
              basBenry.pMSG_FILE_NAME, basBenry.pMSG_PAGENO, basBenry.pMSG_SIGNATURE)
        Dim strLogo As String = Path.Combine(TestEnvironment.Home, "logo.jpg")
        ' The logo is copied into the test home and saved as the logo setting, so the header
        ' picture's Filename can be compared with this path.
        File.Copy(Path.Combine(TestContext.CurrentContext.TestDirectory, "logo.png"), strLogo, True)
        basBenry.pGetSaveSettingFileLogo(basComm.eGetSave.eSave, strLogo)

        mRibbon.nmuStandard.PerformClick()

        With Sheet("Sheet1").PageSetup
            Assert.That(.LeftHeader, [Is].EqualTo(FONT & "Galratec"))
            Assert.That(.CenterHeader, [Is].EqualTo("&G"))
            Assert.That(.CenterHeaderPicture.Filename, [Is].EqualTo(strLogo))
            ' CropRight stays 0 with the logo percent saved as 100 in Start.
            Assert.That(.CenterHeaderPicture.CropRight, [Is].EqualTo(0), "the logo is not cut")
            Assert.That(.RightHeader, [Does].StartWith(FONT & "作成日:" & Today))
            Assert.That(.RightHeader, [Does].EndWith(vbLf & "変更日:" & Today & "   (1)"))
            Assert.That(.LeftFooter, [Is].EqualTo(FONT & "FileName:&F"))
            Assert.That(.CenterFooter, [Is].EqualTo(FONT & "&P / &N"))
            Assert.That(.RightFooter, [Is].EqualTo(FONT & "sig"))
        End With
        ' The active-sheet command leaves Sheet2's header empty.
        Assert.That(Sheet("Sheet2").PageSetup.LeftHeader, [Is].Empty)
    End Sub

    <Test>
    Public Sub StandardLayoutOnAllSheetsAfterYes()
        ' Sheet name is written as &A and user name as the saved user, on both sheets but only
        ' after Yes.
        Start(basBenry.pMSG_SHEET_NAME, "", "", "", "", basBenry.pMSG_USER_NAME)
        Ui.Answer(Ui.No)
        mRibbon.nmuStandardAll.PerformClick()
        Assert.That(Sheet("Sheet2").PageSetup.LeftHeader, [Is].Empty)

        Ui.Answer(Ui.Yes)
        mRibbon.nmuStandardAll.PerformClick()
        For Each strName As String In {"Sheet1", "Sheet2"}
            Assert.That(Sheet(strName).PageSetup.LeftHeader, [Is].EqualTo(FONT & "&A"))
            Assert.That(Sheet(strName).PageSetup.RightFooter, [Is].EqualTo(FONT & "山田"))
        Next
    End Sub

    <Test>
    Public Sub SelectStringCases()
        basBenry.piSt.strCompanyName = "Galratec"
        ' The page item depends on the second argument: the current format gives &P and the total
        ' format gives &P / &N. The none item gives empty text and the confidential items give
        ' fixed labels. The create date starts with today and a space. The logo item and unknown
        ' text come back unchanged.
        Assert.That(basBenry.pGetSelectString(basBenry.pMSG_PAGENO, basBenry.pMSG_PAGE_FORMAT_CURR), [Is].EqualTo("&P"))
        Assert.That(basBenry.pGetSelectString(basBenry.pMSG_PAGENO, basBenry.pMSG_PAGE_FORMAT_TOTAL), [Is].EqualTo("&P / &N"))
        Assert.That(basBenry.pGetSelectString(basBenry.pMSG_NON, ""), [Is].Empty)
        Assert.That(basBenry.pGetSelectString(basBenry.pMSG_CONDIDENTIAL, ""), [Is].EqualTo("(Confidential)"))
        Assert.That(basBenry.pGetSelectString(basBenry.pMSG_社外秘, ""), [Is].EqualTo("[社外秘(公開不可)]"))
        Assert.That(basBenry.pGetSelectString(basBenry.pMSG_CREATE_DATE, ""), [Does].StartWith("作成日:" & Today & " "))
        Assert.That(basBenry.pGetSelectString(basBenry.pMSG_COMPANY_LOGO, ""), [Is].EqualTo(basBenry.pMSG_COMPANY_LOGO))
        Assert.That(basBenry.pGetSelectString("free text", ""), [Is].EqualTo("free text"))
    End Sub

    <Test>
    Public Sub LayoutFileFallBacks()
        Directory.CreateDirectory(SettingsFolder)
        ' HEADER 0 and FOTTER -1 fall back to 0.8 and 0.5, and TOP 0 falls back to 1.0. UNDER 2.5
        ' and PAPER_A4 true are taken as written. An empty PAGE_FORMAT stays empty, and LOGO_PAR 0
        ' becomes 100.
        File.WriteAllLines(Path.Combine(SettingsFolder, "solriZo_SettingPint.ini"),
            {"HEADER:0", "FOTTER:-1", "TOP:0", "UNDER:2.5", "PAPER_A4:true", "PAGE_FORMAT:", "LOGO_PAR:0"})
        Dim inf As New basBenry.pinfSettingLayout
        Assert.That(basBenry.pGetSaveSettingLayout(basComm.eGetSave.eGet, inf), [Is].EqualTo(basComm.eRetCode.ok))
        Assert.That(inf.sgnHeader, [Is].EqualTo(0.8F))
        Assert.That(inf.sgnFooter, [Is].EqualTo(0.5F))
        Assert.That(inf.sgnTop, [Is].EqualTo(1.0F), "TOP falls back to 1.0, not the 2.0 preset")
        Assert.That(inf.sgnUnder, [Is].EqualTo(2.5F))
        Assert.That(inf.bolPaperA4, [Is].True)
        Assert.That(inf.strPageFormat, [Is].Empty)
        Assert.That(inf.intLogoPar, [Is].EqualTo(100))

        ' A file holding only LOGO_PAR -20 keeps the negative value, so a negative logo percent is
        ' not replaced the way zero is.
        File.WriteAllLines(Path.Combine(SettingsFolder, "solriZo_SettingPint.ini"), {"LOGO_PAR:-20"})
        basBenry.pGetSaveSettingLayout(basComm.eGetSave.eGet, inf)
        Assert.That(inf.intLogoPar, [Is].EqualTo(-20), "negatives are kept")
    End Sub

    <Test>
    Public Sub ColumnWidthAfterYes()
        Start("", "", "", "", "", "")
        basBenry.piSt.sgnColW = 8.5
        basBenry.piSt.sgnFontSize = 12
        Dim objSh As Excel.Worksheet = Sheet("Sheet1")
        objSh.Range("C4").Select()
        ' Two answers, one per click. After No, column B keeps its width. After Yes, every column
        ' becomes the saved 8.5, the font size becomes 12 down to the last cell, the selection
        ' returns to C4, and the message names 8.5.
        Ui.Answer(Ui.No, Ui.Yes)
        mRibbon.mnuSetColumn.PerformClick()
        Assert.That(objSh.Range("B1").ColumnWidth, [Is].Not.EqualTo(8.5))

        mRibbon.mnuSetColumn.PerformClick()
        Assert.That(objSh.Cells.ColumnWidth, [Is].EqualTo(8.5))
        Assert.That(objSh.Range("XFD1048576").Font.Size, [Is].EqualTo(12))
        Assert.That(App.ActiveCell.Address, [Is].EqualTo("$C$4"))
        Assert.That(Ui.Messages(0), [Does].Contain("8.5 に変更します."))
    End Sub

    <Test>
    Public Sub RowHeightPadsUsedRowsAndIsSaved()
        Start("", "", "", "", "", "")
        Dim objSh As Excel.Worksheet = Sheet("Sheet1")
        ' A two-line value makes row 2 twice the 13.5 default before padding.
        objSh.Range("B2").Value = "two" & vbLf & "lines"
        ' Typing 4 adds 4 points to each row from 1 to the last used row, 4, leaving row 5 alone.
        ' The value is kept in piSt.sgnRowH and written as ROW_HEIGHT:4.
        Ui.Answer(Ui.Type("4"))
        mRibbon.cmdSetRows.PerformClick()

        Assert.That(objSh.Rows("1:1").RowHeight, [Is].EqualTo(13.5 + 4))
        Assert.That(objSh.Rows("2:2").RowHeight, [Is].EqualTo(27 + 4))
        Assert.That(objSh.Rows("4:4").RowHeight, [Is].EqualTo(13.5 + 4), "C4 is the last used row")
        Assert.That(objSh.Rows("5:5").RowHeight, [Is].EqualTo(13.5))
        Assert.That(basBenry.piSt.sgnRowH, [Is].EqualTo(4))
        Assert.That(File.ReadAllLines(Path.Combine(SettingsFolder, "solriZo_Setting.ini")), Has.Member("ROW_HEIGHT:4"))
    End Sub

    <Test>
    Public Sub RowHeightOutsideTwoToNineChangesNothing()
        Start("", "", "", "", "", "")
        Dim objSh As Excel.Worksheet = Sheet("Sheet1")
        ' 1 and 10 fall outside the accepted 2 to 9, so neither click changes a row and the saved
        ' ROW_HEIGHT stays 3.
        Ui.Answer(Ui.Type("1"), Ui.Type("10"))
        mRibbon.mnuSetRows.PerformClick()
        mRibbon.mnuSetRows.PerformClick()

        Assert.That(objSh.Rows("1:1").RowHeight, [Is].EqualTo(13.5))
        Assert.That(File.ReadAllLines(Path.Combine(SettingsFolder, "solriZo_Setting.ini")), Has.Member("ROW_HEIGHT:3"))
    End Sub

    <Test>
    Public Sub SheetNameFormulaIntoTheActiveCell()
        Start("", "", "", "", "", "")
        Sheet("Sheet1").Range("B3").Select()
        ' The formula yields the sheet name, meaning the text after ']' in the CELL filename
        ' result.
        mRibbon.mnuSetSheetName.PerformClick()
        Assert.That(Sheet("Sheet1").Range("B3").Value,
            [Is].EqualTo("=RIGHT(CELL(""filename"",A1),LEN(CELL(""filename"",A1))-FIND(""]"", CELL(""filename"",A1)))"))
    End Sub

    <Test>
    Public Sub LastSheetBecomesActive()
        Start("", "", "", "", "", "")
        ' The last sheet here is Sheet2.
        mRibbon.mnuSheetLast.PerformClick()
        Assert.That(App.ActiveSheet.Name, [Is].EqualTo("Sheet2"))
    End Sub

    <Test>
    Public Sub ErrorMarksIgnoredAfterYes()
        Start("", "", "", "", "", "")
        Dim objSh As Excel.Worksheet = Sheet("Sheet1")
        ' No leaves C4's number-as-text check active.
        Ui.Answer(Ui.No)
        mRibbon.mnuDeleteErrMark.PerformClick()
        Assert.That(objSh.Range("C4").Errors(Excel.XlErrorChecks.xlNumberAsText).Ignore, [Is].False)

        ' Yes confirms the command and OK closes its final message. Checks 1 to 7 are then ignored
        ' on the whole block from A1 to C4, including empty B3. D4 lies outside that block and
        ' keeps its checks.
        Ui.Answer(Ui.Yes, Ui.OK)
        mRibbon.mnuDeleteErrMark.PerformClick()
        For Each strCell As String In {"A1", "C4", "B3"}
            For intCheck As Integer = 1 To 7
                Assert.That(objSh.Range(strCell).Errors(intCheck).Ignore, [Is].True, strCell & " check " & intCheck)
            Next
        Next
        Assert.That(objSh.Range("D4").Errors(1).Ignore, [Is].False, "outside A1 to the last cell")
        Assert.That(Ui.Messages.Last(), [Is].EqualTo("終了しました."))
    End Sub
End Class
