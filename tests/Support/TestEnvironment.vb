Imports Microsoft.Office.Tools
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The places Windows gives the add-in, made fresh for the test run as the host's start makes
''' them: the user's AppData and desktop under a temporary home, a working folder holding the
''' Explorer stand-in and a "C:" folder.
''' </summary>
<SetUpFixture>
Public Class TestEnvironment
    Public Shared Home As String
    Public Shared Desktop As String

    <OneTimeSetUp>
    Public Sub Prepare()
        Home = Path.Combine(Path.GetTempPath(), "solriZo-tests-" & Guid.NewGuid().ToString("N"))
        Desktop = Path.Combine(Home, "Desktop")
        Directory.CreateDirectory(Desktop)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, "AppData"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Desktop)
        Dim strHere As String = Path.GetDirectoryName(GetType(TestEnvironment).Assembly.Location)
        Directory.SetCurrentDirectory(strHere)
        Directory.CreateDirectory(Path.Combine(strHere, "C:"))
    End Sub

    <OneTimeTearDown>
    Public Sub CleanUp()
        Directory.Delete(Home, True)
    End Sub
End Class

''' <summary>Each test starts with no settings, no dialogs queued and empty stand-in logs.</summary>
Public MustInherit Class AddInTest
    Protected App As Excel.Application

    <SetUp>
    Public Sub FreshStart()
        Dim strSettings As String = Path.Combine(Environment.GetEnvironmentVariable("XDG_CONFIG_HOME"), "Galratec")
        If Directory.Exists(strSettings) Then Directory.Delete(strSettings, True)
        For Each strFile As String In Directory.GetFiles(TestEnvironment.Desktop)
            File.Delete(strFile)
        Next
        For Each strLog As String In {OpenedLog, Excel.Application.PrintLogPath}
            If File.Exists(strLog) Then File.Delete(strLog)
        Next
        Ui.Reset()
    End Sub

    <TearDown>
    Public Sub NothingUnexpected()
        If App IsNot Nothing Then App.Quit()
        App = Nothing
        Assert.That(Ui.Unexpected, [Is].Empty, "dialogs")
        Assert.That(Ui.Pending, [Is].EqualTo(0), "answers left unused")
    End Sub

    ''' <summary>Where the Explorer stand-in records what it was asked to open.</summary>
    Protected Shared ReadOnly Property OpenedLog As String
        Get
            Return Path.Combine(Path.GetTempPath(), "solriZo-standins", "opened.log")
        End Get
    End Property

    ''' <summary>The paths the Explorer stand-in was asked to open (it runs as its own process).</summary>
    Protected Shared Function Opened(ByVal intCount As Integer) As String()
        Dim datUntil As DateTime = Now.AddSeconds(20)
        Dim strLines As String() = {}
        Do
            If File.Exists(OpenedLog) Then strLines = File.ReadAllLines(OpenedLog)
            If strLines.Length >= intCount OrElse Now > datUntil Then Exit Do
            Threading.Thread.Sleep(100)
        Loop
        Return strLines.Select(Function(s) s.Split(vbTab(0))(1).Trim(""""c).Replace("\", "/")).ToArray()
    End Function

    ''' <summary>The settings folder the add-in uses.</summary>
    Protected Shared ReadOnly Property SettingsFolder As String
        Get
            Return Path.Combine(Environment.GetEnvironmentVariable("XDG_CONFIG_HOME"), "Galratec", "solriZo")
        End Get
    End Property

    ''' <summary>
    ''' Writes an .xlsx with ClosedXML: each sheet name, then its cell values as "A1=value".
    ''' </summary>
    Protected Shared Function MakeBook(ByVal strName As String, ParamArray sheets As String()()) As String
        Dim strFile As String = Path.Combine(TestEnvironment.Home, strName)
        Using objBook As New ClosedXML.Excel.XLWorkbook()
            For Each objSheet As String() In sheets
                Dim objWs = objBook.Worksheets.Add(objSheet(0))
                For Each strCell As String In objSheet.Skip(1)
                    Dim intAt As Integer = strCell.IndexOf("="c)
                    objWs.Cell(strCell.Substring(0, intAt)).Value = strCell.Substring(intAt + 1)
                Next
            Next
            objBook.SaveAs(strFile)
        End Using
        Return strFile
    End Function

    ''' <summary>
    ''' Starts the stand-in Excel on the book and loads the add-in as the host does; returns its
    ''' ribbon.
    ''' </summary>
    Protected Function LoadAddIn(ByVal strBook As String) As aldafenRibbonBenry
        App = New Excel.Application()
        App.Workbooks.Open(strBook)
        Dim objAddIn As AddInBase = AddInBase.Start(GetType(ThisAddIn), App)
        Return CType(objAddIn.Ribbons(0), aldafenRibbonBenry)
    End Function

    ''' <summary>Saves settings through the add-in's own settings file, as the settings dialog does.</summary>
    Protected Shared Sub SaveSettings(ByVal strCompany As String, ByVal strUser As String, ByVal strFooter As String)
        Dim inf As New basBenry.pinfSetting With {.strCompanyName = strCompany, .strUserName = strUser, .strFooter = strFooter,
            .sgnColW = 8.5, .sgnRowH = 3, .sgnFontSize = 10, .strFontName = "ＭＳ Ｐゴシック", .strFontBold = "標準", .strFileTemplate = ""}
        basBenry.pGetSaveSetting(basComm.eGetSave.eSave, inf)
    End Sub
End Class
