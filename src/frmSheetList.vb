' Lists the active workbook's sheet names in a list box when the form loads. When the user
' double-clicks a name or presses the select button, it selects that sheet and closes the form,
' but only if selecting it succeeds. Form settings are read on load and saved on close through a
' shared helper. The shared flag basBenry.pbolReturn is cleared the first time the form is shown
' and set only by the sheet-list button.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Public Class frmSheetList
    '--------------------------------------------------
    '定数・変数定義
    '--------------------------------------------------

    Private mbolShown As Boolean = False

    '--------------------------------------------------
    'Event Procedure
    '--------------------------------------------------
    Private Sub frmSheetList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Uses the same flag arguments as the read on load, so what is saved here is what gets
        ' read back.
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, False, False, True, False, False, False, False, False)
    End Sub

    Private Sub frmSheetList_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, False, False, True, False, False, False, False, False)

        Dim xlWorkBook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook

        Dim objSht As Object = Nothing
        Dim lngSheets As Integer = 0
        lstSheet.Items.Clear()
        ' If there is no active workbook, or enumerating fails, the error is swallowed and the
        ' list stays empty or partial.
        Try
            For Each objSht In xlWorkBook.Sheets
                lngSheets += 1
                lstSheet.Items.Add(objSht.Name)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmSheetList_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' The guard limits the flag reset to the first showing.
        If mbolShown = False Then
            mbolShown = True
            basBenry.pbolReturn = False
        End If
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub lstSheet_DoubleClick(sender As Object, e As System.EventArgs) Handles lstSheet.DoubleClick
        If lstSheet.Items.Count = 0 Then
            Exit Sub
        End If
        If lstSheet.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' The selected item's text is the sheet name used for the lookup.
        pRetVal = ExlSelectSheet(lstSheet.Text)
        ' On failure the form stays open so another sheet can be chosen.
        If pRetVal = basComm.eRetCode.failed Then
            Exit Sub
        End If

        Me.Close()
    End Sub

    Private Sub cmdSelectSheet_Click(sender As Object, e As System.EventArgs) Handles cmdSelectSheet.Click
        Call lstSheet_DoubleClick(sender, e)
    End Sub

    Private Sub cmdSheetList_Click(sender As Object, e As System.EventArgs) Handles cmdSheetList.Click
        If lstSheet.Items.Count = 0 Then
            Exit Sub
        End If

        ' This is the only place the flag is set True; every other way of closing leaves it False.
        basBenry.pbolReturn = True
        Me.Close()
    End Sub
    
    '--------------------------------------------------
    'Function Procedure
    '--------------------------------------------------
    Private Function ExlSelectSheet(ByVal strSheetname As String) As basComm.eRetCode
        ' Defaults to failed; only a successful Select changes it.
        ExlSelectSheet = basComm.eRetCode.failed
        Dim objWb As Excel.Workbook
        objWb = Globals.ThisAddIn.Application.ActiveWorkbook

        Try
            ' This is a late-bound name lookup, which throws if no sheet has that name.
            objWb.Sheets(strSheetname).select()
            ExlSelectSheet = basComm.eRetCode.ok
        Catch ex As Exception
            Exit Function
        End Try

    End Function

End Class
