''' <summary>
''' Lets the user pick which sheets of the template workbook to load and set, for each sheet, three
''' cell names kept in a tab-separated settings file. On the first Shown event ExlLoadSheetList
''' opens the workbook through Excel interop and fills lstSheet with its sheet names. SetGridRows
''' then rebuilds objGrid through GridIni, adds one row per sheet mirrored in pinfR, and lets
''' GetGridRows overlay the names read from the file. Saving runs ChkForm and then SaveGridRows,
''' which rewrites the file and pinfR. The load button returns the checked sheet names through
''' pstrSheets and pintstrSheets, and mbolEvents keeps refresh and save from running at the same
''' time.
''' </summary>
Public Class frmLoadSheet
    ' フォームがロードされたか
    Dim mbolShown As Boolean = False
    ''' <summary>
    ''' Guard shared by refresh and save: while it is True a second click returns at once, so the
    ''' two operations cannot overlap.
    ''' </summary>
    Dim mbolEvents As Boolean = False
    ''' <summary>
    ''' True while GridIni rebuilds the grid; a nested GridIni call during that time returns without
    ''' touching the grid.
    ''' </summary>
    Dim mbolGridEventsIni As Boolean = False
    ''' <summary>
    ''' These indexes must match the order in which GridIni adds the columns. ChkForm walks from
    ''' COL_会社名 up to COL_作成日, so the three cell-name columns must stay last, at 2 to 4.
    ''' </summary>
    Const COL_No As Integer = 0
    Const COL_SHEET_NAME As Integer = 1
    Const COL_会社名 As Integer = 2
    Const COL_作成者名 As Integer = 3
    Const COL_作成日 As Integer = 4

    ''' <summary>
    ''' Uses the same arguments as the Load handler apart from eSave in place of eGet.
    ''' </summary>
    Private Sub frmLoadSheet_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' フォームの内容を保存
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, False, False, True, False, False, False, False, False)
    End Sub

    Private Sub frmLoadSheet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' フォームの内容を読込
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, False, False, True, False, False, False, False, False)
        ' Set after the stored form settings are read, so the template path wins over anything
        ' those settings put in this text box.
        txtFileExcel.Text = basBenry.piSt.strFileTemplate

    End Sub

    Private Sub frmLoadSheet_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' フォームがロードされたか

        If mbolShown = False Then
            ' Set before the slow Excel work, so any later Shown event skips this block.
            mbolShown = True
            ' Return値初期化
            basBenry.pbolReturn = False

            ' Buttons are disabled and a busy message is shown while ExlLoadSheetList waits on
            ' Excel.
            Call basCommForm.pEnabledCommandBoutton(Me, False, False, True)
            Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "準備中です...", MessageFlagTemp.eProcess)
            Call ExlLoadSheetList()

        End If
        ' Runs on every Shown event, first or not, to re-enable the buttons and clear the message.
        Call basCommForm.pEnabledCommandBoutton(Me, True, False, True)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)



    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' 閉じるボタン押下
        Me.Close()
    End Sub

    Private Sub cmdLoad_Click(sender As Object, e As EventArgs) Handles cmdLoad.Click
        ' 読込みボタンクリック
        Dim strMsg As String = ""

        ' With nothing checked the user is warned, focus returns to the list, and pstrSheets is
        ' left unchanged.
        If lstSheet.CheckedItems.Count = 0 Then
            strMsg = "✓(チェック)されていません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            lstSheet.Focus()
            Exit Sub
        End If

        Dim i As Integer = 0
        ' pintstrSheets holds the upper bound, not the count: with 3 checked sheets it is 2, and
        ' pstrSheets gets indexes 0 to 2.
        pintstrSheets = lstSheet.CheckedItems.Count - 1     ' 読込むシート数, Public
        ' check されたシートをセット
        ReDim pstrSheets(pintstrSheets)
        For i = 0 To pintstrSheets
            ' CheckedItems follow list order, and the list is filled unsorted, so the names come
            ' out in workbook sheet order.
            pstrSheets(i) = lstSheet.CheckedItems(i).ToString
        Next
        Me.Close()
    End Sub

    Private Sub cmdOpenExcel_Click(sender As Object, e As EventArgs) Handles cmdOpenExcel.Click
        ' 書式開くボタンクリック
        Dim strFile As String = txtFileExcel.Text.Trim
        Dim strMsg As String = ""
        ' Opens the path typed in the text box, which may differ from the template that the sheet
        ' list was read from.
        Dim objExcel As Microsoft.Office.Interop.Excel.Application

        If strFile.Length = 0 Then
            strMsg = "書式ファイルが未設定です."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' pChk_File decides whether the file exists; failed means it is not opened.
        pRetVal = basFile.pChk_File(strFile)    ' ファイルチェック
        If pRetVal = basComm.eRetCode.failed Then
            strMsg = "書式ファイルが存在しません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try
            objExcel = New Microsoft.Office.Interop.Excel.Application
            ' UserControl and Visible hand the new Excel window to the user so they can edit the
            ' template themselves.
            objExcel.UserControl = True
            objExcel.Visible = True
            Call objExcel.Workbooks.Open(strFile)  ' 引数にExcelファイルを指定
            ' Only the reference is dropped; the Excel window stays open under the user's control,
            ' and any interop error above is caught with no message.
            objExcel = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmdRefreshSheetList_Click(sender As Object, e As EventArgs) Handles cmdRefreshSheetList.Click
        ' シート一覧更新
        If mbolEvents = True Then Exit Sub

        ' Set before the busy message so a repeat click during the load returns at once.
        mbolEvents = True

        Call basCommForm.pEnabledCommandBoutton(Me, False, False, True)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "読込み中です...", MessageFlagTemp.eProcess)

        ' Rebuilds the list and the grid from the workbook and then reloads saved names, so
        ' cell-name edits that were not saved are lost.
        Call ExlLoadSheetList()

        Call basCommForm.pEnabledCommandBoutton(Me, True, False, True)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)

        mbolEvents = False
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' 一覧内容を LoadSheetSetting.ini に保存
        If mbolEvents = True Then Exit Sub

        mbolEvents = True

        Call basCommForm.pEnabledCommandBoutton(Me, False, False, True)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)
        ' Validation runs first; on failure nothing is written, and ChkForm has already shown its
        ' message and marked the bad cells.
        pRetVal = ChkForm()
        If pRetVal = basComm.eRetCode.failed Then
            ' Jumps to the shared exit so the buttons, the message and mbolEvents are restored on
            ' both paths.
            GoTo Exit_cmdSave_Click
        End If

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "保存中です...", MessageFlagTemp.eProcess)

        ' 一覧内容を LoadSheetSetting.iniファイル に保存
        pRetVal = SaveGridRows()

Exit_cmdSave_Click:
        Call basCommForm.pEnabledCommandBoutton(Me, True, False, True)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)

        mbolEvents = False

    End Sub


    ''' <summary>
    ''' For each row, the three cell-name cells are first reset to the input color, then each
    ''' non-empty cell whose first character fails pChkAlphabet is colored as an error and counted.
    ''' Empty cells are accepted, and only the first character is tested: "B3" passes and "3B" is
    ''' marked. An exception ends the check with its own message and failed.
    ''' </summary>
    Private Function ChkForm() As basComm.eRetCode
        '書式内容チェック
        Dim retc As basComm.eRetCode = basComm.eRetCode.ok
        Dim rwc As Integer = 0
        Dim colc As Integer = 0
        Dim strWk As String = ""
        Dim strFirst As String = ""
        Dim strMsg As String = ""
        Dim bolAlphabet As Boolean = False
        Dim intErrCnt As Integer = 0

        Try

            For rwc = 0 To objGrid.Rows.Count - 1
                ' Resetting the colors first clears marks left by an earlier check.
                objGrid.Item(COL_会社名, rwc).Style.BackColor = lblInput.BackColor
                objGrid.Item(COL_作成者名, rwc).Style.BackColor = lblInput.BackColor
                objGrid.Item(COL_作成日, rwc).Style.BackColor = lblInput.BackColor

                ' Walks the columns from COL_会社名 through COL_作成日 by index; the loop body runs at
                ' least once, so there is always a cell at COL_会社名.
                colc = COL_会社名
                Do
                    strWk = pIn2String(objGrid(colc, rwc).Value, False, "", False)
                    If strWk.Length = 0 Then
                        ' ----入力なしはOK
                    Else
                        strFirst = strWk.Substring(0, 1)
                        ' 1文字目　アルファベット かどうか
                        bolAlphabet = pChkAlphabet(strFirst)
                        If bolAlphabet = True Then
                        Else
                            intErrCnt += 1
                            objGrid.Item(colc, rwc).Style.BackColor = lblErrCell.BackColor
                        End If
                    End If
                    colc += 1
                Loop Until colc > COL_作成日
            Next

        Catch ex As Exception
            strMsg = "ChkForm.でエラーがありました."
            strMsg &= vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーです."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            retc = basComm.eRetCode.failed
        End Try

        ' No errors keeps retc as it is; after an exception its message has already been shown;
        ' otherwise one summary message is shown and the result is failed.
        If intErrCnt = 0 Then
        ElseIf retc = basComm.eRetCode.failed Then
        Else
            strMsg = "セル名の入力が正しくありません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            retc = basComm.eRetCode.failed
        End If

        Return retc
    End Function

    ''' <summary>
    ''' Returns ok only when the template opens, has at least one sheet, and the grid rebuild has
    ''' run; any other path leaves failed.
    ''' </summary>
    Private Function ExlLoadSheetList() As basComm.eRetCode
        Dim retc As basComm.eRetCode = basComm.eRetCode.failed
        Dim strMsg As String = ""
        Dim objExcel As New Microsoft.Office.Interop.Excel.Application
        Dim objFile As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim strFile As String = ""

        ' Reads the template path from piSt, not from txtFileExcel, so editing the text box does
        ' not change which workbook is listed.
        strFile = piSt.strFileTemplate
        ' The list is cleared before the file check, so a missing file leaves it empty.
        lstSheet.Items.Clear()
        lstSheet.Sorted = False
        ' Redraw is turned off here and turned back on at the exit label, which every path
        ' reaches, including the catch.
        Call pControlRedrawOff(lstSheet)
        Try
            pRetVal = basFile.pChk_File(strFile)    ' ファイル存在チェック
            If pRetVal = basComm.eRetCode.failed Then
                strMsg = "ExlLoadSheetList.でエラーがありました."
                strMsg &= vbCrLf & "書式のファイルが存在しません."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo exit_ExlLoadSheetList
            End If

            objExcel.Workbooks.Open(strFile)
            objFile = objExcel.ActiveWorkbook               ' アクティブなブックオブジェクトを取得します。
            ' シート名を呼びます。
            For Each objSheet In objFile.Sheets
                ' Each sheet name becomes one list item, and later one grid row.
                lstSheet.Items.Add(objSheet.Name)
            Next
            ' 終了処理
            objFile.Close()    ' ファイルを閉じる

            ' A workbook with no sheets leaves the grid as it was and returns failed.
            If lstSheet.Items.Count = 0 Then
                GoTo exit_ExlLoadSheetList
            End If

            ' Its result is not checked; retc becomes ok regardless.
            SetGridRows()
            retc = basComm.eRetCode.ok
        Catch ex As Exception
            strMsg = "ExlLoadSheetList.でエラーがありました."
            strMsg &= vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーです."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

exit_ExlLoadSheetList:
        Call pControlRedrawOn(lstSheet)
        Return retc
    End Function

    ''' <summary>
    ''' Rebuilds objGrid from empty: five columns whose widths are multiples of the measured width
    ''' of "A" in the form font (NO 3 times, sheet name 12, cell names 6). Every column starts
    ''' read-only, and only the three cell-name columns are reopened for input, each limited to 5
    ''' characters.
    ''' </summary>
    Private Sub GridIni()
        ' グリッドの初期化
        Dim strMsg As String = ""
        Dim objGraphics As Graphics

        Dim objColStyle As DataGridViewCellStyle = Nothing
        Dim rwc As Integer = 0

        ' Created before the guard so that both exits can dispose it.
        objGraphics = Me.CreateGraphics              ' 表示中のフォームの Graphices オブジェクトを作成する

        ' グリッドのイベント抑止（無限ループ防止）
        If mbolGridEventsIni Then
            objGraphics.Dispose()
            Exit Sub
        End If
        mbolGridEventsIni = True

        Call pControlRedrawOff(objGrid)

        ' With no new-row line, Rows.Count equals the number of sheets, so ChkForm and
        ' SaveGridRows loop over real rows only.
        objGrid.AllowUserToAddRows = False
        objGrid.Rows.Clear()
        objGrid.Columns.Clear()

        objGrid.EditMode = DataGridViewEditMode.EditOnEnter     ' カレントセルの編集が可:1つクリック
        ' グリッドの 行ヘッダー の設定
        objGrid.RowTemplate.Height = 20                         ' 行の高さ
        objGrid.RowTemplate.MinimumHeight = 20                  ' 最小行の高さ
        objGrid.RowTemplate.Resizable = DataGridViewTriState.False

        objGrid.RowHeadersWidth = 20                            ' 行ヘッダー幅
        ' グリッドの 列ヘッダー の設定
        objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        objGrid.ColumnHeadersHeight = 30                        ' 列ヘッダーの高さ
        ' 列ヘッダーのテキストの配置
        objGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        objGrid.RowCount = 0                                    ' 行数
        ' 行選択方法　セル選択
        objGrid.SelectionMode = DataGridViewSelectionMode.CellSelect
        ' 「複数セルの選択」を不可にする
        objGrid.MultiSelect = False

        '列を追加するコード
        objGrid.Columns.Add("COL_" & COL_No.ToString, "NO")
        objGrid.Columns.Add("COL_" & COL_SHEET_NAME.ToString, "シート名")
        objGrid.Columns.Add("COL_" & COL_会社名.ToString, "セル名" & vbCrLf & "会社名")
        objGrid.Columns.Add("COL_" & COL_作成者名.ToString, "セル名" & vbCrLf & "作成者名")
        objGrid.Columns.Add("COL_" & COL_作成日.ToString, "セル名" & vbCrLf & "作成日")

        'グリッドの設定
        objGrid.ColumnHeadersVisible = True                     ' ヘッダー表示
        objGrid.RowHeadersVisible = False                       ' 行ヘッダーを非表示にする
        objGrid.EnableHeadersVisualStyles = False               ' カスタマイズ許可

        '列幅制御・文字位置・Readonly・sort不要
        For Each objCol As DataGridViewColumn In objGrid.Columns
            objColStyle = objGrid.Columns(objCol.Index).HeaderCell.Style

            ' Every column is made read-only first; the cell-name case turns this back off below.
            objGrid.Columns(objCol.Index).ReadOnly = True           ' 列単位でReadOnly設定
            objCol.SortMode = DataGridViewColumnSortMode.NotSortable ' sort 不要

            ' 列幅を調整
            Dim strw As String = "A"
            ' A default width, replaced by the multiple set in each case of the Select.
            objCol.Width = objGraphics.MeasureString(strw, Me.Font).Width   ' 一旦、文字列の入る大きさを取得する()

            objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft ' 列の文字配置

            Select Case objCol.Index
                Case COL_No
                    ' No
                    objCol.Width = objGraphics.MeasureString(strw, Me.Font).Width * 3
                    objCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter ' 列の文字配置
                Case COL_SHEET_NAME
                    ' シート名
                    objCol.Width = objGraphics.MeasureString(strw, Me.Font).Width * 12
                    objCol.DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    objCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft ' 列の文字配置
                Case COL_会社名, COL_作成者名, COL_作成日
                    ' セル名
                    objCol.Width = objGraphics.MeasureString(strw, Me.Font).Width * 6
                    objCol.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter ' 列の文字配置
                    ' 入力欄
                    objCol.DefaultCellStyle.BackColor = lblInput.BackColor          ' 列の色
                    objCol.DefaultCellStyle.Format = "c"
                    ' Columns.Add with a name and a header text creates a
                    ' DataGridViewTextBoxColumn, so this cast holds; a name such as "AB123" just
                    ' fits.
                    CType(objCol, DataGridViewTextBoxColumn).MaxInputLength = 5

                    ' Only these three columns become editable; NO and the sheet name stay
                    ' read-only.
                    objCol.ReadOnly = False
                Case Else
                    objCol.Visible = False
            End Select

        Next
        ' Freezing the sheet name column also freezes the NO column to its left.
        objGrid.Columns(COL_SHEET_NAME).Frozen = True           ' シート名列
        Call pControlRedrawOn(objGrid)

        ' グリッドのイベント抑止解除（無限ループ防止）
        mbolGridEventsIni = False
        objGraphics.Dispose()

    End Sub

    ''' <summary>
    ''' Adds one grid row per lstSheet item and sizes pinfR to the same count. Each entry records
    ''' its grid row and sheet name with blank cell names and bolSetCell False, and GetGridRows then
    ''' fills in what the settings file holds. An exception is caught with no message and leaves
    ''' failed.
    ''' </summary>
    Private Function SetGridRows() As basComm.eRetCode
        Dim retc As basComm.eRetCode = basComm.eRetCode.failed
        Dim rwc As Integer = 0
        Dim cnt As Integer = 0

        Call GridIni()                                  ' グリッドの初期化   
        Call pControlRedrawOff(objGrid)
        ' 書式のシート名数分の情報を保管する
        ReDim pinfR(lstSheet.Items.Count - 1)

        Try
            For rwc = 0 To lstSheet.Items.Count - 1
                ' The single value goes into column 0 and is overwritten two lines below.
                objGrid.Rows.Add("ROW_" & Format(cnt, "00000"))
                ' Rows are appended to a grid that GridIni just emptied, so cnt equals rwc, and
                ' pinfR(i) matches grid row i, which SaveGridRows relies on.
                cnt = objGrid.RowCount - 1              ' 追加後の行位置を取得

                ' NO is 1-based: the first row shows 1.
                objGrid(COL_No, cnt).Value = cnt + 1
                objGrid(COL_SHEET_NAME, cnt).Value = lstSheet.Items(rwc)
                ' 各シートに対応するセル・名前のセットはユーザーが行う
                pinfR(rwc).intRowNo = cnt
                pinfR(rwc).strSheetName = lstSheet.Items(rwc)

                pinfR(rwc).strCELL_会社名 = ""
                pinfR(rwc).strCELL_作成者名 = ""
                pinfR(rwc).strCELL_作成日 = ""
                pinfR(rwc).bolSetCell = False
            Next

            ' Its result is not checked; the grid is filled whether or not the file was read.
            pRetVal = GetGridRows(pinfR)        ' LoadSheetSetting.iniファイル内容をセットする
            retc = basComm.eRetCode.ok

        Catch ex As Exception

        End Try

        Call pControlRedrawOn(objGrid)

        Return retc
    End Function

    ''' <summary>
    ''' Reads the settings file as Shift-JIS and skips empty lines, lines starting with "#" and
    ''' lines with no tab. The first field, trimmed, is compared with each sheet name; on a match,
    ''' fields 2 to 4 go into that pinfR entry and its grid row. Lines for unknown sheets are
    ''' skipped, and a later line for the same sheet replaces an earlier one. For example
    ''' "Sheet1&lt;tab&gt;B2&lt;tab&gt;C3&lt;tab&gt;D4" sets the Sheet1 row.
    ''' </summary>
    Private Function GetGridRows(ByRef infR() As pinfGridRow) As basComm.eRetCode
        Dim retc As basComm.eRetCode = basComm.eRetCode.failed
        Dim strMsg As String = ""


        Dim strFullFile As String = pGetFileFull2LoadSheetSetting()     ' LoadSheetSetting.ini
        Dim srStream As System.IO.StreamReader = Nothing
        Dim strRec As String = ""
        Dim strw() As String = Nothing
        Dim ix As Integer = 0
        Dim infRwork As New pinfGridRow
        Dim bolFound As Boolean = False

        Try
            ' 書式有無
            pRetVal = pChk_File(strFullFile)
            ' A missing settings file is not an error: the function jumps to the label below and
            ' returns ok with nothing changed.
            If pRetVal = eRetCode.failed Then
                GoTo exit_GetGridRows
            End If

            srStream = New System.IO.StreamReader(strFullFile, System.Text.Encoding.GetEncoding("Shift-JIS"))

            Do
                strRec = srStream.ReadLine
                If IsNothing(strRec) Then Exit Do
                If strRec.Length = 0 Then Continue Do
                ' Only a "#" in the first position marks a comment line; " #x" is read as data.
                If strRec.IndexOf("#") = 0 Then Continue Do

                strw = strRec.Split(vbTab)

                ' A line holding a tab but fewer than four fields raises an index error below,
                ' which ends the read through the catch with a message.
                If strw.Length = 1 Then
                    Continue Do
                End If

                bolFound = False
                For ix = 0 To infR.Length - 1
                    If strw(0).Trim = infR(ix).strSheetName Then
                        ' sheet_name一致
                        infR(ix).strCELL_会社名 = strw(1).Trim
                        infR(ix).strCELL_作成者名 = strw(2).Trim
                        infR(ix).strCELL_作成日 = strw(3).Trim
                        infR(ix).bolSetCell = True
                        ' Keeps the matched entry so that its intRowNo can locate the grid row
                        ' after the loop.
                        infRwork = infR(ix)
                        bolFound = True
                        Exit For
                    End If
                Next
                If bolFound = False Then
                    Continue Do
                End If
                ' grid セット
                objGrid(COL_会社名, infRwork.intRowNo).Value = infRwork.strCELL_会社名
                objGrid(COL_作成者名, infRwork.intRowNo).Value = infRwork.strCELL_作成者名
                objGrid(COL_作成日, infRwork.intRowNo).Value = infRwork.strCELL_作成日

                infRwork.strCELL_会社名 = strw(1).Trim
                infRwork.strCELL_作成者名 = strw(1).Trim
                infRwork.strCELL_作成日 = strw(1).Trim
            Loop

            srStream.Close()

            retc = basComm.eRetCode.ok

        Catch ex As Exception
            If srStream IsNot Nothing Then srStream.Close()

            strMsg = "SetGridRows.でエラーがありました."
            strMsg &= vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーです."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            retc = basComm.eRetCode.failed
        End Try
        ' Returns here so normal flow never runs into the missing-file label below.
        Return retc
exit_GetGridRows:
        retc = basComm.eRetCode.ok
        Return retc
    End Function

    ''' <summary>
    ''' Overwrites the settings file as Shift-JIS with a header of "#" lines, then writes one line
    ''' per grid row in grid order: the sheet name and the three cell names upper-cased, all
    ''' separated by tabs. A row with Sheet1, "b2", nothing and "c5" is written as
    ''' "Sheet1&lt;tab&gt;B2&lt;tab&gt;&lt;tab&gt;C5". On an error a message is shown and failed is
    ''' returned.
    ''' </summary>
    Private Function SaveGridRows() As basComm.eRetCode
        Dim retc As basComm.eRetCode = basComm.eRetCode.failed
        Dim strMsg As String = ""
        Dim rwc As Integer = 0
        Dim strw As String = ""
        Dim strFullFile As String = pGetFileFull2LoadSheetSetting()     ' LoadSheetSetting.ini
        Dim swStream As System.IO.StreamWriter = Nothing
        Dim strCells() As String = Nothing


        Try
            ' False opens the file for overwrite, so the saved lines replace the whole previous
            ' content.
            swStream = New System.IO.StreamWriter(strFullFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

            swStream.WriteLine("#-------------------------------")
            ' Header lines, "#Start" and "#End" all begin with "#", so GetGridRows skips them as
            ' comments.
            swStream.WriteLine("# Create Date : " & Now().ToString("yyyy/MM/dd HH:mm:ss"))
            swStream.WriteLine("# App Version : " & pGetAppVersion(True))
            swStream.WriteLine("#-------------------------------")
            swStream.WriteLine("")
            swStream.WriteLine("#Start")

            For rwc = 0 To objGrid.Rows.Count - 1
                strw = pIn2String(objGrid(COL_SHEET_NAME, rwc).Value, False, "", False)
                strw &= vbTab & pIn2String(objGrid(COL_会社名, rwc).Value, False, "", False).ToUpper
                strw &= vbTab & pIn2String(objGrid(COL_作成者名, rwc).Value, False, "", False).ToUpper
                strw &= vbTab & pIn2String(objGrid(COL_作成日, rwc).Value, False, "", False).ToUpper
                swStream.WriteLine(strw)
                ' Grid row rwc is pinfR(rwc): it takes the saved names, as GetGridRows would read them.
                strCells = strw.Split(vbTab)
                ' The split always gives four fields, because three tabs are written even when the
                ' names are empty.
                pinfR(rwc).strCELL_会社名 = strCells(1).Trim
                pinfR(rwc).strCELL_作成者名 = strCells(2).Trim
                pinfR(rwc).strCELL_作成日 = strCells(3).Trim
                pinfR(rwc).bolSetCell = True
            Next

            swStream.WriteLine("#End")

            swStream.Close()

            retc = basComm.eRetCode.ok

        Catch ex As Exception

            strMsg = "SetGridRows.でエラーがありました."
            strMsg &= vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーです."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            retc = basComm.eRetCode.failed
        End Try

        Return retc
    End Function

End Class
