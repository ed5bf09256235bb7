' Lists the sheets of the active Excel workbook in a checked list and prints the checked ones,
' either sheet by sheet or all together as one grouped selection. Load fills the list from the
' workbook's Sheets collection, and the print routines later look each sheet up by the name stored
' as item text. The select and clear buttons, and the right-click menu that calls them, only
' change check states. Both print routines show a progress label and disable commands, collect
' failures into a string array, report them in one message box, then hide the label and re-enable
' commands. Form settings are read on load and saved on close.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmSheetPrint


#Region " 変数宣言 "

    Private mbolShown As Boolean = False

#End Region


    Private Sub frmSheetPrint_FormClosing(sender As Object, e As FormClosingEventArgs) _
        Handles Me.FormClosing
        pGetSaveFormSetting(eGetSave.eSave, Me, False, False, True, False, False, False, False, False)
    End Sub

    Private Sub frmSheetPrint_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load

        pGetSaveFormSetting(eGetSave.eGet, Me, False, False, True, False, False, False, False, False)

        lblMessage.Visible = False
        lstSheet.ContextMenuStrip = objMenu     '右クリックメニュー(全て選択/全て解除)

        Dim objBook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSheet As Object = Nothing

        'シート数分ループ
        Dim intRow As Integer = 0

        lstSheet.Items.Clear()
        Try
            ' Items are added in the workbook's sheet order, so list index and sheet position line
            ' up; an exception ends the fill silently and leaves a partial list.
            For Each objSheet In objBook.Sheets
                intRow += 1
                lstSheet.Items.Add(objSheet.Name)
            Next

        Catch ex As Exception
        End Try
    End Sub

    '全てを選択する
    Private Sub cmdSelectAll_Click(sender As Object, e As EventArgs) _
        Handles cmdSelectAll.Click

        Dim intRow As Integer = 0

        'シート数分ループ
        Try
            For intRow = 0 To lstSheet.Items.Count - 1
                lstSheet.SetItemCheckState(intRow, CheckState.Checked)
            Next
        Catch ex As Exception
        End Try

        lstSheet.Focus()

    End Sub

    '全てを解除する
    Private Sub cmdUnSelectAll_Click(sender As Object, e As EventArgs) _
        Handles cmdUnSelectAll.Click

        Dim intRow As Integer = 0

        'シート数分ループ
        Try
            For intRow = 0 To lstSheet.Items.Count - 1
                lstSheet.SetItemCheckState(intRow, CheckState.Unchecked)
            Next

        Catch ex As Exception
        End Try

        lstSheet.Focus()

    End Sub

    '印刷(シート毎)
    Private Sub cmdPrint1Sheet_Click(sender As Object, e As EventArgs) _
        Handles cmdPrint1Sheet.Click

        ' With nothing checked the click does nothing and shows no message.
        If lstSheet.CheckedItems.Count = 0 Then
            Return
        End If

        ExlPrint1Sheet()


    End Sub

    '印刷(まとめて)
    Private Sub cmdPrintSelectAll_Click(sender As Object, e As EventArgs) _
        Handles cmdPrintSelectAll.Click

        If lstSheet.CheckedItems.Count = 0 Then
            Return
        End If

        ' One checked sheet takes the per-sheet path, so the grouped selection is only built for
        ' two or more sheets.
        If lstSheet.CheckedItems.Count = 1 Then
            ExlPrint1Sheet()
        Else
            ExlPrintSelectSheetAll()
        End If

    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) _
        Handles cmdClose.Click

        Me.Close()

    End Sub

    '全てを選択する
    Private Sub objMenuSelectAll_Click(sender As Object, e As EventArgs) _
        Handles objMenuSelectAll.Click
        ' The menu reuses the button handler, so both routes behave the same, including the focus
        ' return.
        cmdSelectAll_Click(sender, e)
    End Sub

    '全てを解除する
    Private Sub objMenuUnSelectAll_Click(sender As Object, e As EventArgs) _
        Handles objMenuUnSelectAll.Click
        cmdUnSelectAll_Click(sender, e)
    End Sub

    'エクセルプリントをする(シート毎)
    Private Sub ExlPrint1Sheet()

        Dim objApp As Excel.Application = Globals.ThisAddIn.Application
        Dim objBook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSheet As Excel.Worksheet = Nothing

        Dim intRow As Integer = 0

        Dim strSheetErrorNameAll() As String = Nothing
        ' -1 means no error yet; the first error raises it to 0, so the one-slot array from the
        ' ReDim below is reused rather than left with an empty entry, e.g. two failures give
        ' indices 0 and 1.
        Dim intSheetErrorRowAll As Integer = -1

        Dim strTitle As String = ""

        ReDim strSheetErrorNameAll(0)

        pShowMessageLabel(Me, lblMessage, True, "印刷中です...", MessageFlagTemp.eProcess)
        pEnabledCommandBoutton(Me, False, False, True)

        Try
            ' The window caption is kept here so it can be restored after being used as a
            ' per-sheet progress indicator.
            strTitle = objApp.ActiveWindow.Caption
            'シート数分ループ
            For intRow = 0 To lstSheet.Items.Count - 1
                If Not lstSheet.GetItemChecked(intRow) Then
                    Continue For
                End If
                objSheet = objBook.Sheets(lstSheet.Items(intRow).ToString())

                objApp.ActiveWindow.Caption = "Print Sheet [ " & objSheet.Name & " ]"
                ' This inner Try records a failing sheet and lets the loop go on to the next
                ' checked sheet; failures outside PrintOut fall to the outer handler and stop the
                ' loop.
                Try
                    objSheet.PrintOut()

                Catch ex As Exception
                    intSheetErrorRowAll += 1
                    ReDim Preserve strSheetErrorNameAll(intSheetErrorRowAll)
                    strSheetErrorNameAll(intSheetErrorRowAll) = objSheet.Name & "印刷エラー." & ex.Message
                End Try
            Next
            objApp.ActiveWindow.Caption = strTitle
        Catch ex As Exception
            intSheetErrorRowAll += 1
            ReDim Preserve strSheetErrorNameAll(intSheetErrorRowAll)
            strSheetErrorNameAll(intSheetErrorRowAll) = "印刷エラー." & ex.Message
        End Try

        ' The message box appears only when at least one error was recorded.
        If intSheetErrorRowAll = -1 Then
        Else
            MessageBox.Show(Me, String.Join(vbCrLf, strSheetErrorNameAll), "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' Reached whatever the outcome, so the label is always hidden and the commands re-enabled.
        pShowMessageLabel(Me, lblMessage, False, "印刷中です...", MessageFlagTemp.eProcess)
        pEnabledCommandBoutton(Me, True, False, True)

    End Sub

    'エクセルプリントをする(まとめて)
    Private Sub ExlPrintSelectSheetAll()

        Dim objApp As Excel.Application = Globals.ThisAddIn.Application
        Dim objBook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSheet As Excel.Worksheet = Nothing

        Dim intRow As Integer = 0

        Dim strSheetSelectNameRow() As String = Nothing
        Dim intSheetSelectNameRow As Integer = -1

        Dim strSheetErrorNameAll() As String = Nothing
        Dim intSheetErrorRowAll As Integer = -1

        Dim strTitle As String = ""

        ReDim strSheetErrorNameAll(0)
        ReDim strSheetSelectNameRow(0)

        pShowMessageLabel(Me, lblMessage, True, "印刷中です...", MessageFlagTemp.eProcess)
        pEnabledCommandBoutton(Me, False, False, True)

        Try
            strTitle = objApp.ActiveWindow.Caption

            'シート数分ループ
            For intRow = 0 To lstSheet.Items.Count - 1
                If Not lstSheet.GetItemChecked(intRow) Then
                    Continue For
                End If

                ' Names are collected in list order and the array grows by one per checked item,
                ' so three checked sheets fill indices 0 to 2 with no empty slot.
                intSheetSelectNameRow += 1
                ReDim Preserve strSheetSelectNameRow(intSheetSelectNameRow)
                strSheetSelectNameRow(intSheetSelectNameRow) = lstSheet.Items(intRow)

            Next
            ' Passing the name array to Sheets selects all of them as a group, which makes them
            ' the window's SelectedSheets printed below.
            objBook.Sheets(strSheetSelectNameRow).Select()

            ' Prints one copy of the grouped sheets with collation on; other PrintOut arguments
            ' keep their defaults.
            objApp.ActiveWindow.SelectedSheets.PrintOut(, , 1, , , , True)
            objApp.ActiveWindow.Caption = strTitle

        Catch ex As Exception
            intSheetErrorRowAll += 1
            ReDim Preserve strSheetErrorNameAll(intSheetErrorRowAll)
            ' Any failure here is reported once, without a sheet name, because the whole group is
            ' printed in one call.
            strSheetErrorNameAll(intSheetErrorRowAll) = "印刷エラー." & ex.Message
        End Try

        If intSheetErrorRowAll = -1 Then
        Else
            MessageBox.Show(Me, String.Join(vbCrLf, strSheetErrorNameAll), "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        pShowMessageLabel(Me, lblMessage, False, "印刷中です...", MessageFlagTemp.eProcess)
        pEnabledCommandBoutton(Me, True, False, True)


    End Sub


End Class
