' Stand-in for Excel as the host program, written for this project: Excel cannot run here. It does
' Excel's part and no more: it makes the stand-in Excel application with a workbook (the .xlsx named
' on the command line, else a new book with a few sheets), loads the add-in the way Excel's VSTO
' runtime does (by its entry point's name), shows the ribbon on the workbook window and raises
' Click when a ribbon button is clicked.
Imports System.IO
Imports Microsoft.Office.Tools
Imports Excel = Microsoft.Office.Interop.Excel

Module Program
    Private Const ADDIN_ENTRY_POINT As String = "solriZo.ThisAddIn, solriZo"

    <STAThread>
    Sub Main(ByVal args As String())
        Dim strBook As String = ""
        If args.Length > 0 Then strBook = Path.GetFullPath(args(0))
        PrepareFolders()

        Application.EnableVisualStyles()
        Dim objApp As New Excel.Application()
        If strBook.Length > 0 Then
            objApp.Workbooks.Open(strBook)
        Else
            Dim objBook As Excel.Workbook = objApp.Workbooks.Add()
            objBook.Sheets.Add()
            objBook.Sheets.Add()
        End If
        objApp.Visible = True

        Dim objAddIn As AddInBase = AddInBase.Start(Type.GetType(ADDIN_ENTRY_POINT, True), objApp)
        objApp.HostWindow.Controls.Add(New RibbonBar(objAddIn.Ribbons))
        Application.Run(objApp.HostWindow)
        objApp.Quit()
    End Sub

    ''' <summary>
    ''' The places Windows has and the add-in relies on: the working folder is the host's own folder,
    ''' which holds the Explorer stand-in (explorer.exe) and a folder "C:" for the drive the add-in
    ''' names ("C:\" with MONO_IOMAP=all); the user's desktop exists.
    ''' </summary>
    Friend Sub PrepareFolders()
        Dim strHere As String = AppDomain.CurrentDomain.BaseDirectory
        Directory.SetCurrentDirectory(strHere)
        Directory.CreateDirectory(Path.Combine(strHere, "C:"))
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
    End Sub
End Module
