' Runs a folder-listing form inside an Excel add-in. The user keeps a list of folders and a list
' of file extensions, picks a folder, and the search writes one row per matching file into a new
' worksheet of the active workbook. Both lists are read from ini files in the settings folder when
' the form is first shown, and written back when it closes. Each folder also has two files of its
' own, named from the Base64 form of its path: one holds its options, last run times and file
' count, the other records which extensions are checked. Selecting a folder loads them, and the
' save button and every search write them back, while guard flags keep Application.DoEvents from
' starting a second operation mid-run.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.DirectoryServices

Imports System.IO          ' フォルダ操作
Imports System.Diagnostics ' プロセス処理
Imports System.Threading   ' スレッド
Imports System.Text

Imports solriZo.basFile
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmFileList
    ''' <summary>
    ''' Set on the first Shown event, so the folder and extension lists are loaded from their files
    ''' only once.
    ''' </summary>
    Private mbolShown As Boolean = False
    ''' <summary>
    ''' True while the search or save handler runs. Both return at once when it is set, because
    ''' their Application.DoEvents calls let further clicks be handled before they finish.
    ''' </summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' Raised for the whole of GetSaveFormFolderList and lowered at its end.
    ''' </summary>
    Private mbolReadFolderList As Boolean = False
    ''' <summary>
    ''' Guards lstFolder_SelectedIndexChanged, so a selection change raised while a folder's
    ''' settings are loading does not start a second load.
    ''' </summary>
    Private mbolReadFolderSetting As Boolean = False
    ''' <summary>
    ''' Stop request. cmdStop_Click sets it, SerchFolder checks it after each top-level file and
    ''' before each subfolder, and cmdSerach_Click clears it before and after every run.
    ''' </summary>
    Private mbolStop As Boolean = False

    ''' <summary>
    ''' Saves the form layout, then the folder list and the full extension list. The per-folder
    ''' options are not written here, only by the save button and by the search.
    ''' </summary>
    Private Sub frmFileList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call pGetSaveFormSetting(eGetSave.eSave, Me, False, False, True, False, False, False, False, False)
        Call GetSaveFormFolderList(eGetSave.eSave)
        Call GetSaveFormExtension(eGetSave.eSave)
    End Sub

    ''' <summary>
    ''' Restores the form setting and hides the progress controls, which appear only during a
    ''' search. The folder and extension lists are filled later, in the Shown handler.
    ''' </summary>
    Private Sub frmFileList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Call pGetSaveFormSetting(eGetSave.eGet, Me, False, False, True, False, False, False, False, False)
        Me.AllowDrop = True
        lstFolder.AllowDrop = True

        ' The column width is one third of the list width, for example 100 for a list 300 pixels
        ' wide.
        lstExtension.ColumnWidth = CInt(lstExtension.Width / 3)

        lblMessage.Visible = False
        lblMessageStatus.Visible = False
        objProgressBar.Visible = False
        cmdStop.Visible = False

        ' Both stay blank until a folder is selected and its setting file supplies the previous
        ' run times.
        txtPrevTimeFrom.Text = ""
        txtPrevTimeTo.Text = ""

    End Sub

    Private Sub frmFileList_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If Not mbolShown Then
            mbolShown = True
            ' The message and the disabled buttons cover the two list reads. The pair after End If
            ' runs on every Shown, so the form always ends up enabled.
            Call pShowMessageLabel(Me, lblMessage, True, "準備中です...", MessageFlagTemp.eProcess)
            Call pEnabledCommandBoutton(Me, False, False, True)

            Call GetSaveFormFolderList(eGetSave.eGet)
            Call GetSaveFormExtension(eGetSave.eGet)
        End If
        Call pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)
        Call pEnabledCommandBoutton(Me, True, False, True)

    End Sub

    Private Sub cmdFolderAdd_Click(sender As Object, e As EventArgs) Handles cmdFolderAdd.Click
        Dim strReturn As String = ""
        Dim intCount As Integer = 0
        Dim i As Integer

        ' An empty result from the dialog ends the handler without touching either list.
        strReturn = pOpenFolderDialog("フォルダを選択して下さい.", "", False)

        ' Taking the count before the add lets the code tell whether pAddListBoxItem actually
        ' added the path.
        intCount = lstFolder.Items.Count

        If strReturn.Length = 0 Then
            Exit Sub
        End If
        ' Paths are lowercased, so the stored entry, and the per-folder file name later derived
        ' from it, do not depend on letter case.
        Call pAddListBoxItem(strReturn.ToLower, lstFolder, True, False, True, False, False, False, True)
        If intCount = lstFolder.Items.Count Then
            Exit Sub
        End If
        ' A newly added folder starts with every extension checked. If the count did not change,
        ' the checks are left as they were.
        With lstExtension
            For i = 0 To lstExtension.Items.Count - 1
                .SetItemChecked(i, True)
            Next
        End With

    End Sub

    Private Sub cmdFolderDelete_Click(sender As Object, e As EventArgs) Handles cmdFolderDelete.Click
        If lstFolder.Items.Count = 0 Then
            Exit Sub
        End If
        If lstFolder.SelectedIndex = -1 Then Exit Sub
        Try
            ' Removes the first item whose text equals the selected text. Any error from the
            ' removal is ignored.
            lstFolder.Items.Remove(lstFolder.Text)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub cmdSerach_Click(sender As Object, e As EventArgs) Handles cmdSerach.Click
        Dim strMsg As String
        Dim vbResult As MsgBoxResult

        ' Prevents a second run while one is in progress: DoEvents below and inside SerchFolder
        ' can deliver another click on this button.
        If mbolEvents Then Exit Sub
        mbolEvents = True

        strMsg = "リストを作成します."

        ' A folder must be selected in the list, and txtFolderCurr must hold a path. Selecting an
        ' item copies its text into that box.
        If lstFolder.Items.Count = 0 Then GoTo ExitSub
        If lstFolder.SelectedIndex = -1 Then GoTo ExitSub

        If txtFolderCurr.Text.Trim.Length = 0 Then GoTo ExitSub

        If pChk_Folder(txtFolderCurr.Text.Trim) = eRetCode.failed Then
            strMsg = "調査対象のフォルダが存在しません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo ExitSub
        End If

        ' An empty set of checked extensions only matters when extension filtering is on. With
        ' filtering off, every file is listed.
        If lstExtension.CheckedItems.Count = 0 And chkExtension.Checked Then
            strMsg = "拡張子が指定されていません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo ExitSub
        End If

        strMsg = "リストを作成します."
        vbResult = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If vbResult = vbNo Then GoTo ExitSub

        ' Locks the buttons and shows the stop button. DoEvents lets the form repaint before the
        ' long search starts.
        Call pShowMessageLabel(Me, lblMessage, True, "処理中です...", MessageFlagTemp.eProcess)
        Call pEnabledCommandBoutton(Me, False, False, True)
        mbolStop = False
        cmdStop.Visible = True
        cmdStop.Enabled = True
        Application.DoEvents()

        Call SerchFolder(txtFolderCurr.Text.Trim)


' Every exit path ends here, including failed checks and a refused confirmation. So the stop
' button, the message and the buttons are always restored, and mbolEvents is released last.
ExitSub:
        cmdStop.Visible = False
        mbolStop = False
        Call pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)
        Call pEnabledCommandBoutton(Me, True, False, True)
        lstFolder.Focus()
        Application.DoEvents()

        mbolEvents = False
    End Sub

    Private Sub cmdOpenFolder_Click(sender As Object, e As EventArgs) Handles cmdOpenFolder.Click
        Dim strFolder As String
        strFolder = txtFolderCurr.Text.Trim
        If strFolder.Length <> 0 Then
            Call pOpenExplorer(strFolder)
        End If
        lstFolder.Focus()
    End Sub

    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        If mbolStop Then Exit Sub
        ' Set first, so a second click returns at once.
        mbolStop = True
        lblMessage.Text = "中止の処理中です..."
        lblMessage.BackColor = Color.Red
        lblMessage.ForeColor = Color.White
        ' DoEvents repaints the red label straight away. The search notices the flag at its next
        ' check and shows its own message.
        Application.DoEvents()
        lstFolder.Focus()
        cmdStop.Visible = False
    End Sub

    Private Sub cmdExtensionAdd_Click(sender As Object, e As EventArgs) Handles cmdExtensionAdd.Click
        If txtExtension.Text.Trim.Length <> 0 Then
            ' The new extension is lowercased before it is added. Sorted is turned off during the
            ' add, and setting it back to True re-sorts the list with the new item in place.
            lstExtension.Sorted = False
            Call pAddCheckedListBoxItem(txtExtension.Text.Trim.ToLower, lstExtension, True, False, True, False, False)
            lstExtension.Sorted = True
            txtExtension.Text = ""
        End If
        txtExtension.Focus()
    End Sub

    Private Sub cmdAddOffice_Click(sender As Object, e As EventArgs) Handles cmdAddOffice.Click
        Dim intLoop As Integer = 0
        Dim strExtension As String = ""
        lstExtension.Sorted = False
        ' Cases 0 to 11 supply twelve extensions. At intLoop 12, Case Else jumps past the loop, so
        ' the upper bound of 20 is never reached.
        For intLoop = 0 To 20
            Select Case intLoop
                Case 0
                    strExtension = "doc"
                Case 1
                    strExtension = "docx"
                Case 2
                    strExtension = "pdf"

                Case 3
                    strExtension = "ppt"
                Case 4
                    strExtension = "ppsm"
                Case 5
                    strExtension = "ppsx"
                Case 6
                    strExtension = "pptm"
                Case 7
                    strExtension = "pptx"

                Case 8
                    strExtension = "xls"
                Case 9
                    strExtension = "xlsx"
                Case 10
                    strExtension = "xlsm"

                Case 11
                    strExtension = "txt"

                Case Else
                    GoTo NextStep1
            End Select
            Call pAddCheckedListBoxItem(strExtension, lstExtension, True, False, True, False, False)
        Next

NextStep1:
        lstExtension.Sorted = True
        lstExtension.Focus()
    End Sub

    Private Sub cmdExtensionDelete_Click(sender As Object, e As EventArgs) Handles cmdExtensionDelete.Click
        If lstExtension.Items.Count = 0 Then
            Exit Sub
        End If
        If lstExtension.SelectedIndex = -1 Then Exit Sub
        ' Removes the first item whose text equals the selected extension. Its saved check states
        ' in per-folder files are dropped at the next save of those folders.
        lstExtension.Items.Remove(lstExtension.Text)
    End Sub

    ''' <summary>
    ''' Checks every extension in the list. The handler below unchecks them all; neither changes any
    ''' saved file until the next save.
    ''' </summary>
    Private Sub cmdSelectAll_Click(sender As Object, e As EventArgs) Handles cmdSelectAll.Click
        Dim i As Integer
        If lstExtension.Items.Count <> 0 Then
            With lstExtension
                For i = 0 To lstExtension.Items.Count - 1
                    .SetItemChecked(i, True)
                Next
            End With
        End If
        lstExtension.Focus()
    End Sub

    Private Sub cmdUnSelectAll_Click(sender As Object, e As EventArgs) Handles cmdUnSelectAll.Click
        Dim i As Integer
        If lstExtension.Items.Count <> 0 Then
            With lstExtension
                For i = 0 To lstExtension.Items.Count - 1
                    .SetItemChecked(i, False)
                Next
            End With
        End If
        lstExtension.Focus()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim strMsg As String

        If mbolEvents Then Exit Sub
        mbolEvents = True

        strMsg = ""

        If lstFolder.Items.Count = 0 Then GoTo ExitSub
        ' Requires a selected folder. The setting is saved under lstFolder.Text, while the search
        ' saves under txtFolderCurr; both hold the same path because a selection copies the item
        ' into the text box.
        If lstFolder.SelectedIndex = -1 Then GoTo ExitSub

        If txtFolderCurr.Text.Trim.Length = 0 Then GoTo ExitSub

        Call pShowMessageLabel(Me, lblMessage, True, "保存中です...", MessageFlagTemp.eProcess)
        Call pEnabledCommandBoutton(Me, False, False, True)

        ' Writes both per-folder files: the options and times, then the extension checks.
        Call GetSaveFolderSetting(eGetSave.eSave, lstFolder.Text)


ExitSub:
        Call pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)
        Call pEnabledCommandBoutton(Me, True, False, True)
        mbolEvents = False
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub chkLink_CheckedChanged(sender As Object, e As EventArgs) Handles chkLink.CheckedChanged
        ' A green background marks the option as on. Setting Checked from a settings file also
        ' raises this event, so the colour follows loaded values too.
        If chkLink.Checked Then
            chkLink.BackColor = Color.LightGreen
        Else
            chkLink.BackColor = Me.BackColor
        End If
    End Sub

    Private Sub chkExtension_CheckedChanged(sender As Object, e As EventArgs) Handles chkExtension.CheckedChanged
        If chkExtension.Checked Then
            chkExtension.BackColor = Color.LightGreen
        Else
            chkExtension.BackColor = Me.BackColor
        End If
    End Sub

    Private Sub chkFolderSub_CheckedChanged(sender As Object, e As EventArgs) Handles chkFolderSub.CheckedChanged
        If chkFolderSub.Checked Then
            chkFolderSub.BackColor = Color.LightGreen
        Else
            chkFolderSub.BackColor = Me.BackColor
        End If
    End Sub

    ''' <summary>
    ''' The context menu entries reuse the button handlers, with the same checks on an empty list
    ''' and no selection.
    ''' </summary>
    Private Sub objMenuDeleteFolder_Click(sender As Object, e As EventArgs) Handles objMenuDeleteFolder.Click
        Call cmdFolderDelete_Click(sender, e)
    End Sub

    Private Sub objMenuOpenFolder_Click(sender As Object, e As EventArgs) Handles objMenuOpenFolder.Click
        Call cmdOpenFolder_Click(sender, e)
    End Sub

    Private Sub lstFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFolder.SelectedIndexChanged
        ' A selection change raised while a load is still running returns at once.
        If mbolReadFolderSetting Then Exit Sub
        mbolReadFolderSetting = True
        If lstFolder.Items.Count = 0 Then GoTo ExitSub
        If lstFolder.SelectedIndex = -1 Then GoTo ExitSub

        Call pShowMessageLabel(Me, lblMessage, True, "読み込みです...", MessageFlagTemp.eProcess)
        Call pEnabledCommandBoutton(Me, False, False, True)
        ' The text box is filled first, because the search and the setting files use it as the
        ' folder path.
        txtFolderCurr.Text = lstFolder.Text
        ' Redraw stays off while the check boxes and extension checks are set. It is turned back
        ' on at ExitSub on every path.
        Call pControlRedrawOff(Me)

        Call GetSaveFolderSetting(eGetSave.eGet, txtFolderCurr.Text.Trim)


ExitSub:
        Call pControlRedrawOn(Me)
        Call pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)
        Call pEnabledCommandBoutton(Me, True, False, True)
        mbolReadFolderSetting = False
    End Sub

    Private Sub lstFolder_DragDrop(sender As Object, e As DragEventArgs) Handles lstFolder.DragDrop
        Dim strMsg As String = ""
        Dim objAttr As System.IO.FileAttributes = System.IO.File.GetAttributes("C:\")
        Dim strFiles() As String
        Dim intRowCount As Integer

        Dim i As Integer


        ' FileDrop data is an array of the full paths of the dropped items.
        strFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())

        intRowCount = lstFolder.Items.Count
        Application.DoEvents()

        ' Only one dropped item is accepted. Two or more give a message, and nothing is added.
        If strFiles.Length > 1 Then
            strMsg = "複数は設定できません."
            GoTo ExitSub
        End If

        objAttr = System.IO.File.GetAttributes(strFiles(0))

        ' FileAttributes is a flag set, so the Directory bit is masked out. A folder that is also
        ' hidden or read-only still passes.
        If (objAttr And System.IO.FileAttributes.Directory) = System.IO.FileAttributes.Directory Then
            ' System folders and drive roots are refused, with the dropped path shown in the
            ' message.
            pRetVal = ChkNGFolder(strFiles(0))
            If pRetVal = eRetCode.failed Then
                strMsg = "このフォルダは追加できません"
                strMsg &= vbCrLf & strFiles(0)
                GoTo ExitSub
            Else
                Call pAddListBoxItem(strFiles(0).ToLower, lstFolder, True, False, True, False, False, False, True)
            End If
        Else
            strMsg = "ファイルは追加できません."
            GoTo ExitSub
        End If

NextStap:
ExitSub:
        ' A non-empty message means the drop was refused. Otherwise, if the list grew, every
        ' extension is checked, just as for a folder added from the dialog.
        If strMsg.Length > 0 Then
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            If intRowCount <> lstFolder.Items.Count Then
                With lstExtension
                    For i = 0 To lstExtension.Items.Count - 1
                        .SetItemChecked(i, True)
                    Next
                End With
            End If
        End If
        lstFolder.Focus()
        Application.DoEvents()
    End Sub

    Private Sub lstFolder_DragEnter(sender As Object, e As DragEventArgs) Handles lstFolder.DragEnter
        ' Only files and folders are accepted: the drop reads the FileDrop data.
        e.Effect = If(e.Data.GetDataPresent(DataFormats.FileDrop), DragDropEffects.Copy, DragDropEffects.None)
    End Sub

    ''' <summary>
    ''' Returns failed for a few fixed system folders and for any drive root. The test is an
    ''' equality check on the lowercased path, so a subfolder such as c:\windows\temp passes.
    ''' </summary>
    Private Function ChkNGFolder(ByVal strFolder As String) As eRetCode
        ChkNGFolder = eRetCode.ok

        Dim intLoop As Integer = 0
        Dim strChkFolder As String = ""

        strFolder = strFolder.ToLower
        If "C:\Program Files".ToLower = strFolder Then
            ChkNGFolder = eRetCode.failed
        ElseIf "C:\Program Files (x86)".ToLower = strFolder Then
            ChkNGFolder = eRetCode.failed
        ElseIf "C:\ProgramData".ToLower = strFolder Then
            ChkNGFolder = eRetCode.failed
        ElseIf "C:\Windows".ToLower = strFolder Then
            ChkNGFolder = eRetCode.failed
        ElseIf "C:\Users".ToLower = strFolder Then
            ChkNGFolder = eRetCode.failed
        Else
            For intLoop = 0 To 25
                ' Chr(intLoop + 65) runs from A to Z, so each pass builds one root: intLoop 2
                ' gives "c:\".
                strChkFolder = (Chr(intLoop + 65) & ":\").ToLower
                If strChkFolder = strFolder Then
                    ChkNGFolder = eRetCode.failed
                    Exit For
                End If
            Next

        End If

    End Function

    Private Sub GetSaveFormFolderList(ByVal bolGet As eGetSave)
        Dim strPathFile As String = ""
        Dim strPath As String = pGetSettingFolder()
        Dim strBuff As String = ""

        Dim intLoop As Integer = 0

        mbolReadFolderList = True
        ' The file name is the form name followed by ".FolderList.ini", placed in the folder
        ' returned by pGetSettingFolder.
        strPathFile = pAdd_PathFileNet(strPath, Me.Name & ".FolderList.ini")

        If bolGet = eGetSave.eGet Then ' Get 読み込み

            ' Each line passes through pIn2String. Lines containing "#" are header comments and
            ' blank lines are dropped; the rest are added as folders in file order.
            If System.IO.File.Exists(strPathFile) Then
                'Load files.
                Dim reader As System.IO.StreamReader = New StreamReader(strPathFile)
                Try
                    ' ReadLine returns Nothing at end of file, which ends the loop. A read error
                    ' is swallowed, and the reader is still closed in Finally.
                    Do
                        strBuff = reader.ReadLine()
                        If strBuff Is Nothing Then
                            Exit Do
                        Else
                            strBuff = pIn2String(strBuff, False, "", False)
                            If strBuff.IndexOf("#") > -1 Then
                                '-- 処理なし
                            Else
                                If strBuff.Length = 0 Then
                                Else
                                    lstFolder.Items.Add(strBuff)
                                End If
                            End If
                        End If
                    Loop Until strBuff Is Nothing
                Catch ex As Exception

                Finally
                    reader.Close()
                End Try
            End If

        Else ' イニシャル保存
            ' 存在していれば一旦削除
            If System.IO.File.Exists(strPathFile) Then
                ' The file is deleted and rewritten whole: a header of "#" lines, a blank line,
                ' then one folder per line. That is the layout the load branch skips and reads.
                System.IO.File.Delete(strPathFile)
            End If

            Dim wr As New StreamWriter(strPathFile)
            Try
                wr.WriteLine("#-----------------------------------")
                wr.WriteLine("# App Name    : " & pGetAppExeName())
                wr.WriteLine("# App Version : " & pGetAppVersion(True))
                wr.WriteLine("#-----------------------------------")
                wr.WriteLine("")

                For intLoop = 0 To (lstFolder.Items.Count - 1)
                    wr.WriteLine(lstFolder.Items(intLoop))
                Next
            Catch ex As Exception
            Finally
                wr.Close()
            End Try
        End If

        mbolReadFolderList = False
    End Sub

    Private Sub GetSaveFormExtension(ByVal bolGet As eGetSave)
        Dim strPathFile As String = ""
        Dim strPath As String = pGetSettingFolder()
        Dim strBuff As String = ""
        Dim intLoop As Integer = 0

        ' Same layout as the folder list, in the form name followed by ".Extension.ini". It holds
        ' the full list of known extensions; which of them are checked is kept per folder.
        strPathFile = pAdd_PathFileNet(strPath, Me.Name & ".Extension.ini")

        If bolGet = eGetSave.eGet Then ' Get 読み込み
            ' Clearing first avoids duplicates on a reload. Sorted is off while adding, and
            ' setting it back to True afterwards sorts the loaded items.
            lstExtension.Items.Clear()
            lstExtension.Sorted = False
            If System.IO.File.Exists(strPathFile) Then
                'Load files.
                Dim reader As System.IO.StreamReader = New StreamReader(strPathFile)
                Try
                    Do
                        strBuff = reader.ReadLine()
                        If strBuff Is Nothing Then
                            Exit Do
                        Else
                            strBuff = pIn2String(strBuff, False, "", False)
                            If strBuff.IndexOf("#") > -1 Then
                                '-- 処理なし
                            Else
                                If strBuff.Length = 0 Then
                                Else
                                    lstExtension.Items.Add(strBuff)
                                End If
                            End If
                        End If
                    Loop Until strBuff Is Nothing
                Catch ex As Exception

                Finally
                    reader.Close()
                End Try
                lstExtension.Sorted = True
            End If

        Else ' イニシャル保存
            ' 存在していれば一旦削除
            If System.IO.File.Exists(strPathFile) Then
                System.IO.File.Delete(strPathFile)
            End If

            Dim wr As New StreamWriter(strPathFile)
            Try
                wr.WriteLine("#-----------------------------------")
                wr.WriteLine("# App Name    : " & pGetAppExeName())
                wr.WriteLine("# App Version : " & pGetAppVersion(True))
                wr.WriteLine("#-----------------------------------")
                wr.WriteLine("")

                For intLoop = 0 To (lstExtension.Items.Count - 1)
                    wr.WriteLine(lstExtension.Items(intLoop))
                Next
            Catch ex As Exception
            Finally
                wr.Close()
            End Try
        End If
    End Sub

    Private Sub GetSaveFolderSetting(ByVal bolGet As eGetSave, ByVal strFolder As String)
        Dim rRet As eRetCode = eRetCode.failed

        Dim strPath As String = pGetSettingFolder()
        Dim strPathFile As String = ""

        Dim strBuffer As String = ""
        Dim intPostNo As Integer = 0
        Dim strItemName As String
        Dim strValue As String = ""
        Dim dblValue As Double = 0.0#
        Dim strMsg As String = ""

        Dim bolValue As Boolean

        Dim strFileNm As String

        '-- ファイル名用にエンコード（パスキーの利用がない為UTF-8）
        strFileNm = pBase64Encord(strFolder, "UTF-8")
        ' Base64 text can contain "/", which a file name cannot, so the name goes through
        ' pReplaceInvalidCharA before use.
        strFileNm = pReplaceInvalidCharA(strFileNm)

        ' The same base name with "_Ext.ini" is used by GetSaveFolderExtension, so the two files
        ' of one folder stay paired.
        strPathFile = pAdd_PathFile(strPath, strFileNm & "_Set.ini")

        If bolGet = eGetSave.eGet Then ' Get 読み込み

            ' The check boxes are reset first, so a folder without a setting file shows them all
            ' off.
            chkLink.Checked = False
            chkExtension.Checked = False
            chkFolderSub.Checked = False

            If Not (System.IO.File.Exists(strPathFile)) Then
                '-- 処理終了(エラーでない)
                Exit Sub
            End If

            ' Read as Shift-JIS, the encoding the save branch below writes.
            Dim sr As StreamReader = New StreamReader(strPathFile, Encoding.GetEncoding("Shift-JIS"))
            ' Shift_JIS
            Try
                Do
                    strBuffer = sr.ReadLine()
                    ' In Visual Basic a Nothing string compares equal to "", so the end-of-file
                    ' Nothing skips this block and the loop condition then ends the loop.
                    If Not (strBuffer = "") Then
                        '-- 項目名／設定内容 分離 "Name:Value"
                        intPostNo = InStr(strBuffer, ":")
                        If intPostNo > 0 Then
                            ' The name keeps its colon, which is why every Case ends with ":". For
                            ' "CHK_LINK:True", InStr gives 9, so the name is "CHK_LINK:" and the
                            ' value is "True". A time value keeps its own colons because InStr
                            ' finds only the first one.
                            strItemName = Mid(strBuffer, 1, intPostNo)
                            strValue = Mid(strBuffer, intPostNo + 1)

                            ' Every value is read both as a Boolean and as a number, and each case
                            ' takes the form it needs. UCase makes "True", as written by
                            ' Boolean.ToString, match.
                            If UCase(strValue) = "TRUE" Then
                                bolValue = True
                            Else
                                bolValue = False
                            End If
                            dblValue = pIn2Number(strValue)

                            '****************************************
                            '**  項目毎の処理
                            Select Case strItemName
                                ' Header lines such as "# Save Folder Name  : ..." also contain a
                                ' colon, but their names match no case and are ignored.
                                Case "CHK_LINK:"
                                    chkLink.Checked = bolValue

                                Case "CHK_EXTENSION:"
                                    chkExtension.Checked = bolValue

                                Case "CHK_FOLDER_SUB:"
                                    chkFolderSub.Checked = bolValue

                                Case "PREV_TIME_FROM:"
                                    ' A leading space is added on load, and Trim removes it on
                                    ' save, so the stored value does not grow with repeated loads
                                    ' and saves.
                                    txtPrevTimeFrom.Text = " " & strValue

                                Case "PREV_TIME_TO:"
                                    txtPrevTimeTo.Text = " " & strValue

                                Case "PREV_MINUTE:"
                                    txtPrevMinute.Text = " " & strValue

                                Case "FILE_COUNT:"
                                    ' The count is shown with thousands separators, so 1234 is
                                    ' displayed as "1,234".
                                    txtFileCount.Text = " " & dblValue.ToString("#,0")

                            End Select
                        End If

                        '****************************************

                    End If

                Loop Until strBuffer Is Nothing
                ' Reached only when every line was read. The shared piSt.bolSettingOK flag is then
                ' raised, and rRet records success.
                sr.Close()
                '-- 設定データ取込済み
                piSt.bolSettingOK = True
                rRet = eRetCode.ok
            Catch ex As Exception
                ' A read error is reported in a message box. The extension file is still processed
                ' afterwards, at the end of this method.
                strMsg = "GetSaveFolderSetting.Get.で処理エラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."

                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        Else                                 ' １件保存
            ' 存在していれば一旦削除
            If System.IO.File.Exists(strPathFile) Then
                ' If the old file cannot be deleted, the method returns quietly. That Exit Sub
                ' also skips the extension save at the end.
                Try
                    System.IO.File.Delete(strPathFile)
                Catch ex As Exception
                End Try
                If System.IO.File.Exists(strPathFile) Then
                    Exit Sub
                End If
            End If

            Dim sw As New StreamWriter(strPathFile, False, Encoding.GetEncoding("Shift-JIS"))
            ' Shift_JIS
            Try
                sw.WriteLine("#------------------------------------------------------")
                ' Every header line contains "#" before its colon, so the load branch never takes
                ' it for an item.
                sw.WriteLine("# File Make Date    : " & Format(Now(), "yyyy/MM/dd HH:mm:ss"))
                sw.WriteLine("# Save Folder Name  : " & strFolder)
                sw.WriteLine("#------------------------------------------------------")

                ' Boolean.ToString writes "True" or "False", which the load branch compares in
                ' upper case.
                sw.WriteLine("CHK_LINK:" & chkLink.Checked.ToString)
                sw.WriteLine("CHK_EXTENSION:" & chkExtension.Checked.ToString)
                sw.WriteLine("CHK_FOLDER_SUB:" & chkFolderSub.Checked.ToString)
                sw.WriteLine("PREV_TIME_FROM:" & txtPrevTimeFrom.Text.Trim)
                sw.WriteLine("PREV_TIME_TO:" & txtPrevTimeTo.Text.Trim)
                sw.WriteLine("PREV_MINUTE:" & txtPrevMinute.Text.Trim)
                sw.WriteLine("FILE_COUNT:" & txtFileCount.Text.Trim)

                sw.Close()
                rRet = eRetCode.ok
            Catch ex As Exception
                strMsg = "GetSaveFolderSetting.Save.で処理エラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."

                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
        ' Runs in both directions, so every load or save of a folder's options also loads or saves
        ' its extension checks, under the same encoded name.
        Call GetSaveFolderExtension(bolGet, strFolder, strPath, strFileNm)
    End Sub

    Private Sub GetSaveFolderExtension(ByVal bolGet As eGetSave, ByVal strFolder As String, ByVal strPath As String, ByVal strFileNm As String)
        Dim strBuff As String = ""

        Dim strPathFile As String = ""

        Dim arrBuff() As String = Nothing
        Dim intLoop As Integer = 0
        Dim intLoop1 As Integer = 0
        Dim strExtension As String = ""
        Dim strMsg As String = ""

        Dim bolChecked As Boolean

        ' Each line of this file is an extension, a tab, then True or False.
        strPathFile = pAdd_PathFile(strPath, strFileNm & "_Ext.ini")

        If bolGet = eGetSave.eGet Then ' Get 読み込み
            ' Every item is unchecked first, so only extensions listed as True end up checked, and
            ' a missing file leaves all of them unchecked.
            With lstExtension
                For intLoop = 0 To lstExtension.Items.Count - 1
                    .SetItemChecked(intLoop, False)
                Next
            End With
            If Not (System.IO.File.Exists(strPathFile)) Then
                '-- 処理終了
                Exit Sub
            End If

            '-----------------------------------------
            'Load files.
            Dim sr As StreamReader = New StreamReader(strPathFile, Encoding.GetEncoding("Shift-JIS"))
            ' Shift_JIS
            Try
                Do
                    strBuff = sr.ReadLine
                    If strBuff Is Nothing Then
                        Exit Do
                    Else
                        strBuff = pIn2String(strBuff, False, "", False)
                        If strBuff.IndexOf("#") > -1 Then
                            '-- 処理なし

                        Else
                            If strBuff.Length = 0 Then
                            Else
                                '-- データ分割
                                arrBuff = strBuff.Split(vbTab)

                                If Not (arrBuff.Length = 2) Then GoTo NextStep
                                strExtension = arrBuff(0).Trim.ToLower
                                If UCase(arrBuff(1)) = "TRUE" Then
                                    bolChecked = True
                                Else
                                    bolChecked = False
                                End If

                                ' A False line needs no work, because every item was already
                                ' unchecked above.
                                If bolChecked = False Then GoTo NextStep

                                With lstExtension
                                    For intLoop = 0 To lstExtension.Items.Count - 1
                                        ' An extension from the file that is not in the current
                                        ' list matches nothing and is ignored.
                                        If Not (lstExtension.Items(intLoop) = strExtension) Then
                                            GoTo NextStep2
                                        Else
                                            .SetItemChecked(intLoop, bolChecked)
                                        End If
NextStep2:
                                    Next
                                End With
                            End If
                        End If
                    End If
NextStep:
                Loop Until strBuff Is Nothing
                sr.Close()
                '-- 設定データ取込済み
                piSt.bolSettingOK = True
' Normal end of the read. The Exit Sub inside the Try keeps control from falling into the save
' branch.
Exit_Sub:
                Exit Sub
            Catch ex As Exception
                strMsg = "GetSaveFolderExtension.Get.で処理エラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."

                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        Else                                    ' １件保存
            ' 存在していれば一旦削除
            If System.IO.File.Exists(strPathFile) Then
                Try
                    System.IO.File.Delete(strPathFile)
                Catch ex As Exception
                End Try
                If System.IO.File.Exists(strPathFile) Then
                    Exit Sub
                End If
            End If

            Dim sw As New StreamWriter(strPathFile, False, Encoding.GetEncoding("Shift-JIS"))
            ' Shift_JIS
            Try
                sw.WriteLine("#------------------------------------------------------")
                sw.WriteLine("# File Make Date    : " & Format(Now(), "yyyy/MM/dd HH:mm:ss"))
                sw.WriteLine("# Save Folder Name  : " & strFolder)
                sw.WriteLine("#------------------------------------------------------")

                ' Every item in the list is written with its check state, not only the checked
                ' ones.
                For intLoop = 0 To (lstExtension.Items.Count - 1)
                    strExtension = lstExtension.Items(intLoop)
                    bolChecked = lstExtension.GetItemChecked(intLoop)
                    sw.WriteLine(strExtension & vbTab & bolChecked.ToString)
                Next

                sw.Close()

            Catch ex As Exception
                strMsg = "GetSaveFolderExtension.Save.で処理エラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."

                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    Private Sub SerchFolder(ByVal strFolder As String)
        Dim strMsg As String = ""


        Dim intLoop As Integer = 0
        Dim bolExtension As Boolean = chkExtension.Checked
        Dim bolLink As Boolean = chkLink.Checked

        Dim arrSerchExtension() As String = Nothing
        Dim intExtensionMaxNo As Integer = -1
        Dim strFiles() As String = Nothing
        Dim strBuff As String = ""
        Dim bolValue As Boolean = False

        Dim infFile As pinfFile
        Dim strFolders() As String

        Dim dtePrev As DateTime = Now

        ' Ties the form to the host Excel instance. Results go to a new sheet in its active
        ' workbook; with no workbook open, the sheet Add fails and the outer handler reports the
        ' error.
        Dim objXlsApp As Excel.Application = Globals.ThisAddIn.Application
        Dim objXlsBook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSheet As Excel.Worksheet = Nothing
        Dim lngRecC As Long = 0

        ' The last column of the table; used when the header row is formatted.
        Dim strBorderPos As String = "H"

        infFile = Nothing

        ' With filtering off, a single "*" entry is stored, but every file is then accepted
        ' without looking at the array.
        If Not bolExtension Then
            ReDim arrSerchExtension(0)
            arrSerchExtension(0) = "*"
        Else
            ' Three checked extensions give intExtensionMaxNo 2, so the array holds indexes 0 to 2
            ' in lowercase.
            intExtensionMaxNo = lstExtension.CheckedItems.Count - 1
            ReDim arrSerchExtension(intExtensionMaxNo)
            With lstExtension
                For intLoop = 0 To intExtensionMaxNo
                    arrSerchExtension(intLoop) = lstExtension.CheckedItems(intLoop).ToString.ToLower
                Next
            End With
        End If

        Try
            ' Screen updating, recalculation and events stay off during the many cell writes. They
            ' are restored after the outer Try, so an error does not leave them off.
            objXlsApp.ScreenUpdating = False
            objXlsApp.Calculation = Excel.XlCalculation.xlCalculationManual
            objXlsApp.EnableEvents = False

            ' Only the files directly in the chosen folder are read here. Subfolders are handled
            ' below when chkFolderSub is on.
            strFiles = System.IO.Directory.GetFiles(strFolder, "*", System.IO.SearchOption.TopDirectoryOnly)

            Try
                ' Worksheets.Add inserts a new sheet and makes it active. The later Select and
                ' Selection calls rely on that, because they act on the active sheet.
                objSheet = objXlsBook.Worksheets.Add()
                ' Row 1 holds the headings, and lngRecC always holds the last row written.
                lngRecC = 1

                objSheet.Range("A" & lngRecC.ToString).Value = "No."
                objSheet.Range("B" & lngRecC.ToString).Value = "ファイル名"
                objSheet.Range("C" & lngRecC.ToString).Value = "拡張子"
                objSheet.Range("D" & lngRecC.ToString).Value = "アクセス日時"
                objSheet.Range("E" & lngRecC.ToString).Value = "作成日時"
                objSheet.Range("F" & lngRecC.ToString).Value = "更新日時"
                objSheet.Range("G" & lngRecC.ToString).Value = "フォルダ名"
                objSheet.Range("H" & lngRecC.ToString).Value = "ファイル名(フル)"

                For intLoop = 0 To (strFiles.Length - 1)
                    If Not bolExtension Then
                        bolValue = True
                    Else
                        bolValue = False
                        ' The file's extension is lowercased and must equal one of the checked
                        ' entries exactly.
                        strBuff = pGetFileName2ExtendNameNet(strFiles(intLoop)).ToLower
                        For intExtension = 0 To intExtensionMaxNo
                            If strBuff = arrSerchExtension(intExtension) Then
                                bolValue = True
                                Exit For
                            End If
                        Next
                    End If

                    If bolValue Then
                        ' The first match goes to row 2 with No. 1, the second to row 3 with No.
                        ' 2, and so on.
                        lngRecC += 1

                        infFile = pGetFileInfo(strFiles(intLoop), False, True)
                        objSheet.Range("A" & lngRecC.ToString).Value = lngRecC - 1
                        objSheet.Range("B" & lngRecC.ToString).Value = infFile.Name
                        objSheet.Range("C" & lngRecC.ToString).Value = infFile.Extend
                        objSheet.Range("D" & lngRecC.ToString).Value = infFile.DateAccess.ToString("yyyy/MM/dd HH:mm:ss")
                        objSheet.Range("E" & lngRecC.ToString).Value = infFile.DateCreate.ToString("yyyy/MM/dd HH:mm:ss")
                        objSheet.Range("F" & lngRecC.ToString).Value = infFile.DateWrite.ToString("yyyy/MM/dd HH:mm:ss")
                        objSheet.Range("G" & lngRecC.ToString).Value = infFile.Folder
                        objSheet.Range("H" & lngRecC.ToString).Value = infFile.FullName
                        ' Hyperlinks.Add is given the current selection as its anchor, so each
                        ' cell is selected first. Column B links to the file and column G to its
                        ' folder.
                        If Not bolLink Then
                            '-- 処理なし　
                        Else
                            '-- リンクを設定
                            objSheet.Range("B" & lngRecC.ToString).Select()
                            objSheet.Hyperlinks.Add(objXlsApp.Selection, infFile.FullName, , , infFile.Name)
                            objSheet.Range("G" & lngRecC.ToString).Select()
                            objSheet.Hyperlinks.Add(objXlsApp.Selection, infFile.Folder, , , infFile.Folder)
                        End If
                    End If
                    ' Checked after each file. A stop jumps straight to the formatting, so the
                    ' rows already written still get a finished table.
                    If mbolStop Then GoTo NextStep
                Next

                If Not chkFolderSub.Checked Then
                    GoTo NextStep
                End If

                ' Only the immediate subfolders are listed. Each one is then searched with all of
                ' its descendants, so every file below the chosen folder is read exactly once.
                strFolders = System.IO.Directory.GetDirectories(strFolder, "*", System.IO.SearchOption.TopDirectoryOnly)
                If strFolders.Length = 0 Then
                    GoTo NextStep
                End If

                objProgressBar.Visible = True
                objProgressBar.Minimum = 0
                ' With 3 subfolders the maximum is 5, and the value runs 1, 2, 3, so it never
                ' reaches the maximum.
                objProgressBar.Maximum = strFolders.Length + 2
                objProgressBar.Value = 0
                lblMessageStatus.Visible = True
                Application.DoEvents()

                For intLoop1 = 0 To (strFolders.Length - 1)
                    ' The stop flag is checked once per subfolder. A subfolder already being
                    ' listed is finished before the loop exits.
                    If mbolStop Then Exit For
                    objProgressBar.Value = intLoop1 + 1
                    lblMessageStatus.Text = strFolders(intLoop1)
                    Application.DoEvents()
                    ' AllDirectories gathers every file in this subfolder's whole tree in one
                    ' call, before any row is written.
                    strFiles = System.IO.Directory.GetFiles(strFolders(intLoop1), "*", System.IO.SearchOption.AllDirectories)

                    For intLoop = 0 To (strFiles.Length - 1)
                        If Not bolExtension Then
                            bolValue = True
                        Else
                            bolValue = False
                            strBuff = pGetFileName2ExtendNameNet(strFiles(intLoop)).ToLower
                            For intExtension = 0 To intExtensionMaxNo
                                If strBuff = arrSerchExtension(intExtension) Then
                                    bolValue = True
                                    Exit For
                                End If
                            Next
                        End If

                        If bolValue Then
                            lngRecC += 1

                            infFile = pGetFileInfo(strFiles(intLoop), False, True)
                            objSheet.Range("A" & lngRecC.ToString).Value = lngRecC - 1
                            objSheet.Range("B" & lngRecC.ToString).Value = infFile.Name
                            objSheet.Range("C" & lngRecC.ToString).Value = infFile.Extend
                            objSheet.Range("D" & lngRecC.ToString).Value = infFile.DateAccess.ToString("yyyy/MM/dd HH:mm:ss")
                            objSheet.Range("E" & lngRecC.ToString).Value = infFile.DateCreate.ToString("yyyy/MM/dd HH:mm:ss")
                            objSheet.Range("F" & lngRecC.ToString).Value = infFile.DateWrite.ToString("yyyy/MM/dd HH:mm:ss")
                            objSheet.Range("G" & lngRecC.ToString).Value = infFile.Folder
                            objSheet.Range("H" & lngRecC.ToString).Value = infFile.FullName
                            If Not bolLink Then
                                '-- 処理なし　
                            Else
                                '-- リンクを設定
                                objSheet.Range("B" & lngRecC.ToString).Select()
                                objSheet.Hyperlinks.Add(objXlsApp.Selection, infFile.FullName, , , infFile.Name)
                                objSheet.Range("G" & lngRecC.ToString).Select()
                                objSheet.Hyperlinks.Add(objXlsApp.Selection, infFile.Folder, , , infFile.Folder)
                            End If
                        End If
                    Next
                Next

' Reached after a normal finish, after a stop, or when there are no subfolders. All formatting
' applies to rows 1 to lngRecC.
NextStep:
                ' Cells.Select on the application selects every cell of the active sheet, which
                ' gets the font name and size held in piSt.
                objXlsApp.Cells.Select()
                With objXlsApp.Selection.Font
                    .Name = piSt.strFontName
                    .Size = piSt.sgnFontSize
                End With

                ' The name, folder and full-path columns get a fixed width with wrapping, while A
                ' and C are fitted to their contents.
                objSheet.Columns("B:B").select()
                With objXlsApp.Selection
                    .ColumnWidth = 50
                    .WrapText = True
                End With
                objSheet.Columns("G:H").select()
                With objXlsApp.Selection
                    .ColumnWidth = 50
                    .WrapText = True
                End With

                objSheet.Columns("A:A").EntireColumn.AutoFit
                objSheet.Columns("C:C").EntireColumn.AutoFit

                ' The three date columns are fitted to their width and aligned left.
                objSheet.Columns("D:F").Select
                objSheet.Columns("D:F").EntireColumn.AutoFit
                With objXlsApp.Selection
                    .HorizontalAlignment = xlLeft
                    .VerticalAlignment = xlCenter
                    .WrapText = False
                    .Orientation = 0
                    .AddIndent = False
                    .IndentLevel = 0
                    .ShrinkToFit = False
                    .ReadingOrder = xlContext
                    .MergeCells = False
                End With

                ' Selects the heading row, A1 to H1, for its fill colour, centring and filter.
                objSheet.Range("A1:" & strBorderPos & "1").Select()

                With objXlsApp.Selection.Interior
                    .Pattern = xlSolid
                    .PatternColorIndex = xlAutomatic
                    .Color = 16772300
                    .TintAndShade = 0.799981688894314
                    .PatternTintAndShade = 0
                End With

                With objXlsApp.Selection
                    .HorizontalAlignment = xlCenter
                    .VerticalAlignment = xlCenter
                End With

                ' Adds an AutoFilter on the heading row.
                objXlsApp.Selection.AutoFilter

                ' Borders cover the heading and every data row. With no matching files, lngRecC is
                ' still 1, so only the heading row is outlined.
                objSheet.Range("A1:H" & lngRecC.ToString).Select()
                With objXlsApp.Selection.Borders(xlEdgeLeft)
                    .LineStyle = xlContinuous
                    .ColorIndex = 0
                    .TintAndShade = 0
                    .Weight = xlThin
                End With
                With objXlsApp.Selection.Borders(xlEdgeTop)
                    .LineStyle = xlContinuous
                    .ColorIndex = 0
                    .TintAndShade = 0
                    .Weight = xlThin
                End With
                With objXlsApp.Selection.Borders(xlEdgeBottom)
                    .LineStyle = xlContinuous
                    .ColorIndex = 0
                    .TintAndShade = 0
                    .Weight = xlThin
                End With
                With objXlsApp.Selection.Borders(xlEdgeRight)
                    .LineStyle = xlContinuous
                    .ColorIndex = 0
                    .TintAndShade = 0
                    .Weight = xlThin
                End With
                With objXlsApp.Selection.Borders(xlInsideVertical)
                    .LineStyle = xlContinuous
                    .ColorIndex = 0
                    .TintAndShade = 0
                    .Weight = xlThin
                End With
                With objXlsApp.Selection.Borders(xlInsideHorizontal)
                    .LineStyle = xlContinuous
                    .ColorIndex = 0
                    .TintAndShade = 0
                    .Weight = xlThin
                End With

                ' Freezing at B2 keeps the heading row and the No. column in view while scrolling.
                objSheet.Range("B2").Select()
                objXlsApp.ActiveWindow.FreezePanes = True

            Catch ex As Exception
                ' Passes the error to the outer handler, which shows it in a message box and
                ' leaves strMsg non-empty.
                Throw
            End Try

        Catch ex As Exception
            strMsg = "SerchFolder.Save.で処理エラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

        ' On stop or an error the previous times and count are kept, but the settings are still
        ' saved below.
        If mbolStop Then
            strMsg = "中止しました."
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ElseIf strMsg.Length = 0 Then
            ' Only a run that neither stopped nor failed records its start time, end time,
            ' duration in minutes and file count.
            txtPrevTimeFrom.Text = dtePrev.ToString("yyyy/MM/dd HH:mm:ss")
            txtPrevTimeTo.Text = Now.ToString("yyyy/MM/dd HH:mm:ss")
            txtPrevMinute.Text = DateDiff(DateInterval.Minute, dtePrev, Now).ToString
            ' The count excludes the heading row: lngRecC 1235 gives "1,234".
            txtFileCount.Text = (lngRecC - 1).ToString("#,0")

        End If

        ' Writes the folder's options, the new times and count, and its extension checks under the
        ' searched path.
        Call GetSaveFolderSetting(eGetSave.eSave, strFolder)

        objXlsApp.ScreenUpdating = True
        objXlsApp.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        objXlsApp.EnableEvents = True
        ' Returns the message label to yellow on black after cmdStop_Click may have turned it red.
        lblMessage.BackColor = Color.Yellow
        lblMessage.ForeColor = Color.Black
        objProgressBar.Visible = False
        lblMessageStatus.Visible = False

    End Sub


End Class
