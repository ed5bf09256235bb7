Imports System.IO

Module basFile

    'ファイル/フォルダ共通モジュール

    ''' <summary>ファイルの情報 (Extend は拡張子 "." なし, Folder はフォルダのパス)</summary>
    Public Structure pinfFile
        Dim Name As String
        Dim Extend As String
        Dim DateAccess As DateTime
        Dim DateCreate As DateTime
        Dim DateWrite As DateTime
        Dim Folder As String
        Dim FullName As String
    End Structure

    ''' <summary>ファイルがあれば ok</summary>
    Public Function pChk_File(ByVal strFile As String) As eRetCode
        ' File.Exists gives False for a directory, an empty or Nothing path, or a path the caller
        ' cannot access; all of these give failed.
        If File.Exists(strFile) Then Return eRetCode.ok
        Return eRetCode.failed
    End Function

    ''' <summary>フォルダがあれば ok</summary>
    Public Function pChk_Folder(ByVal strFolder As String) As eRetCode
        ' Likewise, the path of an existing file gives failed here.
        If Directory.Exists(strFolder) Then Return eRetCode.ok
        Return eRetCode.failed
    End Function

    ''' <summary>フォルダとファイル名を "\" でつなぐ</summary>
    Public Function pAdd_PathFile(ByVal strFolder As String, ByVal strFile As String) As String
        ' Trailing backslashes on the folder are trimmed so that one separator joins the parts:
        ' "C:\a\" and "b.ini" give "C:\a\b.ini".
        Return strFolder.TrimEnd("\"c) & "\" & strFile
    End Function

    ''' <summary>フォルダとファイル名をつなぐ (.Net の Path.Combine)</summary>
    Public Function pAdd_PathFileNet(ByVal strFolder As String, ByVal strFile As String) As String
        ' Unlike pAdd_PathFile, a rooted strFile replaces the folder: "C:\a" and "D:\b.txt" give
        ' "D:\b.txt".
        Return Path.Combine(strFolder, strFile)
    End Function

    Public Function pGetPath2AppData() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    End Function

    Public Function pGetPath2DeskTop() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    End Function

    ''' <summary>拡張子 ("." なし)</summary>
    Public Function pGetFileName2ExtendNameNet(ByVal strFile As String) As String
        ' GetExtension keeps the dot, hence TrimStart: "book.xlsx" gives "xlsx", "a.tar.gz" gives
        ' "gz", and a name with no extension gives "".
        Return Path.GetExtension(strFile).TrimStart("."c)
    End Function

    ''' <summary>拡張子を除いたファイル名</summary>
    Public Function pGetFileName2NoExtendNet(ByVal strFile As String) As String
        ' Only the last extension is removed: "a.tar.gz" gives "a.tar".
        Return Path.GetFileNameWithoutExtension(strFile)
    End Function

    ''' <summary>パスからファイル名</summary>
    Public Function pGetFilePathName2FileNameNet(ByVal strPathFile As String) As String
        Return Path.GetFileName(strPathFile)
    End Function

    ''' <summary>パスからフォルダ</summary>
    Public Function pGetFilePathName2PathNameNet(ByVal strPathFile As String) As String
        ' A root such as "C:\" gives Nothing.
        Return Path.GetDirectoryName(strPathFile)
    End Function

    '------------------------------------------------------------------------------
    'Fファイルの情報を取得する
    '引数　: [bolUtc] False = 日時は現地時刻  [bolDate] True = 日時も取得する
    '------------------------------------------------------------------------------
    Public Function pGetFileInfo(ByVal strFile As String, ByVal bolUtc As Boolean, ByVal bolDate As Boolean) As pinfFile
        ' FileInfo raises no error here for a missing file; the name parts are still filled, and
        ' the dates hold a fixed placeholder value.
        Dim objFile As New FileInfo(strFile)
        Dim inf As New pinfFile
        inf.Name = objFile.Name
        inf.Extend = pGetFileName2ExtendNameNet(objFile.Name)
        inf.DateAccess = objFile.LastAccessTime
        inf.DateCreate = objFile.CreationTime
        inf.DateWrite = objFile.LastWriteTime
        inf.Folder = objFile.DirectoryName
        inf.FullName = objFile.FullName
        Return inf
    End Function

    ''' <summary>フォルダまたはファイルをエクスプローラーで開く</summary>
    Public Sub pOpenExplorer(ByVal strPath As String)
        ' Quoting keeps a path with spaces as one argument; Process.Start returns without waiting
        ' for Explorer.
        System.Diagnostics.Process.Start("explorer.exe", """" & strPath & """")
    End Sub

End Module
