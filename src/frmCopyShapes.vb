' Lists the shape names on one sheet of the template workbook and lets the user pick some. Loading
' restores saved form settings and puts the template path in the text box. The first Shown event
' disables the buttons, shows a busy label, fills the list through ExlShapesList and then enables
' the buttons again. cmdLoad copies the checked names into the shared array pstrShapes, with upper
' bound pintstrShapes, and closes the form; closing saves the form settings.
Imports Microsoft.Office.Interop

Public Class frmCopyShapes
    Private mbolShown As Boolean = False
    ''' <summary>
    ''' While this is True, Shown skips the listing step and only restores the buttons and label.
    ''' </summary>
    Private mbolEvents As Boolean = False

    Private Sub frmCopyShapes_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        pGetSaveFormSetting(eGetSave.eSave, Me, False, False, True, False, False, False, False, False)
    End Sub

    Private Sub frmCopyShapes_Load(sender As Object, e As EventArgs) Handles Me.Load
        pGetSaveFormSetting(eGetSave.eGet, Me, False, False, True, False, False, False, False, False)
        ' The box only decides whether listing runs; ExlShapesList reads piSt.strFileTemplate
        ' itself, not this text.
        txtFileExcel.Text = piSt.strFileTemplate
        lblMessage.Visible = False
    End Sub

    Private Sub frmCopyShapes_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If mbolEvents Then
        Else
            mbolShown = True
            Application.DoEvents()
            Call pEnabledCommandBoutton(Me, False, False, True)
            pShowMessageLabel(Me, lblMessage, True, "準備中です...", MessageFlagTemp.eProcess)
            ' An empty or all-blank path skips listing and leaves the list empty.
            If txtFileExcel.Text.Trim.Length = 0 Then
            Else
                Call ExlShapesList()
            End If
        End If
        ' Runs on both branches, and ExlShapesList catches its own errors, so the buttons always
        ' come back.
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub


    Private Sub cmdLoad_Click(sender As Object, e As EventArgs) Handles cmdLoad.Click
        Dim intI As Integer = 0
        Dim strMsg As String = ""
        ' With nothing checked, pstrShapes and pintstrShapes keep their earlier values and the
        ' form stays open.
        If lstShapes.CheckedItems.Count = 0 Then
            strMsg = "✓(チェック)されていません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Call lstShapes.Focus()
            Exit Sub
        End If
        ' Holds the upper bound, not the count: three checked items give 2, and the array has
        ' indices 0 to 2 in list order.
        pintstrShapes = lstShapes.CheckedItems.Count - 1
        ReDim pstrShapes(pintstrShapes)
        For intI = 0 To pintstrShapes
            pstrShapes(intI) = lstShapes.CheckedItems(intI).ToString
        Next
        Me.Close()
    End Sub

    Private Sub cmdSelectAll_Click(sender As Object, e As EventArgs) Handles cmdSelectAll.Click
        Dim intI As Integer = 0
        Try
            ' An empty list skips the loop, and any error is swallowed, so focus always returns to
            ' the list.
            For intI = 0 To lstShapes.Items.Count - 1
                Call lstShapes.SetItemCheckState(intI, CheckState.Checked)
            Next
        Catch ex As Exception
        End Try
        Call lstShapes.Focus()
    End Sub

    Private Sub cmdUnSelectAll_Click(sender As Object, e As EventArgs) Handles cmdUnSelectAll.Click
        Dim intI As Integer = 0
        Try
            For intI = 0 To lstShapes.Items.Count - 1
                Call lstShapes.SetItemCheckState(intI, CheckState.Unchecked)
            Next
        Catch ex As Exception
        End Try
        Call lstShapes.Focus()
    End Sub

    Private Sub ExlShapesList()
        Dim strMsg As String = ""
        Dim objExl As Excel.Application = New Excel.Application()
        Dim objWb As Excel.Workbook = Nothing
        Dim objSh As Excel.Worksheet = Nothing
        Dim objShZu As Excel.Worksheet = Nothing
        Dim shp As Excel.Shape = Nothing

        Dim strFileExcel As String = piSt.strFileTemplate
        Dim strSheetShape As String = txtSheet.Text.Trim
        Dim bolFind As Boolean = False

        ' Sorting is turned off so the names keep the order of the sheet's Shapes collection.
        lstShapes.Items.Clear()
        lstShapes.Sorted = False
        Try
            pRetVal = pChk_File(strFileExcel)
            If pRetVal = eRetCode.failed Then
                strMsg = "ExlShapesList.でエラーがありました."
                strMsg &= vbCrLf & "書式のファイルが存在しません."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The newly opened workbook is then taken as the active workbook of this Excel
            ' instance.
            objExl.Workbooks.Open(strFileExcel)
            objWb = objExl.ActiveWorkbook
            ' Stops at the first sheet whose name equals the trimmed text of txtSheet.
            For Each objSh In objWb.Sheets
                If objSh.Name = strSheetShape Then
                    bolFind = True
                    objShZu = objSh
                    Exit For
                End If
            Next

            If bolFind = False Then
                strMsg = "ExlShapesList.でエラーがありました."
                strMsg &= vbCrLf & "「図形」シートが存在しません."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                For Each shp In objShZu.Shapes
                    lstShapes.Items.Add(shp.Name)
                Next
            End If
            ' Reached only when no exception occurs, so on an error the workbook is left to the
            ' Quit in Finally.
            objWb.Close()
        Catch ex As Exception
            strMsg = "ExlShapesList.でエラーがありました."
            strMsg &= vbCrLf & " " & ex.Message
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Try
                ' Quit sits in Finally so the Excel instance ends on every path, including the
                ' Exit Sub after a missing file. Errors of Quit are swallowed. A failure mid-loop
                ' leaves a partial list, after its message.
                objExl.Quit()
            Catch ex As Exception
            End Try
        End Try
    End Sub
End Class
