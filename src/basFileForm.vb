''' <summary>
''' Wraps the standard open-file and folder-browser dialogs so that callers get the chosen path as a
''' string, with "" meaning the user cancelled. Each dialog is created, set up, shown modally and
''' disposed within one call.
''' </summary>
Module basFileForm

    'ファイル/フォルダ選択ダイアログ

    '------------------------------------------------------------------------------
    'Fファイルを選択する
    '引数　: [strFile] 初期のファイル (フォルダの時はそこから)  [strExtends] 拡張子 "xls,xlsx"
    '　　　  [strDir] 開始フォルダ ("" は strFile)
    '戻り値: 選択したファイル. キャンセルは ""
    '------------------------------------------------------------------------------
    Public Function pOpenFileDialog(ByVal strFile As String, ByVal strExtends As String, ByVal strDir As String) As String
        ' e.g. "xls,xlsx" becomes "*.xls;*.xlsx", which serves as both the filter's display text
        ' and its pattern.
        Dim strPattern As String = "*." & strExtends.Replace(",", ";*.")
        Using dlg As New OpenFileDialog()
            dlg.Filter = strPattern & "|" & strPattern
            dlg.InitialDirectory = If(strDir.Length > 0, strDir, strFile)
            ' Only an existing file is preselected, and only by its name; the folder comes from
            ' InitialDirectory.
            If System.IO.File.Exists(strFile) Then dlg.FileName = basFile.pGetFilePathName2FileNameNet(strFile)
            If dlg.ShowDialog() <> DialogResult.OK Then Return ""
            Return dlg.FileName
        End Using
    End Function

    '------------------------------------------------------------------------------
    'Fフォルダを選択する
    '引数　: [strTitle] 説明  [strFolder] 初期のフォルダ  [bolNewFolder] False = 新しいフォルダのボタンなし
    '戻り値: 選択したフォルダ. キャンセルは ""
    '------------------------------------------------------------------------------
    Public Function pOpenFolderDialog(ByVal strTitle As String, ByVal strFolder As String, ByVal bolNewFolder As Boolean) As String
        Using dlg As New FolderBrowserDialog()
            dlg.Description = strTitle
            dlg.SelectedPath = strFolder
            dlg.ShowNewFolderButton = bolNewFolder
            ' Cancel and closing the window both count as not OK.
            If dlg.ShowDialog() <> DialogResult.OK Then Return ""
            Return dlg.SelectedPath
        End Using
    End Function

End Module
