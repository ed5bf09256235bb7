' Stand-in for Windows Explorer (explorer.exe), written for this project: there is no Explorer
' here. It opens nothing; it appends the path it was asked to open to
' <temp>/solriZo-standins/opened.log as "explorer.exe<TAB><path>".
Imports System.IO

Module Program
    Sub Main(ByVal args As String())
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "solriZo-standins")
        Directory.CreateDirectory(strFolder)
        File.AppendAllText(Path.Combine(strFolder, "opened.log"), "explorer.exe" & vbTab & String.Join(" ", args) & vbLf)
    End Sub
End Module
