''' <summary>J1: the ribbon's Load (licence check, settings read, settings dialog once).</summary>
Public Class StartTests
    Inherits AddInTest

    <Test>
    Public Sub WithoutSettingsTheSettingsDialogOpensOnce()
        ' Counts the settings dialogs seen during the load. Only one answer is queued, so a second
        ' dialog would get no answer and be recorded in Ui.Unexpected, which fails the TearDown.
        Dim intShown As Integer = 0
        Ui.Answer(Ui.OnForm(Of frmSetting)(Sub(f)
                                                  intShown += 1
                                                  f.Close()
                                              End Sub))
        ' The answer must be queued before LoadAddIn, because the dialog opens while the add-in
        ' loads and the timer answers it from inside that modal loop.
        Dim objRibbon As aldafenRibbonBenry = LoadAddIn(MakeBook("start.xlsx", {"Sheet1"}))

        Assert.That(intShown, [Is].EqualTo(1))
        ' The dialog was closed without saving, so the test expects the settings to stay marked as
        ' not OK.
        Assert.That(basBenry.piSt.bolSettingOK, [Is].False)
        Assert.That(objRibbon.mnuTopBenry.Enabled, [Is].True, "this PC is not in the NG domain")
    End Sub

    <Test>
    Public Sub WithSettingsTheyAreReadAndClampedWithoutDialog()
        Directory.CreateDirectory(SettingsFolder)
        ' Each line is KEY:value, written in Shift-JIS so the Japanese user name survives the
        ' read. The values are set out of range to test clamping: ROW_HEIGHT 1.5 is expected to
        ' read back as 2 and FONT_SIZE 5 as 8.
        File.WriteAllLines(Path.Combine(SettingsFolder, "solriZo_Setting.ini"),
            {"COMPANY_NAME:Galratec", "USER_NAME:山田", "FOOTER:sig", "COL_WIDTH:2", "ROW_HEIGHT:1.5", "FONT_SIZE:5", "FONT_NAME:Arial"},
            System.Text.Encoding.GetEncoding("Shift-JIS"))

        ' No answer is queued here, so any dialog during this load would end up in Ui.Unexpected.
        Dim objRibbon As aldafenRibbonBenry = LoadAddIn(MakeBook("start.xlsx", {"Sheet1"}))

        With basBenry.piSt
            Assert.That(.bolSettingOK, [Is].True)
            Assert.That(.strCompanyName, [Is].EqualTo("Galratec"))
            Assert.That(.strUserName, [Is].EqualTo("山田"))
            Assert.That(.sgnColW, [Is].EqualTo(3.5), "below 3 falls back to 3.5")
            Assert.That(.sgnRowH, [Is].EqualTo(2))
            Assert.That(.sgnFontSize, [Is].EqualTo(8))
            Assert.That(.strFontName, [Is].EqualTo("Arial"))
            Assert.That(.strFontBold, [Is].EqualTo("普通"), "no FONT_BOLD line keeps the start value")
        End With
        Assert.That(objRibbon.cmdSetRows.Visible, [Is].True)
    End Sub
End Class
