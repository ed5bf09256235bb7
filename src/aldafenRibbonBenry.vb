' Runs the Excel add-in's ribbon commands: each click handler takes the active workbook or sheet
' from Globals.ThisAddIn.Application and calls a private routine in this class that writes page
' header and footer text, sets column widths or row heights, builds a hyperlinked sheet list,
' exports a PDF, copies sheets or shapes from a template workbook, or turns off error-check marks.
' State is shared through module-level variables such as piSt, pRetVal, pbolReturn,
' pintstrSheets/pstrSheets and pintstrShapes/pstrShapes. Handlers reset the flag or counter before
' a modal dialog and read it after ShowDialog returns. Layout settings are reloaded on every
' header command through GetLayoutSetting. Long routines switch Excel's cursor, ScreenUpdating,
' EnableEvents or window caption and set them back when they finish.
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Interop
Imports solriZo.basBenry.pinfSettingLayout
Imports solriZo.basBenry.pinfGridRow

''' <summary>
''' Ribbon class whose Handles clauses bind each menu item and button to one handler; the cmd
''' buttons reuse the mnu handlers.
''' </summary>
Public Class aldafenRibbonBenry

    ''' <summary>
    ''' If pNGDomainTOA(True) returns True, the top menu is disabled, the three shortcut buttons are
    ''' hidden and initialisation is skipped. Otherwise pAppIniBenry runs first, so piSt is filled
    ''' before bolSettingOK is tested.
    ''' </summary>
    Private Sub ribBenry_Load(sender As Object, e As RibbonUIEventArgs) Handles MyBase.Load
        Dim bolLicence As Boolean
        bolLicence = pNGDomainTOA(True)
        If bolLicence Then
            mnuTopBenry.Enabled = False

            Me.cmdHeaderChageYMD.Visible = False
            Me.cmdStandard.Visible = False
            Me.cmdSetRows.Visible = False
            Return
        End If

        pAppIniBenry()

        ' The True branch is empty, so only an unusable setting leads to action: the settings
        ' dialog opens modally once while the ribbon loads.
        If piSt.bolSettingOK Then
        Else

            ' The form is disposed right after ShowDialog returns, because a modal form is not
            ' disposed when it closes.
            Dim frm As New frmSetting()
            frm.ShowDialog()
            frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Opens the settings dialog on demand, with no precondition, unlike the load path, which opens
    ''' it only when piSt.bolSettingOK is False.
    ''' </summary>
    Private Sub mnuSetting_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuSetting.Click
        Dim frm As New frmSetting()
        frm.ShowDialog()
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Applies the date update to the active sheet only. When GetLayoutSetting fails it has already
    ''' shown its own error box, so this handler just returns.
    ''' </summary>
    Private Sub mnuHeaderChageYMD_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuHeaderChageYMD.Click
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet

        objSh = Globals.ThisAddIn.Application.ActiveSheet
        Dim infPs As New pinfSettingLayout

        pRetVal = GetLayoutSetting(infPs)
        If pRetVal = eRetCode.failed Then
            Return
        End If
        ExlChangeActiveSheetHeaderYmd(objSh, infPs)

    End Sub
    ''' <summary>
    ''' Asks for confirmation using the menu item's own label, so renaming the label in the designer
    ''' also changes the prompt; answering No leaves every sheet untouched.
    ''' </summary>
    Private Sub mnuHeaderChageYMDAll_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuHeaderChageYMDAll.Click
        Dim bolWk As New MsgBoxResult
        Dim strMsg As String
        bolWk = MsgBoxResult.No
        strMsg = "「" & mnuHeaderChageYMDAll.Label & "」の処理をします."
        bolWk = MsgBox(strMsg, MsgBoxStyle.Question + vbYesNo, "確認")
        If bolWk = MsgBoxResult.No Then
            Return
        End If
        ExlChangeAllHeaderYmd()

    End Sub


    ''' <summary>
    ''' Same flow as the date update, but rewrites the whole header/footer of the active sheet from
    ''' the loaded layout.
    ''' </summary>
    Private Sub nmuStandard_Click(sender As Object, e As RibbonControlEventArgs) Handles nmuStandard.Click
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet

        objSh = Globals.ThisAddIn.Application.ActiveSheet
        Dim infPs As New pinfSettingLayout

        pRetVal = GetLayoutSetting(infPs)
        If pRetVal = eRetCode.failed Then
            Return
        End If
        ExlSetActiveSheetHeaderFooter(objSh, infPs)
    End Sub
    ''' <summary>
    ''' Confirmation wrapper for the whole-workbook header/footer rewrite; only a Yes answer reaches
    ''' ExlSetAllSheetHeaderFooter.
    ''' </summary>
    Private Sub nmuStandardAll_Click(sender As Object, e As RibbonControlEventArgs) Handles nmuStandardAll.Click

        Dim bolWk As New MsgBoxResult
        Dim strMsg As String
        bolWk = MsgBoxResult.No
        strMsg = "「" & nmuStandardAll.Label & "」の処理をします."
        bolWk = MsgBox(strMsg, MsgBoxStyle.Question + vbYesNo, "確認")
        If bolWk = MsgBoxResult.No Then
            Return
        End If

        ExlSetAllSheetHeaderFooter()
    End Sub

    ''' <summary>
    ''' The prompt shows the width taken from piSt.sgnColW with the "#.0" format, so 8.43 displays
    ''' as "8.4", 10 as "10.0" and 0.5 as ".5".
    ''' </summary>
    Private Sub mnuSetColumn_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuSetColumn.Click

        Dim strMsg As String = "列幅を設定します." & vbCrLf
        strMsg += piSt.sgnColW.ToString("#.0") & " に変更します."

        Dim bolWk = MsgBoxResult.No
        bolWk = MsgBox(strMsg, MsgBoxStyle.YesNo, "確認")
        If bolWk = MsgBoxResult.No Then
            Return
        End If

        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet

        objSh = Globals.ThisAddIn.Application.ActiveSheet

        ' The routine also applies piSt.sgnFontSize, although the prompt only mentions the width.
        ExlSetActiveSheetColumWidth(objSh)

    End Sub

    ''' <summary>
    ''' Asks for extra row padding, pads the active sheet, and then saves the value as the new
    ''' default when it differs from piSt.sgnRowH.
    ''' </summary>
    Private Sub mnuSetRows_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuSetRows.Click
        Dim strMsg As String = "行高さの設定をしてください." & vbCrLf & " 2 ～ 9 の範囲で設定可能です."

        ' The InputBox is positioned at half the primary screen's width and height. For 1920x1080
        ' this gives 960 and 540, and CInt rounds 1365/2 = 682.5 to 682 (round half to even).
        Dim inf As pinfWH = pGetPrimaryScreenWH()
        Dim intH As Integer = CInt(inf.h / 2)
        Dim intW As Integer = CInt(inf.w / 2)
        Dim strWk As String
        Dim sngTargetH As Single

        strWk = InputBox(strMsg, "行高さ(余白)設定", piSt.sgnRowH, intW, intH)

        sngTargetH = pIn2Number(strWk)
        ' A value below 2 or above 9 ends the handler before the sheet is touched, so the stored
        ' default stays unchanged.
        If sngTargetH < 2 Then
            strMsg = "行高さは、2～9で。"
            strMsg += vbCrLf & " 入力値は、" & sngTargetH.ToString()
            Return
        ElseIf sngTargetH > 9 Then
            strMsg = "行高さは、2～9で。"
            strMsg += vbCrLf & " 入力値は、" & sngTargetH.ToString()
            Return
        End If

        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet

        objSh = Globals.ThisAddIn.Application.ActiveSheet

        ExlSetActiveSheetRowHeight(objSh, sngTargetH)

        ' When the input equals the stored default, the sheet has already been padded and there is
        ' nothing to save.
        If sngTargetH = piSt.sgnRowH Then
            Return
        End If

        '同じではなかったので、piStが変わっている 行高さが変更された
        'iniから取得 - piStは常に値がある状態
        pRetVal = pGetSaveSetting(eGetSave.eGet, piSt)
        ' If reading the settings back fails, the sheet keeps its new heights but the default is
        ' not saved.
        If pRetVal = eRetCode.failed Then
            Return
        End If

        '行高さは変わっているので、セーブ
        piSt.sgnRowH = sngTargetH
        ' The save writes the whole piSt record, which is why it is reloaded from storage first
        ' and only sgnRowH is replaced.
        pRetVal = pGetSaveSetting(eGetSave.eSave, piSt)
        Return

    End Sub

    ''' <summary>
    ''' Puts a formula in the active cell that displays the sheet's own name.
    ''' </summary>
    Private Sub mnuSetSheetName_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuSetSheetName.Click
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet

        objSh = Globals.ThisAddIn.Application.ActiveSheet
        ExlSetActiveCellSheetName(objSh)

    End Sub

    ''' <summary>
    ''' pbolReturn is cleared before the dialog opens; the sheet list is built only if it is True
    ''' after the dialog closes.
    ''' </summary>
    Private Sub mnuSheetListselect_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuSheetListselect.Click

        Dim frm As New frmSheetList()
        pbolReturn = False
        frm.ShowDialog()
        frm.Dispose()
        If pbolReturn Then
            ExlPutSheetList()
        End If

    End Sub

    ''' <summary>
    ''' Activates the last worksheet of the active workbook.
    ''' </summary>
    Private Sub mnuSheetLast_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuSheetLast.Click
        ExlSheetLast()
    End Sub

    ''' <summary>
    ''' Copies the active sheet into a new single-sheet workbook, with an optional save to the
    ''' desktop.
    ''' </summary>
    Private Sub mnuSheetNewBk_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuSheetNewBk.Click

        ExlActiveSheetNewBook()

    End Sub

    ''' <summary>
    ''' pintstrSheets is reset to 0 before the print dialog opens; this handler reads nothing back
    ''' after it closes.
    ''' </summary>
    Private Sub mnuSheetPrint_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuSheetPrint.Click

        Dim frm As New frmSheetPrint()
        pintstrSheets = 0

        frm.ShowDialog()
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Ribbon-button version of the header date update: it adds a confirmation and then calls the
    ''' menu handler, which has none of its own.
    ''' </summary>
    Private Sub cmdHeaderChageYMD_Click(sender As Object, e As RibbonControlEventArgs) Handles cmdHeaderChageYMD.Click
        Dim bolWk As New MsgBoxResult
        Dim strMsg As String
        strMsg = "「" & cmdHeaderChageYMD.Label & "」の処理をします."
        bolWk = MsgBox(strMsg, MsgBoxStyle.YesNo, "確認")
        If bolWk = MsgBoxResult.No Then
            Return
        End If
        mnuHeaderChageYMD_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Ribbon-button version of the standard header/footer command, with a confirmation added
    ''' before the menu handler runs.
    ''' </summary>
    Private Sub cmdStandard_Click(sender As Object, e As RibbonControlEventArgs) Handles cmdStandard.Click
        Dim bolWk As New MsgBoxResult
        Dim strMsg As String
        strMsg = "「" & cmdStandard.Label & "」の処理をします."
        bolWk = MsgBox(strMsg, MsgBoxStyle.YesNo, "確認")
        If bolWk = MsgBoxResult.No Then
            Return
        End If

        nmuStandard_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Calls the row-height handler directly, with no extra confirmation, because its InputBox
    ''' already lets the user cancel or enter a value.
    ''' </summary>
    Private Sub cmdSetRows_Click(sender As Object, e As RibbonControlEventArgs) Handles cmdSetRows.Click
        mnuSetRows_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Writes the active sheet to a PDF on the desktop.
    ''' </summary>
    Private Sub mnuPutPDF_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuPutPDF.Click

        ExlActiveSheetPDF()

    End Sub

    ''' <summary>
    ''' Opens the print layout dialog. The header routines read those settings fresh on every run,
    ''' so changes apply to the next command.
    ''' </summary>
    Private Sub mnuPrintSetting_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuPrintSetting.Click
        Dim frm As New frmLayout()
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' pintstrSheets is set to -1 as a "nothing chosen" marker. Any other value after the dialog
    ''' closes means pstrSheets holds sheet names to copy from the template.
    ''' </summary>
    Private Sub mnuLoadSheet_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuLoadSheet.Click

        Dim frm As New frmLoadSheet
        pintstrSheets = -1
        frm.ShowDialog()
        frm.Dispose()

        If pintstrSheets = -1 Then
            Return
        End If

        ExlLoadSheet(pstrSheets)

        Return
    End Sub

    ''' <summary>
    ''' Same marker pattern as the sheet loader: -1 means no shapes were chosen, and otherwise
    ''' pintstrShapes is the last valid index of pstrShapes.
    ''' </summary>
    Private Sub mnuCopyShapes_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuCopyShapes.Click

        Dim frm As New frmCopyShapes

        pintstrShapes = -1
        frm.ShowDialog()
        frm.Dispose()

        If pintstrShapes = -1 Then
            Return
        End If

        ExlCopyShapes(pstrShapes)

        Return
    End Sub

    ''' <summary>
    ''' Opens the file list dialog; this handler does not read anything back.
    ''' </summary>
    Private Sub mnuFileList_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuFileList.Click
        Dim frm As New frmFileList
        frm.ShowDialog()
        frm.Dispose()

        Return
    End Sub

    ''' <summary>
    ''' Marks error-check flags as ignored on every cell of the active sheet's used area.
    ''' </summary>
    Private Sub mnuDeleteErrMark_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuDeleteErrMark.Click
        ExlActiveSheetDeleteErrorMark()
    End Sub

    ''' <summary>
    ''' Process.Start hands the document address to the shell's default handler. Any exception, such
    ''' as having no registered handler, is swallowed, so the click then does nothing.
    ''' </summary>
    Private Sub mnuHelp_Click(sender As Object, e As RibbonControlEventArgs) Handles mnuHelp.Click

        Dim strFile As String = "http://help.example/files/manual.pdf"

        Try
            System.Diagnostics.Process.Start(strFile)
        Catch ex As Exception
            Return
        End Try

        Return
    End Sub

    ''' <summary>
    ''' Returns failed until both steps are done. The layout record is read first, and only when
    ''' that succeeds is the logo file path read and stored in rinfPs.strFileLogo. The header
    ''' routines therefore receive one record holding the layout and the logo.
    ''' </summary>
    Private Function GetLayoutSetting(ByRef rinfPs As pinfSettingLayout) As eRetCode
        GetLayoutSetting = eRetCode.failed
        Dim strMsg As String = ""

        ' pRetVal is overwritten here. Callers assign this function's return value back into
        ' pRetVal, so they see ok or failed rather than the last internal status.
        pRetVal = pGetSaveSettingLayout(eGetSave.eGet, rinfPs)
        If pRetVal = eRetCode.failed Then
            strMsg = "設定の取得に失敗しました."
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            Exit Function
        End If

        'ロゴの場所もセット

        Dim strFile As String = ""
        pRetVal = pGetSaveSettingFileLogo(eGetSave.eGet, strFile)
        rinfPs.strFileLogo = strFile

        Return eRetCode.ok

    End Function

    ''' <summary>
    ''' Loads the layout once and applies it to every sheet in the active workbook. The window
    ''' caption shows the sheet being processed, as progress feedback.
    ''' </summary>
    Private Sub ExlSetAllSheetHeaderFooter()
        Dim objExl As Microsoft.Office.Interop.Excel.Application
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        objExl = Globals.ThisAddIn.Application
        objWb = Globals.ThisAddIn.Application.ActiveWorkbook

        Dim infPs As New pinfSettingLayout
        Dim strCaption As String = ""

        pRetVal = GetLayoutSetting(infPs)
        ' The empty True branch means a failed settings load skips the loop; the cursor is still
        ' reset after the If block.
        If pRetVal = eRetCode.failed Then
        Else
            objExl.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait

            ' Any exception inside the loop ends the whole pass, so sheets after the failing one
            ' keep their old headers.
            Try
                strCaption = objExl.ActiveWindow.Caption

                For Each objSh In objWb.Sheets
                    objExl.ActiveWindow.Caption = "Set Sheet [ " & objSh.Name & " ]"
                    ExlSetActiveSheetHeaderFooter(objSh, infPs)
                Next

                objExl.ActiveWindow.Caption = strCaption

            Catch ex As Exception
            End Try
        End If

        ' Reset outside the Try, so the wait cursor is cleared even after an exception or a failed
        ' settings load.
        objExl.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault

    End Sub
    ''' <summary>
    ''' Whole-workbook version of the header date update: the layout is loaded once and each sheet
    ''' is passed to ExlChangeActiveSheetHeaderYmd with the same record.
    ''' </summary>
    Private Sub ExlChangeAllHeaderYmd()
        Dim objExl As Microsoft.Office.Interop.Excel.Application
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        objExl = Globals.ThisAddIn.Application
        objWb = Globals.ThisAddIn.Application.ActiveWorkbook

        Dim infPs As New pinfSettingLayout
        Dim strCaption As String = ""

        pRetVal = GetLayoutSetting(infPs)
        If pRetVal = eRetCode.failed Then
        Else
            objExl.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait

            Try
                strCaption = objExl.ActiveWindow.Caption

                For Each objSh In objWb.Sheets
                    objExl.ActiveWindow.Caption = "Set Sheet [ " & objSh.Name & " ]"
                    ExlChangeActiveSheetHeaderYmd(objSh, infPs)
                Next

                objExl.ActiveWindow.Caption = strCaption

            Catch ex As Exception
            End Try
        End If

        objExl.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault

    End Sub
    ''' <summary>
    ''' All header/footer text building is delegated to pExlSheetHeaderFooterString, which receives
    ''' the sheet, the layout and an output string.
    ''' </summary>
    Private Sub ExlSetActiveSheetHeaderFooter(ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, ByVal infPs As pinfSettingLayout)
        Dim strWk As String = ""
        pRetVal = pExlSheetHeaderFooterString(objSh, infPs, strWk)

    End Sub
    ''' <summary>
    ''' Writes a fixed header/footer using Excel codes: &amp;"font,style" selects the font, &amp;A
    ''' is the sheet name, &amp;F the file name, and &amp;P / &amp;N the page of pages. The right
    ''' header has two lines: a creation timestamp, then a change date followed by the counter
    ''' "(1)".
    ''' </summary>
    Private Sub ExlSetActiveSheetHeaderFooterBasis(ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet)

        Dim strCmDtYMDHNs As String = Format(Now, "yyyy/MM/dd HH:mm")
        Dim strCmDtYMDs As String = Format(Now, "yyyy/MM/dd")
        Dim strFontName As String = piSt.strFontName
        Dim strFontBold As String = piSt.strFontBold
        Dim infPs As New pinfSettingLayout

        ' An empty font name or style falls back to a default, because the &"name,style" code
        ' needs both parts separated by a comma.
        If strFontName.Length = 0 Then
            strFontName = "ＭＳ Ｐゴシック"
        End If

        If strFontBold.Length = 0 Then
            strFontBold = "標準"
        End If

        strFontName = strFontName & "," & strFontBold

        Try

            With objSh.PageSetup

                .LeftHeader = "&""" & strFontName & """" & "&A"
                .LeftFooter = "&""" & strFontName & """" & "FileName:&F"
                .CenterFooter = "&""" & strFontName & """&P / &N"
                .RightFooter = "&""" & strFontName & """" & piSt.strFooter
                .RightHeader = "&""" & strFontName & """作成日:" & strCmDtYMDHNs & vbLf _
                            & "変更日:" & strCmDtYMDs & "   (1)"

            End With

        Catch ex As Exception
            Return
        End Try

    End Sub
    ''' <summary>
    ''' Bumps the change date and revision counter in whichever header/footer slot the layout marks
    ''' with pMSG_UPDATE_DATE. Slots are checked in the order top-left, top-centre, top-right,
    ''' bottom-left, bottom-centre, bottom-right, and the first match wins. The write-back below
    ''' uses the same order, so it targets the same slot.
    ''' </summary>
    Private Sub ExlChangeActiveSheetHeaderYmd(ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, ByVal infPs As pinfSettingLayout)

        Dim strAll As String = ""
        Dim strSplit() As String = Nothing
        Dim strHenkouNo As String = ""
        Dim intInStr As Integer = 0
        Dim intLeng As Integer = 0

        Dim strCmDtYMDs As String = Format(Now, "yyyy/MM/dd")
        Dim strFontName As String = piSt.strFontName
        Dim strFontBold As String = piSt.strFontBold
        Dim objWk As Object = Nothing

        If strFontName.Length = 0 Then
            strFontName = "ＭＳ Ｐゴシック"
        End If

        If strFontBold.Length = 0 Then
            strFontBold = "標準"
        End If

        strFontName = strFontName & "," & strFontBold

        ' If no slot is marked, objWk stays Nothing, objWk.ToString throws, and the Catch returns
        ' with the sheet unchanged.
        If infPs.strTopL = pMSG_UPDATE_DATE Then
            objWk = objSh.PageSetup.LeftHeader

        ElseIf infPs.strTopC = pMSG_UPDATE_DATE Then
            objWk = objSh.PageSetup.CenterHeader

        ElseIf infPs.strTopR = pMSG_UPDATE_DATE Then
            objWk = objSh.PageSetup.RightHeader

        ElseIf infPs.strLowL = pMSG_UPDATE_DATE Then
            objWk = objSh.PageSetup.LeftFooter

        ElseIf infPs.strLowC = pMSG_UPDATE_DATE Then
            objWk = objSh.PageSetup.CenterFooter

        ElseIf infPs.strLowR = pMSG_UPDATE_DATE Then
            objWk = objSh.PageSetup.RightFooter

        End If

        Try
            ' The slot text must contain both date labels and a line feed; any other content, such
            ' as a header the user wrote by hand, is left as it is.
            strAll = pIn2String(objWk.ToString, False, "", False)
            If strAll.IndexOf(pMSG_作成日) = -1 Then
                Return
            End If
            If strAll.IndexOf(pMSG_変更日) = -1 Then
                Return
            End If
            If strAll.IndexOf(vbLf) = -1 Then
                Return
            End If

            'splitして1つめを入れる
            strSplit = strAll.Split(CChar(vbLf))
            ' Only the second line is examined, and it must contain the change-date label; any
            ' lines after it are not examined.
            If strSplit(1).Trim.IndexOf(pMSG_変更日) = -1 Then
                Return
            End If
            '最後を置き換え-数字
            strHenkouNo = strSplit(1).Replace(pMSG_変更日, "")
            intInStr = InStr(strHenkouNo, "(") - 1
            If intInStr > 0 Then
                intLeng = strHenkouNo.Length
                strHenkouNo = strHenkouNo.Substring(intInStr, intLeng - intInStr)
                strHenkouNo = strHenkouNo.Replace("(", "")
                strHenkouNo = strHenkouNo.Replace(")", "")
            Else
                strHenkouNo = "1"
            End If
            strHenkouNo = (pIn2Number(strHenkouNo) + 1).ToString
            '作成日をいれれば変更された
            strHenkouNo = strSplit(0).Trim & vbLf & pMSG_変更日 & strCmDtYMDs _
                        & "   (" & strHenkouNo & ")"

            ' The rebuilt text is the trimmed first line, a line feed, the change-date label with
            ' today's date, and the new counter in parentheses.
            If infPs.strTopL = pMSG_UPDATE_DATE Then
                objSh.PageSetup.LeftHeader = strHenkouNo
            ElseIf infPs.strTopC = pMSG_UPDATE_DATE Then
                objSh.PageSetup.CenterHeader = strHenkouNo
            ElseIf infPs.strTopR = pMSG_UPDATE_DATE Then
                objSh.PageSetup.RightHeader = strHenkouNo
            ElseIf infPs.strLowL = pMSG_UPDATE_DATE Then
                objSh.PageSetup.LeftFooter = strHenkouNo
            ElseIf infPs.strLowC = pMSG_UPDATE_DATE Then
                objSh.PageSetup.CenterFooter = strHenkouNo
            ElseIf infPs.strLowR = pMSG_UPDATE_DATE Then
                objSh.PageSetup.RightFooter = strHenkouNo
            End If

        Catch ex As Exception
            Return
        End Try


    End Sub

    ''' <summary>
    ''' objExl.Cells and Selection belong to the active window, so objSh must be the active sheet;
    ''' every caller passes ActiveSheet. The active cell address is saved first so that selection
    ''' can be restored after all cells are selected.
    ''' </summary>
    Private Sub ExlSetActiveSheetColumWidth(ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet)

        Dim objExl As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim strA1 As String = ""

        Try
            strA1 = objExl.ActiveCell.Address(, , Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1)
            objExl.Cells.Select()
            ' Column width and font size both come from piSt, so the same values apply to every
            ' column and every cell.
            objExl.Selection.ColumnWidth = piSt.sgnColW
            objExl.Selection.Font.Size = piSt.sgnFontSize

            objSh.Range(strA1).Select()

        Catch ex As Exception
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Adds sgnH points to the autofitted height of each row, from row 1 down to the last row used
    ''' in columns A to Y.
    ''' </summary>
    Private Sub ExlSetActiveSheetRowHeight(ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, ByVal sgnH As Single)


        Dim objExl As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim strA1 As String = ""
        Dim lngRow As Long
        Dim lngMaxRow As Long
        Dim intCol As Long
        Dim strCaption As String = ""

        objExl.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait
        Try
            '現在のstatus打ち
            strCaption = objExl.ActiveWindow.Caption
            ' Screen updating is turned off because the loop sets one row at a time and each
            ' change would otherwise redraw. It is turned back on after the Try.
            objExl.Application.ScreenUpdating = False

            strA1 = objExl.ActiveCell.Address(, , Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1)
            objExl.ActiveWindow.Caption = "Set Sheet Row Height [ " & objSh.Name & " ]"

            lngMaxRow = 0
            ' Chr(intCol + Asc("A")) gives the letters "A" for 0 through "Y" for 24. Ending xlUp
            ' from the sheet's bottom row finds the last filled row of each column, and the
            ' largest one becomes lngMaxRow.
            For intCol = 0 To 24
                lngRow = objSh.Range(Chr(intCol + Asc("A")) & objSh.Rows.Count).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
                If lngRow > lngMaxRow Then
                    lngMaxRow = lngRow
                End If
            Next

            If lngMaxRow <> 0 Then
                ' All heights are autofitted again before padding, so padding is added to the
                ' fitted height. Without this, running the command twice would add sgnH twice.
                objExl.Cells.EntireRow.AutoFit()
                objExl.Selection.RowHeight = 69.75

                objExl.Cells.EntireRow.AutoFit()

                ' Each row's current height is read and increased, so with sgnH = 3 a row
                ' autofitted to 13.5 points ends at 16.5.
                For lngRow = 1 To lngMaxRow
                    objSh.Rows(lngRow & ":" & lngRow).RowHeight =
                        objSh.Rows(lngRow & ":" & lngRow).RowHeight + sgnH
                Next
            End If


            objSh.Range(strA1).Select()

            objExl.ActiveWindow.Caption = strCaption
        Catch ex As Exception
        End Try

        ' Restored after the Try block, so screen updating and the cursor come back even if a
        ' sheet call threw.
        objExl.Application.ScreenUpdating = True
        objExl.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault

    End Sub

    ''' <summary>
    ''' The formula splits the full name returned by CELL("filename",A1), which looks like
    ''' "...[Book1.xlsx]Sheet1". FIND returns the position of "]", and RIGHT takes the LEN minus
    ''' that position characters after it, giving "Sheet1". Excel returns an empty name for a
    ''' workbook that was never saved, so the formula then shows an error.
    ''' </summary>
    Private Sub ExlSetActiveCellSheetName(ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet)

        Dim objExl As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim strK As String
        Dim strWk As String

        ' strK holds one double-quote character, so the string literals inside the formula can be
        ' built without escaping.
        strK = """"
        strWk = "=RIGHT(CELL(" & strK & "filename" & strK & ",A1),LEN(CELL(" & strK & "filename" & strK & ",A1))-FIND(" & strK & "]" & strK & ", CELL(" & strK & "filename" & strK & ",A1)))"

        Try
            objExl.ActiveCell.Value = strWk

        Catch ex As Exception
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Builds a new sheet listing every other sheet, with a number and a hyperlink to its cell A1.
    ''' Returns ok on success; on any failure it shows the exception text and returns failed.
    ''' </summary>
    Private Function ExlPutSheetList() As eRetCode
        ExlPutSheetList = eRetCode.failed
        Dim strMsg As String = ""

        Dim objExl As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim objShList As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim lngMaxR As Long = 0
        Dim intR As Integer = 0
        Dim strA1 As String = ""

        Try
            ' Worksheets.Add makes the new sheet active, which the Selection-based border and fill
            ' helpers and the FreezePanes call below rely on.
            objShList = objWb.Worksheets.Add
            System.Windows.Forms.Application.DoEvents()

            With objShList
                ' The HHmmss suffix keeps names from runs in different seconds apart. Two runs in
                ' the same second would pick the same name, the rename would throw, and the Catch
                ' would report it.
                .Name = "シート一覧(" & Now.ToString("HHmmss") & ")"

                lngMaxR = lngMaxR + 1
                .Range("A" & lngMaxR.ToString).Value = "No."
                .Range("B" & lngMaxR.ToString).Value = "SheetName"

                For Each objSh In objWb.Sheets
                    ' The list sheet itself is skipped, so the numbering covers only the other
                    ' sheets.
                    If objSh.Name = objShList.Name Then
                        Continue For
                    End If
                    intR = intR + 1
                    lngMaxR = lngMaxR + 1
                    .Range("A" & lngMaxR.ToString).Value = intR
                    .Range("B" & lngMaxR.ToString).Value = objSh.Name
                    .Range("B" & lngMaxR.ToString).Select()
                    ' The sheet name is wrapped in single quotes in the SubAddress so that names
                    ' with spaces still resolve. The link text is the sheet name, written over the
                    ' cell that was just selected as the anchor.
                    Call .Hyperlinks.Add(objExl.Selection, "", "'" & objSh.Name & "'" & "!A1", , objSh.Name)

                Next

                .Cells.Select()
                .Cells.EntireColumn.AutoFit()

                ' lngMaxR counts the header row plus one row per listed sheet; with three other
                ' sheets it is 4, so borders cover A1:B4.
                strA1 = "A1:B" & lngMaxR.ToString
                .Range(strA1).Select()
                ExlDrawBoxLine(objExl)

                strA1 = "A1:B1"
                .Range(strA1).Select()
                ExlBackColorLiteGray(objExl)

                .Range("B2").Select()
                ' Freezing at B2 keeps row 1 and column A in view while scrolling.
                objExl.ActiveWindow.FreezePanes = True


            End With

            Return eRetCode.ok
        Catch ex As Exception
            strMsg = ex.Message
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Worksheets(Count) is the last worksheet in tab order; errors such as a missing workbook are
    ''' swallowed.
    ''' </summary>
    Private Sub ExlSheetLast()
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            objSh = objWb.Worksheets(objWb.Worksheets.Count)
            objSh.Activate()
        Catch ex As Exception
            Return
        End Try

    End Sub

    ''' <summary>
    ''' The file name is the workbook name without its extension, "_", and the sheet name with
    ''' invalid characters replaced, saved on the desktop. For "Report.xlsx" and sheet "Q1" this is
    ''' "Report_Q1.pdf".
    ''' </summary>
    Private Sub ExlActiveSheetPDF()
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim strPath As String = pGetPath2DeskTop()
        Dim strF As String = objSh.Name
        Dim strFP As String = ""

        strF = pGetFileName2NoExtendNet(objWb.Name) & "_" & pReplaceInvalidCharA(objSh.Name) & ".pdf"
        strFP = pAdd_PathFileNet(strPath, strF)
        pRetVal = pChk_File(strFP)
        ' When pChk_File does not report failed, a MMdd_HHmmss stamp is added to the name, giving
        ' "Report_Q1_<stamp>.pdf", so two exports made at least a second apart get different
        ' names.
        If pRetVal <> eRetCode.failed Then
            strF = pGetFileName2NoExtendNet(objWb.Name) & "_" & pReplaceInvalidCharA(objSh.Name) & "_" & Now.ToString("MMdd_HHmmss") & ".pdf"
            strFP = pAdd_PathFileNet(strPath, strF)
        End If

        Try
            ' The arguments are: PDF, the path, standard quality, document properties
            ' included, print areas honoured, all pages, and the file not opened afterwards.
            objSh.ExportAsFixedFormat(Microsoft.Office.Interop.Excel.XlFixedFormatType.xlTypePDF, strFP, xlQualityStandard, True, False, , , False)

        Catch ex As Exception
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Sets Ignore for seven error-check types on every cell from A1 to the last used cell. The
    ''' cost grows with rows times columns times seven: a 1000 x 20 area means 140,000 property
    ''' sets.
    ''' </summary>
    Private Sub ExlActiveSheetDeleteErrorMark()

        Dim bolWk As New MsgBoxResult
        Dim strMsg As String = ""

        Dim objExl As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim objRange As Microsoft.Office.Interop.Excel.Range = Nothing
        Dim strA1 As String = ""
        Dim lngRow As Long = 0
        Dim intCol As Integer = 0
        Dim lngMaxR As Long = 0
        Dim lngMaxC As Long = 0

        strMsg = "エラーマークの無視設定します."
        bolWk = MsgBox(strMsg, MsgBoxStyle.Question + vbYesNo, "確認")
        ' Any answer other than Yes cancels, which includes closing the box.
        If bolWk <> MsgBoxResult.Yes Then
            Return
        End If

        System.Windows.Forms.Application.DoEvents()

        ' Calculation, events and screen updating are switched off so that flag changes do not
        ' trigger recalculation or redraw. They are switched back on after the loop, also when a
        ' flag call throws, followed by a full Calculate.
        objExl.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual
        objExl.EnableEvents = False
        objExl.ScreenUpdating = False

        ' The active cell address is saved so that the selection can be restored after the loop,
        ' which selects A1.
        strA1 = objExl.ActiveCell.Address(, , Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1)
        ' xlCellTypeLastCell gives the bottom-right corner of the used range, which sets both loop
        ' bounds. Cells beyond it, whose flags are not set, are not visited.
        With objSh.Range("A1").SpecialCells(Microsoft.Office.Interop.Excel.XlCellType.xlCellTypeLastCell)
            lngMaxR = .Row
            lngMaxC = .Column
        End With

        objSh.Range("A1").Select()
        System.Windows.Forms.Application.DoEvents()


        'エラーマークの削除
        Try
            For lngRow = 1 To lngMaxR
                For intCol = 1 To lngMaxC
                    objRange = objSh.Cells(lngRow, intCol)
                    objRange.Errors(Microsoft.Office.Interop.Excel.XlErrorChecks.xlEmptyCellReferences).Ignore = True
                    objRange.Errors(Microsoft.Office.Interop.Excel.XlErrorChecks.xlEvaluateToError).Ignore = True
                    objRange.Errors(Microsoft.Office.Interop.Excel.XlErrorChecks.xlInconsistentFormula).Ignore = True
                    objRange.Errors(Microsoft.Office.Interop.Excel.XlErrorChecks.xlNumberAsText).Ignore = True
                    objRange.Errors(Microsoft.Office.Interop.Excel.XlErrorChecks.xlOmittedCells).Ignore = True
                    objRange.Errors(Microsoft.Office.Interop.Excel.XlErrorChecks.xlTextDate).Ignore = True
                    objRange.Errors(Microsoft.Office.Interop.Excel.XlErrorChecks.xlUnlockedFormulaCells).Ignore = True

                Next
            Next
        Finally
            objExl.ScreenUpdating = True
            objExl.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
            objExl.EnableEvents = True
        End Try
        ' A full recalculation after switching back to automatic brings formulas up to date with
        ' any changes made while calculation was manual.
        objExl.Calculate()

        objSh.Range(strA1).Select()

        strMsg = "終了しました."
        MsgBox(strMsg, MsgBoxStyle.Information, "確認")

    End Sub

    ''' <summary>
    ''' Copies the named sheets from the template workbook piSt.strFileTemplate into the workbook
    ''' that was active on entry, filling configured cells on each copy. The template is opened
    ''' read-only and closed afterwards, including on error.
    ''' </summary>
    Private Sub ExlLoadSheet(ByVal strSheets() As String)

        Dim objExl As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim objWbMe As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim strFileTemp As String = piSt.strFileTemplate
        Dim intSheets As Integer = 0
        Dim intRows As Integer = 0
        Dim bolImage As Boolean = False
        Dim infR As New pinfGridRow
        Dim intMaxCol As Integer = 0
        Dim strName As String = ""

        objExl.ScreenUpdating = False

        System.Windows.Forms.Application.DoEvents()

        Try
            '書式ファイルを開く
            objExl.Workbooks.Open(strFileTemp, , True)
            objWb = Globals.ThisAddIn.Application.ActiveWorkbook

            '引数でシート名を指定している数のシートをコピー
            For intSheets = 0 To strSheets.Length - 1

                ' The sheet count is read again on every pass, so each copy lands after the one
                ' made on the previous pass and the sheets keep the requested order.
                intMaxCol = objWbMe.Sheets.Count

                objWb.Sheets(strSheets(intSheets)).Copy _
                                (After:=objExl.Workbooks(objWbMe.Name).Sheets(intMaxCol))

                ' After Copy, Excel makes the new copy the active sheet, so its actual name is
                ' read here, including any " (2)" suffix Excel adds when the name already exists.
                objSh = Globals.ThisAddIn.Application.ActiveSheet
                strName = objSh.Name

                For intRows = 0 To pinfR.Length - 1
                    infR = pinfR(intRows)
                    If Not infR.bolSetCell Then
                        Continue For
                    End If

                    ' Matching is by substring: an entry for "Order" also matches a copy named
                    ' "Order (2)" or "Orders". An entry with an empty cell address skips that
                    ' field.
                    If strName.IndexOf(infR.strSheetName) = -1 Then
                        Continue For
                    End If

                    If infR.strCELL_会社名.Length <> 0 Then
                        objSh.Range(infR.strCELL_会社名).Value = piSt.strCompanyName
                    End If

                    If infR.strCELL_作成者名.Length <> 0 Then
                        objSh.Range(infR.strCELL_作成者名).Value = piSt.strUserName
                    End If

                    If infR.strCELL_作成日.Length <> 0 Then
                        ' The date is written as text formatted yyyy/MM/dd, taken when the loop
                        ' runs.
                        objSh.Range(infR.strCELL_作成日).Value = Now.ToString("yyyy/MM/dd")
                    End If
                Next

            Next

            objWb.Close()


        Catch ex As Exception
            ' The template is closed on error too, so it never stays open behind the user's
            ' workbook.
            If objWb IsNot Nothing Then objWb.Close()
            MsgBox("ExlLoadSheet.でエラーがありました." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "確認")
        End Try

        objExl.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' Copies the active sheet into a new workbook, removes every other sheet there, and can save
    ''' the result to the desktop.
    ''' </summary>
    Private Sub ExlActiveSheetNewBook()

        Dim objExl As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objWkWb As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim objWkSh As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim objDelSh As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim intMaxSheets As Integer = 0
        Dim strSheets() As String = Nothing
        Dim intSheets As Integer = -1
        Dim intFor As Integer = 0
        Dim strPath As String = pGetPath2DeskTop()
        Dim strFileName As String = objWb.Name
        Dim strFilePath As String = ""
        Dim strMsg As String = ""
        Dim bolWk As MsgBoxResult = MsgBoxResult.No
        ReDim strSheets(0)

        Try

            ' Workbooks.Add makes the new book active, so objWkWb must be read immediately, before
            ' any other activation.
            objExl.Workbooks.Add()
            objWkWb = Globals.ThisAddIn.Application.ActiveWorkbook

            intMaxSheets = objWkWb.Sheets.Count
            objWb.Sheets(objSh.Name).Copy _
                    (After:=objExl.Workbooks(objWkWb.Name).Sheets(intMaxSheets))
            ' After the copy, the new book is activated and its active sheet is the copied one,
            ' which is captured as objWkSh.
            objWkWb.Activate()

            System.Windows.Forms.Application.DoEvents()
            objWkSh = Globals.ThisAddIn.Application.ActiveSheet

            ' Names are collected first and sheets deleted afterwards, because deleting inside a
            ' For Each over the same collection would change it during enumeration. ReDim to Count
            ' gives one spare slot; intSheets starts at -1 and ends at Count - 1, so the loop
            ' below visits only filled slots.
            ReDim strSheets(objWkWb.Sheets.Count)
            For Each objDelSh In objWkWb.Sheets
                intSheets = intSheets + 1
                strSheets(intSheets) = objDelSh.Name
            Next

            For intFor = 0 To intSheets
                If strSheets(intFor) = objWkSh.Name Then
                    Continue For
                End If
                objDelSh = objWkWb.Worksheets(strSheets(intFor))
                objDelSh.Delete()
            Next

            strMsg = "デスクトップに一時的に保存しますか?"
            bolWk = MsgBox(strMsg, MsgBoxStyle.YesNo, "確認")
            ' Answering No leaves the new one-sheet workbook open and unsaved.
            If bolWk = MsgBoxResult.No Then
                Return
            End If

            ' ".xlsx" is added only when it is missing. A name like "Plan.xlsm" becomes
            ' "Plan.xlsm.xlsx".
            If strFileName.IndexOf(".xlsx") > -1 Then
            Else
                strFileName = strFileName & ".xlsx"
            End If

            strFilePath = pAdd_PathFileNet(strPath, strFileName)
            pRetVal = pChk_File(strFilePath)
            ' When pChk_File does not report failed, or the name is the open source book's own
            ' (Excel refuses to save under it), the name is extended with "-" and the sheet name.
            If pRetVal <> eRetCode.failed OrElse strFileName = objWb.Name Then
                ' Example: source "Plan.xlsx" and sheet "Jan" give "Plan-Jan.xlsx". An unsaved
                ' "Book1" becomes "Book1.xlsx" and keeps that name when pChk_File reports failed.
                strFileName = objWb.Name.Replace(".xlsx", "") _
                            & "-" & objWkSh.Name & ".xlsx"
                strFilePath = pAdd_PathFileNet(strPath, strFileName)
            End If

            objWkWb.SaveAs(strFilePath)

        Catch ex As Exception
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Copies the shapes listed in pstrShapes from the template's "図形" sheet onto the active sheet,
    ''' starting at the active cell. It reads the module-level pstrShapes and pintstrShapes, not the
    ''' strShapes argument.
    ''' </summary>
    Private Sub ExlCopyShapes(ByVal strShapes() As String)

        Dim strErr As String = ""
        Dim objExl As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim objWb As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim objWbMe As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSh As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim objShZu As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim objShMe As Microsoft.Office.Interop.Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim shp As Microsoft.Office.Interop.Excel.Shape = Nothing
        Dim strFileTemp As String = piSt.strFileTemplate
        Dim strSheetName = "図形"
        Dim bolImage As Boolean = False 'イメージがあるか
        Dim strTopCell As String = ""
        Dim intR As Integer = 0
        Dim intC As Integer = 0
        Dim intColMin As Integer = 0 '設定されている最小列番号
        Dim sgnColW As Single = 0
        Dim sgnH As Single = 0
        Dim intS As Integer = 0

        objExl.ScreenUpdating = False
        objExl.EnableEvents = False

        Try

            ' The template path is checked before anything is opened; when pChk_File reports
            ' failed, only a message is shown.
            pRetVal = pChk_File(strFileTemp)
            If pRetVal = eRetCode.failed Then
                strErr = "ExlCopyShapes.でエラーがありました."
                strErr = strErr & vbCrLf & "書式のファイルが存在しません."
                MsgBox(strErr, MsgBoxStyle.OkOnly, "確認")
            Else

                ' The start cell's address, row and column are saved because activating the
                ' template changes the selection. The address is used to reselect the start cell
                ' at the end.
                strTopCell = objExl.ActiveCell.Address(, , Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1)
                intC = objExl.ActiveCell.Column
                intR = objExl.ActiveCell.Row
                objWbMe.Activate()
                objShMe.Range(strTopCell).Select()
                sgnColW = objExl.Selection.ColumnWidth

                '書式ファイルを開く
                objExl.Workbooks.Open(strFileTemp, , True)
                objExl.Visible = True

                objWb = objExl.ActiveWorkbook
                ' Searches by exact name for the sheet "図形"; without it, the template is closed
                ' and nothing is pasted.
                For Each objSh In objWb.Sheets
                    If objSh.Name <> strSheetName Then
                        Continue For
                    End If
                    bolImage = True
                    objShZu = objSh
                    Exit For
                Next

                '図形シートなし?
                If bolImage = False Then
                    strErr = "ExlCopyShapes.でエラーがありました."
                    strErr = strErr & vbCrLf & "「図形」シートが存在しません."
                    MsgBox(strErr, MsgBoxStyle.OkOnly, "確認")

                Else

                    intColMin = intC

                    ' pintstrShapes is the last index, so the bound is inclusive. The handler
                    ' returns early on -1, so the loop runs at least once.
                    For intS = 0 To pintstrShapes

                        objWb.Activate()
                        objShZu.Activate()

                        ' Shapes.Item takes the shape by name; an unknown name throws, and the
                        ' Catch closes the template and reports the error.
                        shp = objShZu.Shapes.Item(pstrShapes(intS))
                        shp.Select()
                        sgnH = shp.Width / psgn変換定数
                        objExl.Selection.Copy()

                        objWbMe.Activate()
                        objShMe.Activate()

                        ' Worksheet.Paste with no destination pastes at the current selection of
                        ' the destination sheet. The first shape lands at the start cell.
                        objShMe.Paste()
                        ' Each following shape starts one row down and two columns right: starting
                        ' at C5, the pastes go to C5, E6, then G7.
                        intColMin = intColMin + 2
                        intR = intR + 1
                        objShMe.Cells(intR, intColMin).select()
                    Next
                End If


                ' The template is closed and the destination sheet reactivated with its original
                ' cell selected, so the user ends where they started.
                objWb.Close()
                objWbMe.Activate()
                objShMe.Range(strTopCell).Select()
            End If

        Catch ex As Exception
            If objWb IsNot Nothing Then objWb.Close()
            MsgBox("ExlCopyShapes.でエラーがありました." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "確認")
        Finally
        End Try
        ' Restored outside the Try, so screen updating and events come back even after an error.
        objExl.ScreenUpdating = True
        objExl.EnableEvents = True


    End Sub

    ''' <summary>
    ''' Works on whatever is currently selected, so the caller must select the target range first,
    ''' as ExlPutSheetList does. It removes diagonal lines and draws thin continuous borders on the
    ''' four outer edges and on the inner vertical and horizontal grid lines.
    ''' </summary>
    Public Sub ExlDrawBoxLine(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        objExl.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone
        objExl.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone

        With objExl.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
        End With
        With objExl.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
        End With
        With objExl.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
        End With
        With objExl.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
        End With
        With objExl.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
        End With
        With objExl.Selection.Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
        End With

    End Sub


    ''' <summary>
    ''' Fills the current selection with a solid theme background colour; the small negative
    ''' TintAndShade darkens it slightly. Any error is swallowed, leaving the fill unchanged.
    ''' </summary>
    Public Sub ExlBackColorLiteGray(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        Try
            With objExl.Selection.Interior
                .Pattern = Microsoft.Office.Interop.Excel.Constants.xlSolid
                .PatternColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
                .ThemeColor = Microsoft.Office.Interop.Excel.XlThemeColor.xlThemeColorDark1
                .TintAndShade = -0.0499893185216834
                .PatternTintAndShade = 0
            End With
        Catch ex As Exception
            Return
        End Try

    End Sub


End Class
